' Maps one row of the Subsidy table to a business object held in a single DataRow, and supplies
' its lists, filters, validation, saving and deleting. Property getters and setters read and write
' mDataRow directly. AddNew, OpenRecord and the RecordData setter replace or fill that row, and
' SaveRecord turns it into an INSERT or UPDATE whose output parameters write the new id and
' concurrency timestamp back into it. Most operations first check mSysArgs.ClientType: Remote and
' WebService clients hand the call to the DalvaVanProvider, while any other type runs SQL here
' through the Data helpers, mDb and mDbTransaction. The nested FilterArguments class builds the
' filters that the open, count, list and delete methods pass along, and FieldNames keeps the
' column names in the same order as the data table and the select statement. The mbIsNew and OldId
' fields decide between insert and update and give the key an update targets, so they must stay in
' step with the row.
Option Explicit On
Option Strict On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Text
Imports System.Reflection

<DataContract()>
    Partial Public Class Subsidy
        Inherits BaseBusinessClass
    ' Property Display Field Name
    Public Const DISPLAY_FIELDNAME As String = "SubsidyDescription"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so it is the caption used in this object's own
    ''' messages, such as the DeleteRecord failure when no id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Subsidy"

    '** This part must be updated manually
    Public Const TABLE_NAME As String = "[dbo].[Subsidy]"
    ''' <summary>
    ''' Cache for the related SubsidyType object. The SubsidyType property creates it on first use
    ''' and reopens it whenever its ID no longer matches SubsidyTypeId.
    ''' </summary>
    Private _subsidyType As SubsidyType = Nothing
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored row's timestamp no longer matches the one held in
    ''' this object.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Base select for ListAsDataTable on the server path. The aliases with spaces become the
    ''' column captions of the returned table, and LIST_SQL_ORDER_BY is appended after any where
    ''' text so the results sort by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SubsidyId, SubsidyCode As [Subsidy Code], SubsidyDescription As [Subsidy Description] FROM [dbo].[Subsidy]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubsidyDescription"

#Region " Constructors "

    ' General Constructor
    Public Sub New()
        ' Each constructor passes its arguments to BaseBusinessClass unchanged and adds no setup
        ' of its own; the setup specific to this class lives in NewCommon.
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the caption used in messages and turns on
    ''' UsesDeletedDate, because these records carry a DeletedDate column that marks them as
    ''' deleted.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The column list is identical to FieldNames.OpenRecordSelect and follows the column order
    ''' built in mDataTableInit, so a row read by this select lines up with the object's own
    ''' DataTable.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  SubsidyId, SubsidyCode, SubsidyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SubsidyTypeId FROM [dbo].[Subsidy]"
    End Function

    ''' <summary>
    ''' Lets generic base-class code build filters of this class's own FilterArguments type, whose
    ''' constructor adds the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Reading converts the current row into a dictionary through Data.DataRowToRecordData. Writing
    ''' fills the row from such a dictionary and then rebuilds the state that the row alone does not
    ''' carry: OldId, mbIsNew and RecordIsDeleted.
    ''' </summary>
    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row must exist before values can be copied into it, so NewData is called only when
            ' no row has been created yet.
            If (mDataRow Is Nothing) Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the incoming id so that a later update targets the row the data
            ' came from. Example: a dictionary with SubsidyId 12 sets OldId to 12 and mbIsNew to
            ' False, while SubsidyId 0 marks the object as new, so the next save inserts.
            OldId = Me.ID
            mbIsNew = (Ctype(mDataRow("SubsidyId"), Integer) = 0)
            ' Deleted status follows the date: any DeletedDate other than Constants.EmptyDateValue
            ' counts as deleted.
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Builds the in-memory schema that every row of this object uses. Column names, types and
    ''' order match FieldNames.ToArray and the open-record select. The defaults give a new row an id
    ''' of 0, an empty code and description, EmptyDateValue as its DeletedDate and a type id of 0.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim oColumn As DataColumn

            oColumn = New DataColumn("SubsidyId", GetType(Integer))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)

            oColumn = New DataColumn("SubsidyCode", GetType(String))
            oColumn.DefaultValue = ""
            .Columns.Add(oColumn)

            oColumn = New DataColumn("SubsidyDescription", GetType(String))
            oColumn.DefaultValue = ""
            .Columns.Add(oColumn)

            oColumn = New DataColumn("DeletedDate", GetType(Date))
            oColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oColumn)

            ' CreatedDateTime has no default, so its value can be DBNull until AddNew or a load
            ' sets it; the CreatedDateTime property guards for that case.
            oColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(oColumn)

            ' The timestamp starts empty on a new row. It is filled from the output parameter
            ' after each save and then sent back on updates for the concurrency check.
            oColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            oColumn.DefaultValue = Nothing
            .Columns.Add(oColumn)

            ' A type id of 0 stands for no type chosen, and ValidateRecord rejects it.
            oColumn = New DataColumn("SubsidyTypeId", GetType(Integer))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)
        End With

    End Sub

#End Region  'Constructors

#Region " Public properties "

    ''' <summary>
    ''' Maps a property to its column name for filter expressions, matching on the member's name
    ''' only. Example: a MemberInfo for SubsidyDescription matches the DISPLAY_FIELDNAME case and
    ''' returns that same string, and ID maps to SubsidyId. Any other name, including SubsidyType,
    ''' throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim PropertyName As String = m.Name

        Select Case PropertyName
            Case "ID"
                GetPropertysFieldName = "SubsidyId"
            Case "SubsidyCode"
                GetPropertysFieldName = "SubsidyCode"
            Case DISPLAY_FIELDNAME
                GetPropertysFieldName = DISPLAY_FIELDNAME
            Case "DeletedDate"
                GetPropertysFieldName = "DeletedDate"
            Case "CreatedDateTime"
                GetPropertysFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                GetPropertysFieldName = "ConcurTimeStamp"
            Case "SubsidyTypeId"
                GetPropertysFieldName = "SubsidyTypeId"
            Case Else
                Throw New NotSupportedException("Using the property '" & PropertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Always reports False for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False '' Change to True if you want to enable Generic UI
        End Get
    End Property


    ''' <summary>
    ''' Returns a some kind of unique Id for the record.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Returns UniqueDescription, which is the code alone, so the text shown for the object is
        ' its SubsidyCode.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Only one field is appended, so the result is exactly SubsidyCode; for example, code
            ' SUB1 gives the description SUB1.
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.SubsidyCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember names the code column, ValueMember and PrimaryKeyFieldName both name the id
    ''' column, and DisplayMember names the description. Pick lists therefore show descriptions but
    ''' return ids.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "SubsidyCode"
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SubsidyId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SubsidyId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        '** Update this code manually
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region " Column Data Mapping "
    ' Mapped Data Columns

    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same value that the RecordData setter treats as a new
            ' record. The setter turns Nothing or DBNull into DBNull in the row.
            If IsDBNull(mDataRow("SubsidyId")) Then
                Return 0
            Else
                Return (mDataRow("SubsidyId"))
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("SubsidyId") = DBNull.Value
            Else
                mDataRow("SubsidyId") = value
            End If
        End Set
    End Property

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Holds the code of Subsidy
    ''' </summary>
    ''' --------------------------------------------------------------------
    <DisplayName("Code"),
     RadPropertyKey("[dbo].[Subsidy]", "SubsidyCode"),
     StringLength(50),
     Required(ErrorMessage:="Code is required")>
    Public Property SubsidyCode() As String
        Get
            Return CType(mDataRow("SubsidyCode"), String)
        End Get
        Set(ByVal Value As String)
            ' Values are trimmed before storage, so leading or trailing spaces never reach
            ' validation, the uniqueness check or the database; for example, '  AB1 ' is stored as
            ' 'AB1'.
            mDataRow("SubsidyCode") = Trim(Value)
        End Set
    End Property

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Holds the name of Subsidy
    ''' </summary>
    ''' --------------------------------------------------------------------
    <DisplayName("Description"),
     RadPropertyKey("[dbo].[Subsidy]", DISPLAY_FIELDNAME),
     StringLength(100),
     Required(ErrorMessage:="Description is required")>
    Public Property SubsidyDescription() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so a description of only spaces becomes empty and fails
            ' ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Holds the Date the Subsidy record was Deleted.
    ''' 0 Means the record has Not been Deleted.
    ''' </summary>
    ''' <remarks>
    ''' Mapped to Subsidy data Column
    ''' </remarks>
    ''' --------------------------------------------------------------------
    <DisplayName("Deleted Date"),
     RadPropertyKey("[dbo].[Subsidy]", "DeletedDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return (CType(mDataRow("DeletedDate"), Date))
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue, which is also what Nothing converts to for a Date, is normalised to
            ' EmptyDateValue so that both mean not deleted. RecordIsDeleted is kept in step with
            ' the value being stored.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Holds the Date Time the Subsidy record was Created.
    ''' </summary>
    ''' <remarks>
    ''' Mapped to Subsidy data Column
    ''' </remarks>
    ''' --------------------------------------------------------------------
    <DisplayName("Created Date Time"),
     RadPropertyKey("[dbo].[Subsidy]", "CreatedDateTime"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' When the column is DBNull the getter returns Nothing, which for a Date is
            ' Date.MinValue. The property has no setter, and the INSERT built below does not send
            ' this column.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Kept out of sight in the UI. The value is sent as an input on updates and refreshed from the
    ''' output parameter after every save, and a null column reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey("[dbo].[Subsidy]", "ConcurTimeStamp"),
    UIHint("HiddenInput")>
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

    ''' <summary>
    ''' The Required attribute here and the zero check in ValidateRecord both guard the type. The
    ''' SubsidyType property uses this id to load the matching SubsidyType.
    ''' </summary>
    <DisplayName("Type"),
    RadPropertyKey("[dbo].[Subsidy]", "SubsidyTypeId"),
    RadListFilter(getAll:=True, nullValue:=0),
    UIHint("DDLSubsidyTypes"),
    Required(ErrorMessage:="Type is required")>
    Public Property SubsidyTypeId() As Integer
        Get
            Return CType(mDataRow("SubsidyTypeId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SubsidyTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the related SubsidyType on demand and reuses it until SubsidyTypeId changes. The first
    ''' call creates an instance that shares this object's arguments and transaction and calls
    ''' AddNew on it. Later calls compare its ID with SubsidyTypeId: an id of -1 calls AddNew, and
    ''' any other id opens that record.
    ''' </summary>
    Public ReadOnly Property SubsidyType() As SubsidyType
        Get
            If (_subsidyType Is Nothing) Then
                _subsidyType = New SubsidyType(mSysArgs, mDbTransaction)
                _subsidyType.AddNew()

            End If
            With _subsidyType
                If (CInt(.ID) <> SubsidyTypeId) Then
                    If (SubsidyTypeId = -1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(SubsidyTypeId)
                        ' On a failed open the cache is cleared before throwing, so the next
                        ' access starts over with a new instance instead of keeping the one that
                        ' failed to open.
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                            _subsidyType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _subsidyType
        End Get
    End Property
#End Region  'Column Data mapping

#End Region


#Region " Standard Function Implementations which may need to be customized for each class "

#Region " Add / Open "

    ''' <summary>
    ''' Resets the object to a new, undeleted record. The flags and OldId are cleared, a fresh row
    ''' from CreateDataRow replaces the current one, and DeletedDate is set to EmptyDateValue.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' The INSERT statement built below does not include CreatedDateTime, so this local clock
        ' value is held only in the row.
        mDataRow("CreatedDateTime") = Now()
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. The row keeps every other value, but its id
    ''' becomes 0 and mbIsNew is set, so the next SaveRecord inserts a new row instead of updating
    ''' the source.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("SubsidyId") = 0
    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value is converted to Integer and
    ''' checked as an Id filter, so a value that cannot be converted throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return RecordExists(args)
        End If
    End Function
    ''' <summary>
    ''' Builds a blank row from a throwaway Subsidy so that the base InitDataRow receives a row
    ''' carrying this class's column defaults, together with the field list from FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim oTemp As Subsidy = New Subsidy(mSysArgs, mDbTransaction)
        Dim newRow As DataRow = oTemp.mDataTable.NewRow
        Call MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup with Integer as the key type, matching the Integer SubsidyId
    ''' column.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return Subsidy.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An id of 0 fails at once without a query. CType of Nothing to Integer also gives 0, so
    ''' Nothing fails the same way. Any other id becomes an Id filter for
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim args As FilterArguments
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Else
            args = New FilterArguments
            With args
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(args)
        End If

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by code rather than by id, using the default '=' operator on SubsidyCode.
    ''' RecordExistsForSubsidyCode below builds the same filter to test for a match without loading
    ''' it.
    ''' </summary>
    Public Function OpenRecordBySubsidyCode(ByVal subsidyCode As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .SubsidyCode = subsidyCode
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Function RecordExistsForSubsidyCode(ByVal subsidyCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .SubsidyCode = subsidyCode
        End With
        Return RecordExists(args)
    End Function

#End Region  'Add / Open

#Region " Save "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Saves the specified record to the data store
    ''' </summary>
    ''' <returns>Success - Successfully Saved
    ''' Success (with NoAction) - No need to save as the record hasn't changed .. SaveRecord will not do anything.
    ''' Fail - Failed to save if certain criteria isn't met. Check ErrorMessage property.
    ''' Fail - There is another record with the same Code.
    ''' </returns>
    ''' <remarks>
    ''' BusinessClass does some very rudimentary Data Validation.
    ''' For example it checks the <see cref="System.ComponentModel.DataAnnotations.RequiredAttribute">Required</see>,
    ''' <see cref="StringLengthAttribute">MaximumLength</see> and 
    ''' <see cref="uniqueAttribute">Unique</see> and <see cref="DataTypeAttribute">DataType</see> of each field before
    ''' any updates are made to the database.
    ''' </remarks>
    ''' --------------------------------------------------------------------
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' result starts as a blank MethodResult. It is set to Success only at the end of the
        ' server save, or replaced in the catch.
        Dim result As IMethodResult = New MethodResult
        Dim Errors As List(Of IValidateRecordResult)
        Dim eventAction As IObjectEvents.zalbeRexAction
        Dim dal As IDalvaVanProvider

        ' The event action is chosen before any work is done. mbIsNew is cleared at the end of a
        ' successful save, but the audit and the broadcast still need to know whether this was an
        ' insert.
        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.Insert
        Else
            eventAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Remote and WebService clients send the whole object to the data provider and get
        ' NotHandledByDataProvider on failure. This path runs neither of the validation passes
        ' below, and it broadcasts only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebService
                '' Remote Client Save
                Dim clientResult As New MethodResult
                With mSysArgs
                    dal = .DalvaVanProvider
                End With
                If (dal.SaveRecordData(Me, clientResult.ErrorMessage) = True) Then
                    If (broadCastEvents = True) Then
                        Broadcast(eventAction, Me.ID)
                    End If
                    clientResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    clientResult.Result = IMethodResult.MethodResultStatus.NotHandledByDataProvider
                End If
                Return clientResult
            Case Else
                '' Normal Save
                ReOpenRequired = False
                ' Validate Class/Subsidy Data
                Errors = ValidateRecord()

                ' Validate Data against database using business rules.
                ' for example where a value can't be duplicated
                ValidateRecordUsingDatabase(Errors)

                ' Errors from both validation passes are returned together, before the change
                ' check, so a record with errors returns here without running any SQL.
                If (Errors.Count > 0) Then
                    Return New MethodResult(Errors)
                End If

                ' Determine if we need to save changes before we perform the save
                If (Me.HasChanges = False) Then
                    ' No need to save as the record hasn't changed 
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Dim mySqlCmd As DbCommand   ' Do Not Dispose, Disposing a Command disposes of Parameter Collection  
                Try
                    ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and adds the
                    ' parameters.
                    mySqlCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A zero count means the statement touched no row. For an update this happens
                    ' when the stored ConcurTimeStamp no longer matches the one sent, so
                    ' ReOpenRequired is set and the caller is told to reopen the record.
                    If (Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mySqlCmd) = 0) Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ReopenRequired)
                    End If
                    ' Set Return Values
                    If (mbIsNew) Then
                        ' New records take their id from the ReturnId output parameter, which
                        ' SCOPE_IDENTITY fills in the INSERT batch.
                        mDataRow("SubsidyId") = CType(mDb.GetParameterValue(mySqlCmd, "ReturnId"), Integer)
                    End If
                    ' The literal is never empty, so the fresh timestamp from the output parameter
                    ' is always copied back. The next update must send this value, or it matches
                    ' no row.
                    If ("ConcurTimeStamp".Length > 0) Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(mySqlCmd, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges. AcceptChanges then makes the row's
                    ' current values, including the new id and timestamp, its original values.
                    SaveRecordAudit(eventAction)
                    mDataRow.AcceptChanges()

                    If (broadCastEvents = True) Then
                        Broadcast(eventAction, Me.ID)
                    End If

                    ' OldId and mbIsNew are updated last, so the next save is an update keyed on
                    ' the id just written. If any step above throws, both keep their earlier
                    ' values.
                    OldId = Me.ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception becomes a failed result that carries it, so callers get a
                    ' result rather than the exception.
                    result = New MethodResult("Error Saving Subsidy", ex)

                End Try

                Return result
        End Select

    End Function

    ''' <summary>
    ''' Adds rows for the checked values and removes rows for the unchecked values. Remote clients
    ''' pass every argument to the provider. The server path walks checkedValues and then
    ''' unCheckedValues, and it returns the first non-success result at once, leaving the remaining
    ''' values unprocessed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues As Object(),
                                                  unCheckedValues As Object(),
                                                  optionalArgument As Object
                                                  ) As IMethodResult
        Dim result As IMethodResult
        Dim iValue As Integer
        Dim idx As Integer
        Dim args As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebService
                '' Remote Client Save
                Dim clientResult As New MethodResult
                With mSysArgs
                    If (.DalvaVanProvider().SaveCheckedListData(Me,
                                                               parentObjectTypeName,
                                                               parentId,
                                                               checkedValues,
                                                               unCheckedValues,
                                                               optionalArgument,
                                                               clientResult.ErrorMessage
                                                               ) = True) Then
                        clientResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        clientResult.Result = IMethodResult.MethodResultStatus.NotHandledByDataProvider
                    End If
                    Return clientResult
                End With
            Case Else
                '' Normal Save
                Dim iParentId As Integer = CType(parentId, Integer)
                args = New FilterArguments()
                With args
                    ' First save all checked values
                    For idx = 0 To (checkedValues.Length - 1)
                        ' Each checked value is converted to Integer. args is then cleared and
                        ' RecordExists is asked, and when it returns False, AddNew and
                        ' SaveRecord(False) run without a broadcast.
                        iValue = CType(checkedValues(idx), Integer)
                        .ClearFilterParameters()
                        ' If the record already exists .. do nothing, otherwise .. create it
                        If (RecordExists(args) = False) Then
                            AddNew()
                            result = SaveRecord(False)
                            If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                                Return result
                            End If
                        End If
                    Next
                    ' Now Remove unchecked values
                    For idx = 0 To (unCheckedValues.Length - 1)
                        iValue = CType(unCheckedValues(idx), Integer)
                        .ClearFilterParameters()
                        ' Each unchecked value becomes an Id filter with '='. When such a record
                        ' exists, EnforceDelete is set and the matches are removed through
                        ' DeleteRecordsByFilterArguments with no broadcast and with warnings
                        ' ignored. EnforceDelete stays True on this object afterwards.
                        .Id("=") = iValue
                        ' If the record exists .. delete it
                        If (RecordExists(args) = True) Then
                            EnforceDelete = True
                            result = DeleteRecordsByFilterArguments(args, False, True)
                            If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region " Save Private Procdeures "

    ''' <summary>
    ''' Chooses the statement from mbIsNew, while bIsInsert decides only the direction of the
    ''' timestamp parameter. SaveRecord passes mbIsNew for both, so the two agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim oDbCommand As Common.DbCommand
        If (mbIsNew) Then
            oDbCommand = CreateInsertDbCommand(myDb)
        Else
            oDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, oDbCommand, bIsInsert)

        Return oDbCommand

    End Function

#Region "Public override functions used for ADO Database operations"

    ''' <summary>
    ''' Only the code, description, deleted date and type are inserted; the id and the timestamp
    ''' come from the database. The trailing SELECT uses SCOPE_IDENTITY, the identity created in
    ''' this batch's scope, to read both back into the ReturnId and ConcurTimeStamp output
    ''' parameters in the same round trip.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As StringBuilder = New StringBuilder

        sql.Append("INSERT INTO [dbo].[Subsidy](")
        sql.Append("SubsidyCode")
        sql.Append(", SubsidyDescription")
        sql.Append(", DeletedDate")
        sql.Append(", SubsidyTypeId")
        sql.Append(") VALUES(")
        sql.Append(" @SubsidyCode")
        sql.Append(", @SubsidyDescription")
        sql.Append(", @DeletedDate")
        sql.Append(", @SubsidyTypeId")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Subsidy] WHERE SubsidyId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class. The WHERE matches both
    ''' OldId and the timestamp held by this object, so a row changed since it was read is not
    ''' updated. The follow-up SELECT returns the current timestamp for the next save.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As StringBuilder = New StringBuilder
        Dim oDbCommand As DbCommand

        sql.Append("UPDATE [dbo].[Subsidy] SET ")
        sql.Append(Me.SaveRecordUpdateSQLGet)
        sql.Append(" WHERE SubsidyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Subsidy] WHERE SubsidyId=@WhereId")

        oDbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId uses OldId, not the current ID, so the update finds the row by the key it was
        ' loaded or last saved with.
        myDb.AddInParameter(oDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return oDbCommand
    End Function

    ''' <summary>
    ''' The four data values go in as inputs for both statements, and their names must match the @
    ''' placeholders in the INSERT text. The command is cast to SqlCommand to add a fixed-size
    ''' binary parameter, so a command that is not a SqlClient command throws InvalidCastException
    ''' here.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "SubsidyCode", DbType.String, Me.SubsidyCode)
        myDb.AddInParameter(myDbCommand, "SubsidyDescription", DbType.String, Me.SubsidyDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "SubsidyTypeId", DbType.Int32, Me.SubsidyTypeId)
        With CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' On insert the timestamp is output only. On update it also carries the held value
            ' into the WHERE test and then receives the new value.
            If (bIsInsert = True) Then
                .Direction = ParameterDirection.Output
            Else
                .Direction = ParameterDirection.InputOutput
                .Value = Me.ConcurTimeStamp
            End If
        End With
        ' ReturnId is an output for both statements: SCOPE_IDENTITY on insert and WhereId on
        ' update. SaveRecord reads it only for new records.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region ' Public override functions used for ADO Database operations

#End Region

#End Region  'Save

#End Region  'Standard Function Implementations

#Region "Validate Record functions"

    ''' <summary>
    ''' Checks only this object's own values, with no database access. An empty code, an empty
    ''' description and a type id of 0 each add one error keyed by field name, and an empty list
    ''' means the record is valid.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New System.Collections.Generic.List(Of IValidateRecordResult)
        ' For each validation error add a new ValidateRecordResult object to the errors collection.
        If (String.IsNullOrEmpty(SubsidyCode)) Then
            errors.Add(New ValidateRecordResult("SubsidyCode", "Code must be specified."))
        End If
        If (String.IsNullOrEmpty(SubsidyDescription)) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        If (SubsidyTypeId = 0) Then
            errors.Add(New ValidateRecordResult("SubsidyTypeId", "Type must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Adds the checks that need the database. The code test counts rows with the same code whose
    ''' id differs from this row's id. Example: a record with id 7 and code SUB1 is flagged only if
    ''' a row with another id has SUB1, while a new record, whose id is 0, is compared against every
    ''' row.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .SubsidyCode = SubsidyCode
            .Id("<>") = CType(ID, Integer)
            If RecordCount(args) > 0 Then
                errors.Add(New ValidateRecordResult("SubsidyCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' The timestamp check runs in the same pass, so a stale record reports a concurrency error
        ' before SaveRecord sends its UPDATE.
        If (Me.IsTimeStampCurrent = False) Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Keys on OldId, the id the record was loaded or last saved with, together with the timestamp
    ''' held in the row, and lets the base overload compare them with the stored row.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp".Length = 0) Then
            Return True
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

#End Region  'Validate Record functions

#Region " Delete Functions "

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Removes the specified Subsidy from the database (if record was not already marked for deletion)
    '''         - or -
    '''  Physically deletes a record which was previously deleted..
    ''' </summary>
    ''' 
    ''' <param name="value">SubsidyId.
    ''' </param>
    ''' 
    ''' <returns>Success - Successfully Deleted 
    ''' Fail - Delete Failed because user hasn't selected any records.
    ''' Fail - Delete Failed because user hasn't specified a valid SubsidyId.
    ''' Fail - Delete Failed because Subsidy is linked to other entities which do not have cascade delete.
    ''' </returns>
    ''' 
    ''' <remarks>
    ''' Updates the DeletedDate field in the database.
    ''' Subsidy can only be removed if it is not linked to other entities with Cascade Delete.  This function checks for these links.
    ''' </remarks>
    ''' --------------------------------------------------------------------
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        ' A value equal to 0 is refused before the client-type switch, so neither the provider nor
        ' the database is called.
        If (value.Equals(0)) Then
            result = New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where SubsidyId has not been specified.")
            Return result
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebService
                '' Remote Client
                Dim clientResult As New MethodResult
                With mSysArgs
                    ' The remote path passes ignoreWarnings and EnforceDelete to the provider and
                    ' broadcasts only after the provider reports success. A failure is reported as
                    ' NotHandledByDataProvider.
                    If (.DalvaVanProvider().DeleteRecord(Me,
                                                        value,
                                                        ignoreWarnings,
                                                        EnforceDelete,
                                                        clientResult.ErrorMessage
                                                        ) = True
                        ) Then
                        If (broadCastEvents = True) Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        clientResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        clientResult.Result = IMethodResult.MethodResultStatus.NotHandledByDataProvider
                    End If
                    Return clientResult
                End With
            Case Else
                '' Normal Server Code
                Try
                    ' The record is opened into this object first, so DeletedDate below is the
                    ' stored value, and the object keeps holding that record after the call.
                    result = OpenRecord(value)

                    ' When the open succeeds, EnforceDelete is off and the stored DeletedDate is
                    ' earlier than the server's date, the method returns Success without running
                    ' the remaining steps.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    'Check that we can actually delete .. return error message and quit if we can't.
                    If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                        Return result
                    End If

                    ' Check that the DeleteRecordOK 
                    result = DeleteRecordOK(value, True)
                    If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                        Return result
                    End If

                    ' Children are handled before the delete command, so a failure there returns
                    ' before this record's delete runs.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                        Return result
                    End If
                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With
                    ' The delete statement comes from CreateDeleteDbCommand with an Id filter. Its
                    ' row count is not checked, and RecordIsDeleted, the audit and the broadcast
                    ' follow whenever it does not throw.
                    Using mySqlCmd As DbCommand = CreateDeleteDbCommand(args)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mySqlCmd)
                    End Using
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If (broadCastEvents = True) Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    result = New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' A SqlException with this Number is reported through the foreign-key
                    ' constraint message. Every other exception returns a generic failure that
                    ' includes the exception message.
                    If TryCast(ex, SqlClient.SqlException) IsNot Nothing Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    result = New MethodResult("Error Deleting 'Subsidy' Record: " & ex.Message, ex)
                End Try
        End Select

        Return result

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Checks for dependencies to ensure it is OK to delete the element specified.
    ''' </summary>
    ''' <returns>MethodResult.ErrorMessage indicates error preventing the object from being deleted.
    ''' Methodresult.WaringMsg indicates warning message about deleting the object </returns>
    ''' --------------------------------------------------------------------
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Remote clients get the provider's answer, with its error and warning text copied into
        ' the result. On the server the outcome is decided by testResult's own messages: an error
        ' message returns it as a failure, ignoreWarnings gives a fresh Success, a warning returns
        ' it as a failure, and otherwise it is set to Success.
        Dim result As IMethodResult
        Dim dal As IDalvaVanProvider

        Dim testResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebService
                '' Remote Client Save
                With mSysArgs
                    dal = .DalvaVanProvider
                End With
                If (dal.DeleteRecordOK(Me, value, testResult.ErrorMessage,
                                       testResult.WarningMessage, ignoreWarnings) = True) Then
                    testResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    testResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return testResult
            Case Else
                Dim recordName As String

                ' Check that the object can be deleted
                recordName = Me.ClassNameAsWords

                If (Len(testResult.ErrorMessage) > 0) Then
                    result = testResult
                Else
                    If (ignoreWarnings = True) Then
                        result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If (Len(testResult.WarningMessage) > 0) Then
                            result = testResult
                        Else
                            testResult.Result = IMethodResult.MethodResultStatus.Success
                            result = testResult
                        End If
                    End If
                End If
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Marks every record in a collection of ids as deleted.
    ''' </summary>
    ''' <param name="ids">Unique Identifiers of the records to be deleted</param>
    ''' <param name="broadCastEvents">If true, a Broadcast of deletion is sent</param>
    ''' <param name="ignoreWarnings">If true, warnings about deletion are ignored</param>
    ''' <param name="allowEnforcedDelete">If true, enforced deletion is consider.  If false, ignores enforced delete.</param>
    ''' <returns>Success,FailNothingSelected,Fail</returns>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a fresh Subsidy built from mSysArgs alone, without mDbTransaction, for the base
        ' method to work with for the given ids.
        Return DeleteRecordsByIds(New Subsidy(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments that keeps its default DeletedDate parameter, with no broadcast
    ''' and with warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Subsidy has no child records to remove here. The method builds a Success result, and the
    ''' catch wraps only an exception thrown while building it.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        Try
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Subsidy", ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' When EnforceDelete is set, the parameters are cleared before use. Otherwise the arguments
    ''' keep whatever the FilterArguments constructor added, including its DeletedDate parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments

        If (EnforceDelete = True) Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function


    ''' <summary>
    ''' Deletes the records with the given type id through the base filter delete. It uses the
    ''' arguments from GetDeleteFilterArguments, so EnforceDelete decides whether the parameters are
    ''' cleared first.
    ''' </summary>
    Public Function DeleteRecordsBySubsidyTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args2 As FilterArguments = GetDeleteFilterArguments()
        args2.SubsidyTypeId = value
        Return DeleteRecordsByFilterArguments(args2, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate Subsidy that shares the arguments and transaction, so this object's own
    ''' row is left as it was. A failure to open or to save throws InvalidOperationException
    ''' carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)


        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        Dim oSubsidy As Subsidy = New Subsidy(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = oSubsidy.OpenRecord(value)
        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New InvalidOperationException(result.ErrorMessage)
        ' The date is read before it is cleared and is moved back one minute; for example, a
        ' record deleted at 10:30 passes 10:29 to ReActivateChildRecords, whose body here is
        ' empty.
        Dim originalDeletedDate As Date = oSubsidy.DeletedDate.AddMinutes(-1)
        oSubsidy.DeletedDate = Constants.EmptyDateValue
        result = oSubsidy.SaveRecord
        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then Throw New InvalidOperationException(result.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub
#End Region 'Delete Functions

#Region " ListAsColl / ListAsDataTable / FetchListForComboControl"

#Region " Private Functions "

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Returns a list of Subsidy objects which meet particular criteria.
    ''' </summary>
    ''' --------------------------------------------------------------------
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of Subsidy)
        ' Runs the open-record select with the caller's filter and turns each returned row into
        ' its own Subsidy that shares this object's arguments and transaction. The where text
        ' handed to Data.CreateCommand is empty, so filtering comes only from what that helper
        ' builds from filterArgs.
        Dim sql As String
        Dim SubsidyList As New List(Of Subsidy)
        Dim oElement As Subsidy
        Dim whereClause As String
        Dim datTable As DataTable
        Dim row As DataRow

        sql = FieldNames.OpenRecordSelect

        whereClause = String.Empty

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row In datTable.Rows
            oElement = New Subsidy(mSysArgs, mDbTransaction)
            oElement.OpenRecordByDataRow(row)
            SubsidyList.Add(oElement)
        Next

        Return SubsidyList

    End Function

#End Region  'Private Functions

#Region " List class objects "

    ''' <summary>
    ''' Lists records through a new FilterArguments, which carries its default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Function Subsidys() As IQueryable(Of Subsidy)
        Return Subsidys(New FilterArguments)
    End Function

    Private Function Subsidys(ByVal filterArgs As IFilterArguments) As IQueryable(Of Subsidy)
        ' Same loading pattern as ListByFilterArguments, but the result is returned as a
        ' queryable.
        Dim sql As String
        Dim SubsidyList As New List(Of Subsidy)
        Dim oElement As Subsidy
        Dim whereClause As String
        Dim datTable As DataTable
        Dim row As DataRow

        sql = FieldNames.OpenRecordSelect

        whereClause = String.Empty

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row In datTable.Rows
            oElement = New Subsidy(mSysArgs, mDbTransaction)
            oElement.OpenRecordByDataRow(row)
            SubsidyList.Add(oElement)
        Next

        ' Every row is loaded before returning. Because AsQueryable wraps an in-memory array, any
        ' further LINQ on the result runs in memory, not in the database.
        Return SubsidyList.ToArray.AsQueryable
    End Function

#End Region

#Region " ListAsDataTable Functions "
    Public Overrides Function ListAsDataTable() As DataTable
        ' Return everything.
        Return ListAsDataTable(New FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim SQL1, SQL2a, SQL2b As String
        ' Remote and WebService clients get the provider's table. The server path joins LIST_SQL,
        ' the where text from Data.CreateWhereFromArrayList and the ORDER BY into one command.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebService
                '' Remote Client
                ListAsDataTable = mSysArgs.DalvaVanProvider().ListAsDataTable(Me, filterArgs)
            Case Else
                '' Normal Server Code
                Select Case filterArgs.OptionalStringArgument
                    ' In Visual Basic a Nothing string compares equal to "", so a Nothing
                    ' OptionalStringArgument also takes this branch. Any other value throws
                    ' NotImplementedException.
                    Case ""
                        SQL1 = LIST_SQL
                        SQL2a = LIST_SQL_ORDER_BY
                        SQL2b = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim whereParameters As String
                whereParameters = Data.CreateWhereFromArrayList(filterArgs)
                Using lastOpParameters As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL1, whereParameters, SQL2a, SQL2b)
                    ListAsDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, lastOpParameters)
                End Using
        End Select
    End Function

#End Region  'ListAsDataTable Functions

#Region " FetchListForComboControl Routines "

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Return everything.
        Return FetchListForComboControl(New FilterArguments())
    End Function
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim SQL1, SQL2a, SQL2b As String

        ' Only an empty or Nothing OptionalStringArgument is supported; any other value throws
        ' NotImplementedException before a query is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQL2b = ""
                SQL2a = ""
                SQL1 = "SELECT  [dbo].[Subsidy].SubsidyId As [ID], [dbo].[Subsidy].SubsidyCode AS [Code] FROM [dbo].[Subsidy]"
                ' Rows sort by type description first and then by code, so subsidies of the same
                ' type appear together.
                SQL2a = " ORDER BY SubsidyType.SubsidyTypeDescription, [dbo].[Subsidy].SubsidyCode ASC"
                ' The INNER JOIN leaves out any subsidy whose type id has no SubsidyType row. The
                ' aliases ID, Code, Description and Type name the columns of the result.
                SQL1 = "
                    SELECT
                        Subsidy.SubsidyId AS [ID],
                        Subsidy.SubsidyCode AS [Code],
                        Subsidy.SubsidyDescription AS [Description],
                        SubsidyType.SubsidyTypeDescription AS [Type]
                    FROM
                        Subsidy
                        INNER JOIN SubsidyType ON Subsidy.SubsidyTypeId = SubsidyType.SubsidyTypeId"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereParameters As String
        whereParameters = Data.CreateWhereFromArrayList(filterArgs)
        ' The select, the where text from the filter and the order text are passed separately to
        ' the base overload that runs them.
        Return FetchListForComboControl(filterArgs, SQL1, whereParameters, SQL2a, SQL2b)

    End Function

    ''' <summary>
    ''' Tests uniqueness on SubsidyCode alone, after GetMappedFieldNames maps it to the name used in
    ''' the table, and returns the answer from Data.IsRecordUniqueInDataTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames As String() = New String() {"SubsidyCode"}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

#End Region  'FetchListForComboControl Functions

#Region " FetchList "

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' An empty order text is passed on, so this overload adds no sorting of its own.
        Return FetchList(filterArgs, orderBySql)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced by a new FilterArguments, so even an unfiltered call
        ' carries the default DeletedDate parameter.
        If (filterArgs Is Nothing) Then filterArgs = New FilterArguments
        Dim selectSql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN to SubsidyType limits the rows to subsidies with a matching type.
                ' The type id and description are taken from the joined table, and the grouping
                ' text is empty.
                selectSql = "SELECT [dbo].[Subsidy].SubsidyId AS [ID], [dbo].[Subsidy].SubsidyCode AS [Code], [dbo].[Subsidy].SubsidyDescription AS [Description], [dbo].[Subsidy].DeletedDate AS [Deleted Date], [dbo].[Subsidy].ConcurTimeStamp AS [Concur Time Stamp], dbo.SubsidyType.SubsidyTypeId, dbo.SubsidyType.SubsidyTypeDescription AS [Type] FROM [dbo].[Subsidy]  INNER JOIN dbo.SubsidyType ON [dbo].[Subsidy].[SubsidyTypeId] = dbo.SubsidyType.[SubsidyTypeId]"
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

#End Region  'FetchList Functions

#Region " FetchDataSet / PerformGenericOperation Functions "

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Remote and WebService clients defer to the provider. On the server every fetchName,
        ' including an empty one, reaches Case Else and throws NotImplementedException.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebService
                '' Remote Client
                FetchDataSet = mSysArgs.DalvaVanProvider().FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' Same split for named operations: the server path recognises no method name and returns
        ' False, with errmsg naming the method and this type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebService
                '' Remote Client
                PerformGenericOperation = mSysArgs.DalvaVanProvider().PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        PerformGenericOperation = False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        ' DataSet form of the same call. On the server it also returns False for every fetchName,
        ' with errMsg set.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebService
                '' Remote Client
                PerformGenericOperation = mSysArgs.DalvaVanProvider().PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        PerformGenericOperation = False
                End Select
        End Select
    End Function

#End Region  'FetchDataSet / PerformGenericOperation Functions

#Region " Strongly Typed Collection functions "

    Public Function ListAsSubsidys() As System.Collections.Generic.List(Of Subsidy)
        ' Passes Nothing as the filter, so what the list contains depends on how
        ' Data.CreateCommand handles a missing filter.
        Return ListAsSubsidys(Nothing)
    End Function

    Private Function ListAsSubsidys(filterArgs As IFilterArguments) As System.Collections.Generic.List(Of Subsidy)
        Dim sql As String
        Dim Subsidys As New List(Of Subsidy)
        Dim oSubsidy As Subsidy
        Dim whereClause As String
        Dim datTable As DataTable
        Dim row As DataRow

        ' Same loading pattern as ListByFilterArguments, returning a List rather than a queryable.
        sql = FieldNames.OpenRecordSelect

        whereClause = String.Empty

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row In datTable.Rows
            oSubsidy = New Subsidy(mSysArgs, mDbTransaction)
            oSubsidy.OpenRecordByDataRow(row)
            Subsidys.Add(oSubsidy)
        Next

        Return Subsidys
    End Function

    ''' <summary>
    ''' Returns a list of records filtered by the filterArgs and selects the properties listed in propertyList
    ''' </summary>
    ''' <param name="filterArgs">A FilterArguments object to filter the records selected.</param>
    ''' <param name="propertyList">An IEnumerable(Of String) object containing a list of properties to be populated.</param>
    ''' <returns>A list of Subsidy objects.</returns>
    Public Function ListAsSubsidysWithProperties(filterArgs As IFilterArguments,
                                      propertyList As IEnumerable(Of String)) As List(Of Subsidy)
        Dim result As New List(Of Subsidy)
        ' Only the listed properties are requested through the base FetchListWithProperties, whose
        ' result is cast to DataTable. Each row is then opened into a new Subsidy, the same way
        ' full lists are.
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim o As Subsidy
        For Each dr As DataRow In datTable.Rows
            o = New Subsidy(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(dr)
            result.Add(o)
        Next
        Return result
    End Function

#End Region  'Strongly Typed Collection functions

#End Region  'lists class objects

#Region " Model functions "

#Region "SubsidysByDeletedDate ..."
#Region "Enumerable by single or composite value where the last parameter is {field name}"

    ''' <summary>
    ''' Returns all the records for the specified DeletedDate
    ''' </summary>
    ''' <param name="value">DeletedDate to be selected</param>
    ''' <returns>Enumerable (IQueryable (Of Subsidy)</returns>
    Public Function SubsidysByDeletedDate(ByVal value As Date) As IQueryable(Of Subsidy)
        Dim args As New FilterArguments
        ' The filter uses '>=', so the query returns records whose DeletedDate is on or after
        ' value rather than only that exact date.
        args.DeletedDate(">=") = value
        Return Subsidys(args)
    End Function

#End Region  'Enumerable by  single or compsoite value where the last parameter is {field name}
#Region "List by single or multiple value where the last parameter is {field name}"

    ''' <summary>
    ''' Returns a Table of Subsidys  for the specified DeletedDate
    ''' </summary>
    ''' <param name="value">DeletedDate to be selected</param>
    ''' <returns>List data table (DataTable)</returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        ' Same '>=' DeletedDate filter, returned in the shape of the ListAsDataTable table.
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Returns a List (of Subsidy)  for the specified DeletedDate
    ''' </summary>
    ''' <param name="value">DeletedDate to be selected</param>
    ''' <returns>Generic list (IList (Of Subsidy)</returns>
    Public Function ListAsSubsidysByDeletedDate(ByVal value As Date) As List(Of Subsidy)
        Dim args As New FilterArguments
        ' Same '>=' DeletedDate filter, loaded into full Subsidy objects through ListAsSubsidys.
        args.DeletedDate(">=") = value
        Return ListAsSubsidys(args)
    End Function

#End Region  'List by single or  multiple value where the last parameter is {field name}
#Region "List for comboBox control where the last parameter is {field name}"

    ''' <summary>
    ''' Returns a Combo box list of Subsidys  for the specified DeletedDate
    ''' </summary>
    ''' <param name="value">DeletedDate to be selected</param>
    ''' <returns>Combobox list data table (DataTable)</returns>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        ' Same '>=' DeletedDate filter, returned through the joined combo-box select.
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

#End Region  'List for comboBox control
#End Region

#Region "SubsidysBySubsidyTypeId ..."
#Region "Enumerable by single or composite value where the last parameter is {field name}"

    ''' <summary>
    ''' Returns all the records for the specified SubsidyTypeId
    ''' </summary>
    ''' <param name="value">SubsidyTypeId to be selected</param>
    ''' <param name="deletedDate">deletedDate to the foreign key</param>
    ''' <returns>Enumerable (IQueryable (Of Subsidy)</returns>
    Public Function SubsidysBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Subsidy)
        Dim args As New FilterArguments
        ' Combines a '>=' test on DeletedDate with an '=' test on SubsidyTypeId in one set of
        ' arguments; for example, value 3 with a date D returns subsidies of type 3 whose
        ' DeletedDate is D or later.
        args.DeletedDate(">=") = deletedDate
        args.SubsidyTypeId() = value
        Return Subsidys(args)
    End Function

#End Region  'Enumerable by  single or compsoite value where the last parameter is {field name}
#Region "List by single or multiple value where the last parameter is {field name}"

    ''' <summary>
    ''' Returns a Table of Subsidys  for the specified SubsidyTypeId
    ''' </summary>
    ''' <param name="value">SubsidyTypeId to be selected</param>
    ''' <param name="deletedDate">deletedDate to the foreign key</param>
    ''' <returns>List data table (DataTable)</returns>
    Public Function ListAsDataTableBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        ' Same type and deleted-date filter as SubsidysBySubsidyTypeId, returned as a list table.
        args.DeletedDate(">=") = deletedDate
        args.SubsidyTypeId() = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Returns a List (of Subsidy)  for the specified SubsidyTypeId
    ''' </summary>
    ''' <param name="value">SubsidyTypeId to be selected</param>
    ''' <param name="deletedDate">deletedDate to the foreign key</param>
    ''' <returns>Generic list (IList (Of Subsidy)</returns>
    Public Function ListAsSubsidysBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Subsidy)
        Dim args As New FilterArguments
        ' Same type and deleted-date filter, loaded into full Subsidy objects.
        args.DeletedDate(">=") = deletedDate
        args.SubsidyTypeId() = value
        Return ListAsSubsidys(args)
    End Function

#End Region  'List by single or  multiple value where the last parameter is {field name}
#Region "List for comboBox control where the last parameter is {field name}"

    ''' <summary>
    ''' Returns a Combo box list of Subsidys  for the specified SubsidyTypeId
    ''' </summary>
    ''' <param name="value">SubsidyTypeId to be selected</param>
    ''' <param name="deletedDate">deletedDate to the foreign key</param>
    ''' <returns>Combobox list data table (DataTable)</returns>
    Public Function FetchListForComboControlBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        ' Same type and deleted-date filter, returned through the joined combo-box select.
        args.DeletedDate(">=") = deletedDate
        args.SubsidyTypeId() = value
        Return FetchListForComboControl(args)
    End Function

#End Region  'List for comboBox control
#End Region


#End Region ' Model functions

#Region "RecordCountBy ..."
    ''' <summary>
    ''' Returns the total number of Subsidys for the specified DeletedDate
    ''' </summary>
    ''' <param name="value">DeletedDate to be selected</param>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        ' Counts with the '>=' DeletedDate filter, so records deleted on or after value are
        ' counted.
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Returns the total number of Subsidys for the specified SubsidyTypeId
    ''' </summary>
    ''' <param name="value">SubsidyTypeId to be selected</param>
    ''' <param name="deletedDate">deletedDate to the foreign key</param>
    Public Function RecordCountBySubsidyTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        ' Counts subsidies of one type whose DeletedDate is on or after the given date.
        args.DeletedDate(">=") = deletedDate
        args.SubsidyTypeId() = value
        Return RecordCount(args)
    End Function

#End Region

#Region " Support Classes "

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Defines a default where clause for the DeletedDate column
        ''' </summary>
        Public Sub New()
            ' Every new set of arguments starts with the base class's default parameter on the
            ' DeletedDate column of TABLE_NAME, before any filter the caller sets.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Filters SubsidyId by a list of ids with the given operator. The getter passes an empty
        ''' list as its fallback.
        ''' </summary>
        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "SubsidyId", New List(Of Integer))
            End Get
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "SubsidyId", Global.System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-id filter on the same column as Ids, with 0 as the getter's fallback.
        ''' arithOperator defaults to '=', so Id = 5 matches only id 5, while Id("&lt;&gt;") = 5
        ''' excludes it, as ValidateRecordUsingDatabase does.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubsidyId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "SubsidyId", Global.System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property SubsidyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Codes, like descriptions below, are sent as AnsiString parameters, with an empty
                ' string as the getter's fallback.
                Return GetFilterValue(Of String)(TABLE_NAME, "SubsidyCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubsidyCode", Global.System.Data.DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SubsidyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, Global.System.Data.DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' --------------------------------------------------------------------
        ''' <summary>
        ''' Holds the Date the Subsidy record was Deleted.
        ''' 0 Means the record has Not been Deleted.
        ''' </summary>
        ''' <remarks>
        ''' Mapped to Subsidy data Column
        ''' </remarks>
        ''' --------------------------------------------------------------------
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the getter's fallback. DeletedDateRangeSet below sets a from-to
                ' range through SetDateRange instead of a single comparison.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", Global.System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' --------------------------------------------------------------------
        ''' <summary>
        ''' Holds the Date Time the Subsidy record was Created.
        ''' </summary>
        ''' <remarks>
        ''' Mapped to Subsidy data Column
        ''' </remarks>
        ''' --------------------------------------------------------------------
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Same pattern as DeletedDate, with its own range setter below.
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", Global.System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Binary filter that IsTimeStampCurrent sets to compare the stored timestamp with
                ' the one held in the object.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", Global.System.Data.DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property SubsidyTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Integer type-id filter with 0 as its fallback, used by the by-type lists and
                ' counts and by DeleteRecordsBySubsidyTypeId.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubsidyTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "SubsidyTypeId", Global.System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

    End Class

    Partial Public Class FieldNames
        ''' <summary>
        ''' Id and SubsidyId hold the same column name, and ToArray lists it once, as SubsidyId.
        ''' </summary>
        Public Const Id As String = ("SubsidyId")
        Public Const SubsidyId As String = "SubsidyId"
        Public Const SubsidyCode As String = "SubsidyCode"
        Public Const SubsidyDescription As String = "SubsidyDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SubsidyTypeId As String = "SubsidyTypeId"

        ''' <summary>
        ''' Same text as GetOpenRecordSelect. The list loaders use this constant, so it must change
        ''' together with that method, mDataTableInit and ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SubsidyId, SubsidyCode, SubsidyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SubsidyTypeId FROM [dbo].[Subsidy]"

        ''' <summary>
        ''' Column names in the order of mDataTableInit and the open-record select; GetFieldNames
        ''' and InitDataRow pass this array to the base class.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {SubsidyId,
                                SubsidyCode,
                                SubsidyDescription,
                                DeletedDate,
                                CreatedDateTime,
                                ConcurTimeStamp,
                                SubsidyTypeId}
        End Function

    End Class

#End Region

End Class
