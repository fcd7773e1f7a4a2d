' Maps one row of the PalletIndicator table onto a single in-memory DataRow (mDataRow) and exposes
' it through typed properties, along with open, save, delete, reactivate and list operations.
' Nearly every public operation first checks mSysArgs.ClientType: Desktop and RadCentralDesktop
' clients hand the call to DalvaVanProvider, and other clients build SQL here and run it through
' base helpers such as CreateCommand, ExecuteNonQuery and ExecuteDataTable. State shared between
' calls lives in mDataRow, mbIsNew, OldId, RecordIsDeleted and EnforceDelete, so a record must be
' created with AddNew or loaded by an Open method before its properties are read or SaveRecord
' runs. The nested FilterArguments class carries the search conditions passed to the lookups, and
' FieldNames holds the column names that tie properties, SQL text and the DataTable schema
' together.
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.OleDb


''' <summary>
''' Business object for one [dbo].[PalletIndicator] row held in mDataRow. Desktop and
''' RadCentralDesktop clients send their work to DalvaVanProvider, while other clients run the
''' SQL built in this class.
''' </summary>
<DataContract()> _
Public Class PalletIndicator
    Inherits BaseBusinessClass

    ''' <summary>
    ''' DisplayMember returns this, so bound lists show the description text while ValueMember
    ''' carries the id.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PalletIndicatorDescription"
    Public Const ClassNameToText As String = "Pallet Indicator"
    ''' <summary>
    ''' Serves as the TableName result, as the table key in the RadPropertyKey attributes and as the
    ''' table used by every FilterArguments condition on this class's own columns.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PalletIndicator]"

    ''' <summary>
    ''' Cache behind the PalletIndicatorType property; it is reused between reads and reopened only
    ''' when the stored type id changes.
    ''' </summary>
    Private _palletIndicatorType As PalletIndicatorType
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the row's
    ''' ConcurTimeStamp no longer matches the database.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base query for ListAsDataTable when OptionalStringArgument is empty; the aliased names
    ''' become the DataTable column headings, and the WHERE text from CreateWhereFromArrayList plus
    ''' LIST_SQL_ORDER_BY go with it to CreateCommand.
    ''' </summary>
    Const LIST_SQL As String = "SELECT PalletIndicatorId, PalletIndicatorCode As [Pallet Indicator Code], PalletIndicatorDescription As [Pallet Indicator Description] FROM [dbo].[PalletIndicator]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletIndicatorDescription"

    ''' <summary>
    ''' Create instance of FilterArguments class
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' The nested FilterArguments constructor adds the default DeletedDate parameter, so
        ' instances created through the base class start with that parameter too.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property, looked up by its member name, into the column name used in filter
    ''' SQL. "ID" maps to PalletIndicatorId; any property not listed, such as PalletIndicatorType or
    ''' PalletToPalletIndicators, raises NotSupportedException, so a new mapped property needs a
    ''' Case here as well as a FieldNames constant.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        'This function returns the corrosponding Database related name of a property defined in the class
        Dim property_name = m.Name
        Dim fieldName As String
        ' Get corresponding field name based on property name.
        Select Case property_name
            Case "ID" : fieldName = FieldNames.PalletIndicatorId
            Case "PalletIndicatorCode" : fieldName = FieldNames.PalletIndicatorCode
            Case "PalletIndicatorDescription" : fieldName = FieldNames.PalletIndicatorDescription
            Case "PalletIndicatorTypeId" : fieldName = FieldNames.PalletIndicatorTypeId
            Case "DeletedDate" : fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime" : fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : fieldName = FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & property_name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function


#Region "Overrides"
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Unique value
    ''' </summary>
    Public Overrides Function ToString() As String
        ' ToString and UniqueDescription give the same text, which is just
        ' PalletIndicatorDescription; a record described as "Chilled" shows as "Chilled".
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Unique value
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.PalletIndicatorDescription)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find operations search by the code column, while ValueMember is the id and DisplayMember the
    ''' description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.PalletIndicatorCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PalletIndicatorId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PalletIndicatorId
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
    ''' Have changes been made
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter turns a DBNull id into 0, which OpenRecord, DeleteRecord and the RecordData
    ''' setter treat as "no record". The setter stores DBNull for Nothing or DBNull, so a cleared id
    ''' reads back as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PalletIndicatorId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PalletIndicatorId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PalletIndicatorId) = DBNull.Value
            Else
                mDataRow(FieldNames.PalletIndicatorId) = Value
            End If
        End Set
    End Property

#End Region

#Region "Properties"
    ''' <summary>
    ''' The setter trims before storing, so "  AB " is saved as "AB", and Trim(Nothing) yields an
    ''' empty string. The attributes declare a 20-character limit and a required value;
    ''' ValidateRecord itself checks only for empty text, and ValidateRecordUsingDatabase rejects a
    ''' code already used with the same type.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PalletIndicatorCode)>
    <System.ComponentModel.DataAnnotations.StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property PalletIndicatorCode As String
        Get
            Return mDataRow(FieldNames.PalletIndicatorCode)
        End Get
        Set(value As String)
            mDataRow(FieldNames.PalletIndicatorCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed the same way as the code, with a 50-character limit; as DISPLAY_FIELDNAME it is the
    ''' text shown in bound lists and returned by UniqueDescription.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PalletIndicatorDescription)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property PalletIndicatorDescription As String
        Get
            Return mDataRow(FieldNames.PalletIndicatorDescription)
        End Get
        Set(value As String)
            mDataRow(FieldNames.PalletIndicatorDescription) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord rejects 0. The PalletIndicatorType property reads this value to decide which
    ''' type record to load, and -1 makes it reset to a blank new type.
    ''' </summary>
    <DisplayName("Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PalletIndicatorTypeId)>
    <Required(ErrorMessage:="Type is required")>
    <UIHint("DDLPalletIndicatorTypes")>
    <RadListFilter(True, 0)>
    Public Property PalletIndicatorTypeId As Integer
        Get
            Return mDataRow(FieldNames.PalletIndicatorTypeId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.PalletIndicatorTypeId) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily creates the type object with this record's sysArgs and transaction, then keeps it in
    ''' step with PalletIndicatorTypeId on every read. When the cached ID differs, -1 resets it with
    ''' AddNew and any other value opens that record. For example, with a cached type of id 3 and
    ''' PalletIndicatorTypeId 5, OpenRecord(5) runs; if that fails the cache is dropped and
    ''' ApplicationException is thrown with the open error text.
    ''' </summary>
    Public ReadOnly Property PalletIndicatorType As PalletIndicatorType
        Get
            If _palletIndicatorType Is Nothing Then
                _palletIndicatorType = New PalletIndicatorType(mSysArgs, mDbTransaction)
                _palletIndicatorType.AddNew()
            End If
            With _palletIndicatorType
                If CInt(.ID) <> PalletIndicatorTypeId Then
                    If PalletIndicatorTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(PalletIndicatorTypeId)
                        If result.Result <> MethodResultStatus.Successful Then
                            ' Clearing the cache before throwing means the next read starts again
                            ' from a fresh AddNew object rather than reusing the one that failed
                            ' to open.
                            _palletIndicatorType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletIndicatorType
        End Get
    End Property

    ''' <summary>
    ''' The setter maps DateTime.MinValue to Constants.EmptyDateValue and sets RecordIsDeleted to
    ''' True for any other date. Writing a real date therefore marks the record soft-deleted in
    ''' memory, and writing EmptyDateValue or MinValue reactivates it, which is what
    ''' ReActivateRecord relies on.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As DateTime)
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing, which for a DateTime is DateTime.MinValue, when the column is DBNull. The
    ''' column has no default in mDataTableInit, so it stays DBNull until AddNew stamps DateTime.Now
    ''' or stored data is loaded; the INSERT command does not send it.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency: the UPDATE matches on it, SaveRecord copies the
    ''' value returned by the database back into the row, and IsTimeStampCurrent compares it. DBNull
    ''' reads back as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
    ''' <summary>
    ''' Runs a fresh query on every read, with no caching, passing this record's ID and
    ''' CreatedDateTime to PalletToPalletIndicator; CreatedDateTime is DateTime.MinValue when that
    ''' column is DBNull.
    ''' </summary>
    Public ReadOnly Property PalletToPalletIndicators As List(Of PalletToPalletIndicator)
        Get
            Dim pri As New PalletToPalletIndicator(mSysArgs, mDbTransaction)
            Return pri.ListAsPalletToPalletIndicatorsByPalletIndicatorId(ID, CreatedDateTime)
        End Get
    End Property
#End Region

#Region "Manage Data"
    ''' <summary>
    ''' Add a new record
    ''' </summary>
    Public Overrides Sub AddNew()
        ' The flags are set before the row is built. mbIsNew makes SaveRecord insert, and OldId 0
        ' clears the id used by the UPDATE and the timestamp check. CreatedDateTime takes the
        ' local clock and DeletedDate is set to EmptyDateValue, so the new record counts as
        ' active.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Clones the current record, making sure it is new and unsaved
    ''' </summary>
    Public Overrides Sub Clone()
        ' Every other column of the current row is kept, including ConcurTimeStamp and
        ' CreatedDateTime. Zeroing the id and marking the record new makes the next SaveRecord run
        ' the INSERT and take a new id from SCOPE_IDENTITY.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PalletIndicatorId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Find a record by PalletIndicatorId property 
    ''' </summary>
    ''' <param name="value">Record value</param>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value becomes the Integer Id filter, so
        ' it must convert to an integer; Nothing converts to 0.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Initialise a newly created data row
    ''' </summary>
    '''<param name="dataRow">DataRow to initialise</param>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Builds a throwaway PalletIndicator only to take a new row from its mDataTable, which has
        ' this class's columns and defaults; the base InitDataRow then works with that row and the
        ' FieldNames list.
        Dim tmpBr As New BusinessObjects.PalletIndicator(mSysArgs, mDbTransaction)
        Dim newDr As DataRow = tmpBr.mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newDr, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Get record Id by the record Code
    ''' </summary>
    '''<param name="value">Code</param>
    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the generic base lookup, typed as Integer to match PalletIndicatorId.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        ' Returns the seven column names in table order, the same list InitDataRow passes to the
        ' base.
        Return FieldNames.ToArray
    End Function

    '''<summary>
    '''Open a record by Id
    '''</summary>
    '''<param name="value">Record Id to open</param>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt makes both Nothing and 0 fail fast with FailedExit before any query. A value that
        ' cannot convert to Integer, such as a non-numeric string, raises an exception instead of
        ' returning a result.
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.FailedExit,
                        "Unable to open record where Id has not been specified.")
        Else
            ' Otherwise the filter is cleared, given the id and handed to the base open through
            ' OpenRecordByFilterArguments.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If

    End Function

    ''' <summary>
    ''' Create record if necessary and load specified record data
    ''' </summary>
    '''<param name="filterArgs">Filter used to retrieve record</param>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Create record if necessary and load specified record data
    ''' </summary>
    '''<param name="palletIndicatorCode">palletIndicatorCode record to open</param>
    Public Function OpenRecordByPalletIndicatorCode(palletIndicatorCode As String) As IMethodResult
        ' Opens by code alone. Codes are kept unique only together with the type, so when two
        ' types share a code, OpenRecordByPalletIndicatorCodePalletIndicatorTypeId pins the exact
        ' row.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PalletIndicatorCode = palletIndicatorCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Save record
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is chosen from mbIsNew before branching, so Broadcast and SaveRecordAudit
        ' both receive Create for a new record and Update for an existing one.
        Dim ar As IMethodResult
        Dim myErrors As IMethodResult = New MethodResult()
        Dim eAction As IObjectEvents.zalbeRexAction
        Dim col As List(Of IValidateRecordResult)

        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Create
        Else
            eAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Desktop clients hand the whole save to DalvaVanProvider. ValidateRecord and the
        ' duplicate and timestamp checks below run only on the other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.RadCentralDesktop
                ' /// Since desktop has no business layer code
                ' /// Simply call the data layer, return the error messages collection, and define the event raised
                Dim mr As New MethodResult
                ' DalvaVanProvider.SaveRecordData fills mr.ErrorMessage on failure. mbIsNew and
                ' OldId are not changed on this path, and events go out with Me.ID only after the
                ' provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eAction, Me.ID)
                    mr.Result = MethodResultStatus.Successful
                Else
                    mr.Result = MethodResultStatus.FailedCheckErrorProperty
                End If
                ar = mr

            Case Else

                ' /// Validate record
                ReOpenRequired = False
                ' Field checks and then the duplicate and timestamp checks against the database
                ' fill one list. Any entry stops the save and returns all messages together; an
                ' empty code with an empty description, for example, gives two results.
                col = ValidateRecord()
                ValidateRecordUsingDatabase(col)
                If col.Count > 0 Then
                    Return New MethodResult(col)
                End If

                ' /// Check if there is nothing to save
                If Not HasChanges() Then
                    Return New MethodResult(MethodResultStatus.Successful)
                End If

                ' /// Try and save record
                Try
                    Dim dbCmd As DbCommand
                    ' mbIsNew selects INSERT or UPDATE and also sets the direction of the
                    ' ConcurTimeStamp parameter.
                    dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' A count of zero is returned as FailedReopenRequired. Because the UPDATE's
                    ' WHERE tests both id and ConcurTimeStamp, a row changed or removed by someone
                    ' else matches nothing, and ReOpenRequired tells the caller to reload before
                    ' retrying.
                    Dim i As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    If i = 0 Then
                        ReOpenRequired = True
                        ' /// Failed - No record data was updated
                        Return New MethodResult(MethodResultStatus.FailedReopenRequired)
                    End If

                    ' For an insert, the id comes from the ReturnId output filled by
                    ' SCOPE_IDENTITY(); until this line the row still holds 0.
                    If mbIsNew Then
                        ' /// Update new record Id
                        mDataRow(FieldNames.PalletIndicatorId) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                    End If
                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new row version
                    ' replaces the old one after each successful write; a later UPDATE needs that
                    ' current value to match the row.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' /// Update new record ConcurTimeStamp
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                    End If

                    ' /// Record Audit
                    SaveRecordAudit(eAction)

                    ' /// Changes have been saved to database, 
                    ' /// we can now call AcceptChanges() for data in memory
                    mDataRow.AcceptChanges()

                    ' /// Run 'Post Save Record' Events
                    If broadCastEvents Then Broadcast(eAction, Me.ID)

                    ' /// Record saved successfully
                    OldId = ID
                    ' OldId takes the saved id first, so the next UPDATE's WhereId and
                    ' IsTimeStampCurrent target this row. Clearing mbIsNew turns later saves into
                    ' updates; an insert that returns 42 leaves ID and OldId both at 42.
                    mbIsNew = False
                    myErrors.Result = MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception in the Try block becomes an error result. If it occurs after
                    ' the id or timestamp were copied into the row, the row keeps those values
                    ' while mbIsNew and OldId stay as they were.
                    myErrors = New MethodResult("Error Saving Pallet Indicator", ex)
                End Try
                ar = myErrors
        End Select

        Return ar
    End Function

    ''' <summary>
    ''' Desktop clients send the checked and unchecked sets to DalvaVanProvider in a single call.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
        ByVal parentObjectTypeName As String,
        ByVal parentId As Object,
        ByVal checkedValues() As Object,
        ByVal unCheckedValues() As Object,
        ByVal optionalArgument As Object) As IMethodResult

        ' Only the desktop branch stores its result here; the other branch returns directly from
        ' inside the Case.
        Dim saveResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.RadCentralDesktop
                ' /// Since desktop has no business layer code
                ' /// Simply call the data layer, return the error messages collection, and define the event raised
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                   parentObjectTypeName,
                   parentId,
                   checkedValues,
                   unCheckedValues,
                   optionalArgument, mr.ErrorMessage) Then
                    mr.Result = MethodResultStatus.Successful
                Else
                    mr.Result = MethodResultStatus.FailedCheckErrorProperty
                End If
                saveResult = mr
            Case Else
                ' parentId is converted to Integer before any item is processed, so a non-numeric
                ' value throws at once.
                Dim parentKeyId As Integer = parentId
                Dim filterArgs As New FilterArguments

                With filterArgs
                    ' /// Attempt to add checked items that don't currently exist
                    For i As Integer = 0 To checkedValues.Length - 1
                        ' Each checked id is converted to Integer and set as the Id filter; the
                        ' same filterArgs object is cleared and refilled for every item.
                        Dim itemId As Integer = checkedValues(i)
                        ' /// assign search parameters
                        .ClearFilterParameters()
                        .Id = itemId

                        ' Missing ids trigger AddNew and a save with events off. The first failing
                        ' save returns immediately, so earlier items are not undone here and later
                        ' ones are not tried.
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim res = Me.SaveRecord(False)
                            If res.Result <> MethodResultStatus.Successful Then
                                Return res
                            End If
                        End If
                    Next

                    ' /// Delete any unchecked values
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim itemId As Integer = unCheckedValues(i)

                        ' /// assign search parameters
                        .ClearFilterParameters()
                        .Id = itemId

                        ' Only ids that still exist are deleted, with events off and warnings
                        ' ignored. EnforceDelete is set on this instance and is not reset in this
                        ' method, so it stays True for later calls on the same object.
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim res = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If res.Result <> MethodResultStatus.Successful Then
                                Return res
                            End If
                        End If
                    Next
                End With
                ' Reached only when every checked and unchecked item went through without a failed
                ' result.
                Return New MethodResult(MethodResultStatus.Successful)
        End Select

        Return saveResult
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCmd As DbCommand
        ' mbIsNew chooses the SQL, while bIsInsert sets the timestamp parameter's direction;
        ' SaveRecord passes mbIsNew for both, which keeps them in step.
        If mbIsNew Then
            dbCmd = CreateInsertDbCommand(myDb)
        Else
            dbCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
        Return dbCmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder

        ' /// Insert SQL
        sb.Append("INSERT INTO [dbo].[PalletIndicator](")
        ' Code, description, type id and deleted date are sent as parameters. PalletIndicatorId is
        ' generated by the database, and CreatedDateTime and ConcurTimeStamp are not in the column
        ' list.
        sb.Append(FieldNames.PalletIndicatorCode)
        sb.Append(", ").Append(FieldNames.PalletIndicatorDescription)
        sb.Append(", ").Append(FieldNames.PalletIndicatorTypeId)
        sb.Append(", ").Append(FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.PalletIndicatorCode)
        sb.Append(", @" & FieldNames.PalletIndicatorDescription)
        sb.Append(", @" & FieldNames.PalletIndicatorTypeId)
        sb.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() returns the identity value inserted in this scope, so identities
        ' generated by triggers on other tables are not picked up. It supplies the new id and also
        ' locates the row whose ConcurTimeStamp is read back.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletIndicator] WHERE PalletIndicatorId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder
        Dim dbCmd As DbCommand

        ' /// Update SQL
        sb.Append("UPDATE [dbo].[PalletIndicator] SET ")
        ' The SET clause text comes from the base SaveRecordUpdateSQLGet.
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE PalletIndicatorId = @WhereId")
        ' Matching on the row version as well as the id means a concurrent change updates zero
        ' rows, which SaveRecord reports as FailedReopenRequired.
        sb.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Returns the unchanged id and re-reads the timestamp, so both output parameters are
        ' filled on update just as on insert.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletIndicator] WHERE PalletIndicatorId=@WhereId")

        dbCmd = myDb.GetSqlStringCommand(sb.ToString)
        With myDb
            ' WhereId uses OldId, the id the record was opened or last saved with, so editing the
            ' ID column before saving does not change which row the UPDATE targets.
            .AddInParameter(dbCmd, "WhereId", DbType.Int32, OldId)
        End With

        Return dbCmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
        ByVal myDbCommand As DbCommand,
        ByVal bIsInsert As Boolean)

        With myDb
            ' Values are read through the properties, so the strings are already trimmed and
            ' DeletedDate is already normalised by its setter.
            .AddInParameter(myDbCommand, FieldNames.PalletIndicatorCode, DbType.String, PalletIndicatorCode)
            .AddInParameter(myDbCommand, FieldNames.PalletIndicatorDescription, DbType.String, PalletIndicatorDescription)
            .AddInParameter(myDbCommand, FieldNames.PalletIndicatorTypeId, DbType.Int32, PalletIndicatorTypeId)
            .AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

            ' /// Add TimeStamp parameter if necessary
            Dim dbparam = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' The cast to SqlCommand above is needed to add a fixed-size binary parameter, so this
            ' works only with SQL Server commands; CType throws InvalidCastException otherwise. On
            ' insert the parameter is output only; on update it sends the current ConcurTimeStamp
            ' for the WHERE and receives the new one.
            If bIsInsert Then
                dbparam.Direction = ParameterDirection.Output
            Else
                dbparam.Direction = ParameterDirection.InputOutput
                dbparam.Value = ConcurTimeStamp
            End If

            ' ReturnId is output-only on both paths, but SaveRecord reads it only for inserts.
            .AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
        End With

    End Sub

    ''' <summary>
    ''' Validate Record - Check values in public properties are OK
    ''' </summary>
    '''<returns>Collection of Validation error messages </returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' A fresh list is built on each call. These checks look only at in-memory values; the
        ' checks against the database are in ValidateRecordUsingDatabase.
        ValidateRecord = New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.PalletIndicatorCode) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.PalletIndicatorCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.PalletIndicatorDescription) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.PalletIndicatorDescription, "Description must be specified."))
        End If
        ' For an Integer, comparing with Nothing means comparing with 0, so only a type id of 0
        ' fails here; -1 or an id with no matching type passes.
        If Me.PalletIndicatorTypeId = Nothing Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.PalletIndicatorTypeId, "Type must be specified."))
        End If
    End Function

    ''' <summary>
    ''' Check if time stamp matches current data row time stamp
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            ' Compares the in-memory ConcurTimeStamp with the row stored under OldId, the id last
            ' loaded or saved; the lookup itself is done by the base
            ' IsTimeStampCurrent(filterArgs).
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = OldId
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function
#End Region

#Region "Manage Deletes"

    ''' <summary>
    ''' Delete a record
    ''' </summary>
    ''' <param name="value">Record id</param>
    ''' <param name="broadCastEvents">Fire record deleted event</param>
    ''' <param name="ignoreWarnings">Delete even if warning active</param>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) matches a boxed Integer zero. A zero of another type, such as Long 0, does not
        ' equal it and carries on to the delete path.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.FailedExit,
                "Unable to delete " & Me.ClassNameAsWords & " & record where PalletIndicatorId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.RadCentralDesktop
                ' /// Since desktop has no business layer code
                ' /// Simply call the data layer, return the error messages collection, and define the event raised
                Dim mr As New MethodResult
                ' The desktop path passes EnforceDelete and ignoreWarnings to DalvaVanProvider and
                ' broadcasts with the requested id only when it reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    mr.Result = MethodResultStatus.Successful
                Else
                    mr.Result = MethodResultStatus.FailedCheckErrorProperty
                End If
                Return mr

            Case Else
                Try

                    Dim result As IMethodResult
                    ' The record is opened into this instance so that its DeletedDate can be
                    ' tested; a failed open is returned just after that test.
                    result = OpenRecord(value)
                    ' This runs only after the open succeeded. A DeletedDate earlier than
                    ' the server date is taken to mean the row is already deleted, and without
                    ' EnforceDelete that returns Successful with no change.
                    If result.Result = MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(MethodResultStatus.Successful)
                    End If
                    If result.Result <> MethodResultStatus.Successful Then
                        Return result
                    End If
                    ' DeleteRecordOK is always called here with ignoreWarnings True, whatever the
                    ' caller passed, so only its blocking errors, such as existing
                    ' PalletToPalletIndicator links, stop the delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> MethodResultStatus.Successful Then
                        Return result
                    End If
                    ' In this class DeleteChildren returns Successful without deleting anything.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> MethodResultStatus.Successful Then
                        Return result
                    End If
                    ' /// Define search arguments
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    ' /// Perform delete
                    Using dbCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ' CreateDeleteDbCommand is the base builder for the id filter, and the
                        ' Using block disposes the command once it has run.
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    End Using

                    ' /// Record has been deleted
                    Me.RecordIsDeleted = True

                    ' Delete Audit
                    DeleteRecordAudit()

                    ' /// Run 'Post Delete Record' Events
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    ' /// Return success code
                    Return New MethodResult(MethodResultStatus.Successful)

                Catch ex As Exception
                    ' SqlExceptions with this Number get the foreign-key wording from
                    ' CoreApplication. Every other failure comes back with the raw exception
                    ' message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Pallet Indicator' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. The result starts as FailedExit and becomes
    ''' Successful only when no error was found and either warnings are ignored or none were
    ''' recorded.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object,
        ByVal ignoreWarnings As Boolean) As IMethodResult

        ' /// Set up a method result object for our response
        Dim deleteResult As New MethodResult(MethodResultStatus.FailedExit)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.RadCentralDesktop
                ' /// Since desktop has no business layer code
                ' /// Simply call the data layer, return the error messages collection, and define the event raised
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me,
                   value,
                   deleteResult.ErrorMessage,
                   deleteResult.WarningMessage, ignoreWarnings) Then
                    deleteResult.Result = MethodResultStatus.Successful
                Else
                    deleteResult.Result = MethodResultStatus.FailedExit
                End If
                Return deleteResult

            Case Else

                Dim osClassNameAsWords As String = Me.ClassNameAsWords

                ' /// Check for records in PalletToPalletIndicator table
                Dim osPalletToPalletIndicator = New BusinessObjects.PalletToPalletIndicator(mSysArgs, mDbTransaction)
                ' Counts the linking rows for this id, passing the current time as the date
                ' argument.
                Dim count As Integer = osPalletToPalletIndicator.RecordCountByPalletIndicatorId(value, Now)
                If count > 0 Then
                    ' With 3 links the message reads "Pallet Indicator is currently assigned to 3
                    ' ... record(s), cannot delete" followed by a line break, using each class's
                    ' ClassNameAsWords.
                    deleteResult.ErrorMessage = deleteResult.ErrorMessage & osClassNameAsWords &
                        " is currently assigned to " & count & " " &
                        osPalletToPalletIndicator.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                ' /// Now check for warnings which call be ignored
                If Len(deleteResult.ErrorMessage) > 0 Then
                    ' Errors take priority over ignoreWarnings, so a blocking count returns
                    ' FailedExit even when warnings are ignored.
                    Return deleteResult
                ElseIf ignoreWarnings = True Then
                    ' Ignoring warnings returns a new Successful result, dropping any warning text
                    ' gathered so far.
                    Return New MethodResult(MethodResultStatus.Successful)
                ElseIf Len(deleteResult.WarningMessage) > 0 Then
                    Return deleteResult
                Else
                    deleteResult.Result = MethodResultStatus.Successful
                    Return deleteResult
                End If

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
            ByVal broadCastEvents As Boolean,
            ByVal ignoreWarnings As Boolean,
            ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' Hands a fresh PalletIndicator, built from mSysArgs alone without mDbTransaction, to the
        ' base overload together with the caller's flags.
        Return DeleteRecordsByIds(New PalletIndicator(mSysArgs),
            ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The new FilterArguments carries the default DeletedDate parameter added by its
        ' constructor and no other condition set here; events are off and warnings are not
        ' ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object,
        ByVal broadCastEvents As Boolean,
        ByVal ignoreWarnings As Boolean) As IMethodResult
        ' /// Handy function to delete any lit items etc created for a base class

        Try

            ' No other tables are touched. Links in PalletToPalletIndicator are handled instead by
            ' DeleteRecordOK, which blocks the delete while any exist.
            Return New MethodResult(MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Pallet Indicator", ex)
        End Try

    End Function
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' With EnforceDelete set, the filter's parameters are cleared straight after construction,
        ' before the caller adds its own conditions; otherwise the constructor's default
        ' DeletedDate parameter stays in place.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    
    Public Function DeleteRecordsByPalletIndicatorTypeId(ByVal value As Integer,
            bBroadCastEvents As Boolean,
            bIgnoreWarnings As Boolean) As IMethodResult
        ' /// Called when a parent record is deleted
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' Every indicator this filter matches for the given type id goes to
        ' DeleteRecordsByFilterArguments with the caller's flags.
        filterArgs.PalletIndicatorTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' /// Re-Activate a soft deleted record
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' Works on a separate instance, so this object's own row and flags are left alone; each
        ' failure throws ApplicationException carrying the result's message.
        Dim bc As New PalletIndicator(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = bc.OpenRecord(value)
        If mr.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)

        ' // Reactivate record, savng a copy of the date used for soft deletes
        ' // we will need this date to reactivate the child records for this parent
        Dim originalDeletedDate As DateTime = bc.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue also clears RecordIsDeleted on bc through the DeletedDate setter
        ' before the save. The date captured above is one minute earlier than the parent's, so a
        ' parent deleted at 10:30:00 passes 10:29:00 to ReActivateChildRecords.
        bc.DeletedDate = Constants.EmptyDateValue
        mr = bc.SaveRecord()
        If mr.Result <> MethodResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)

        ' // Re-activate child records which were deleted at the same time or after this parent was soft deleted
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' /// Re-Activate the child records of this parent which were soft deleted
        Dim bc As New PalletToPalletIndicator(mSysArgs, mDbTransaction)
        ' Lists this parent's links using the cut-off date and reactivates each one. A child
        ' failure surfaces as an exception and ends the loop, and children already reactivated are
        ' not reverted here.
        Dim col As List(Of BusinessObjects.PalletToPalletIndicator) = bc.ListAsPalletToPalletIndicatorsByPalletIndicatorId(value, originalDeletedDate)
        For Each rec In col
            rec.ReActivateRecord(rec.ID)
        Next
    End Sub

#End Region

#Region "Manage Fetches"

    ''' <summary>
    ''' Return a queryable collection of records using a specific SQL start
    ''' </summary>
    Public Function PalletIndicators() As IQueryable(Of PalletIndicator)
        ' Starts from a new FilterArguments, so the constructor's default DeletedDate parameter
        ' goes to CreateCommand with the query.
        Return Me.PalletIndicators(New FilterArguments)
    End Function
    Private Function PalletIndicators(filterArgs As IFilterArguments) As IQueryable(Of PalletIndicator)
        ' Each returned row becomes its own PalletIndicator through OpenRecordByDataRow. The
        ' result is an in-memory array wrapped by AsQueryable, so LINQ operators on it run in
        ' memory rather than in SQL. sqlWhere is passed empty, unlike ListAsDataTable, which
        ' builds it with CreateWhereFromArrayList.
        Dim col = New List(Of PalletIndicator)
        Dim tmpDt As DataTable
        Dim tmpBr As PalletIndicator
        Dim sqlStart As String = "SELECT " & _
            " PalletIndicatorId, PalletIndicatorCode, PalletIndicatorDescription, PalletIndicatorTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
        " FROM [dbo].[PalletIndicator]"
        Dim sqlWhere As String = String.Empty
        ' /// Execute SQL and obtain DataTable
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlStart, sqlWhere)
            tmpDt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dr As DataRow In tmpDt.Rows

            tmpBr = New PalletIndicator(mSysArgs, mDbTransaction)
            tmpBr.OpenRecordByDataRow(dr)
            col.Add(tmpBr)
        Next

        Return col.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Fetches a data table used optionally used for data binding
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Return DataTable
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sqlStart, sqlOrderBy, sqlFields As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.RadCentralDesktop
                ' Desktop clients get the table straight from DalvaVanProvider with the same
                ' filterArgs.
                ListAsDataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is supported and any other value throws
                ' SystemException, so a new list variant needs its own Case here.
                Select Case filterArgs.OptionalStringArgument
                    ' /// assign SQL parameters 
                    Case "" : sqlStart = LIST_SQL : sqlOrderBy = LIST_SQL_ORDER_BY : sqlFields = ""
                    Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' /// create search arguments
                Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
                ' The Using block disposes the command once the DataTable has been filled.
                Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlStart, sqlWhere, sqlOrderBy, sqlFields)
                    ' /// Execute SQL and obtain DataTable
                    ListAsDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Obtain a list of records for a combo control
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Obtain a list of records for a combo control
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sqlFields, sqlOrderBy, sqlWhere, sqlStart As String
        Select Case filterArgs.OptionalStringArgument
            ' /// assign SQL parameters 
            Case ""
                sqlFields = "" : sqlOrderBy = ""
                sqlStart = "SELECT " &
                    " [dbo].[PalletIndicator].PalletIndicatorId As [ID], [dbo].[PalletIndicator].PalletIndicatorCode AS [Code]" &
                    " FROM [dbo].[PalletIndicator]"
                sqlOrderBy = " ORDER BY [dbo].[PalletIndicator].PalletIndicatorCode ASC"
                ' This second sqlStart and the following sqlOrderBy replace the first pair. The
                ' combo list therefore has ID, Indicator (the code) and Type columns sorted by
                ' type description, and the INNER JOIN leaves out indicators whose type id has no
                ' PalletIndicatorType row.
                sqlStart = "SELECT " &
                    " [dbo].[PalletIndicator].PalletIndicatorId As [ID], [dbo].[PalletIndicator].PalletIndicatorCode AS [Indicator], [dbo].[PalletIndicatorType].PalletIndicatorTypeDescription AS [Type]" &
                    " FROM [dbo].[PalletIndicator] " &
                    " INNER JOIN [dbo].[PalletIndicatorType] ON [dbo].[PalletIndicator].PalletIndicatorTypeId = [dbo].[PalletIndicatorType].PalletIndicatorTypeId"
                sqlOrderBy = " ORDER BY [dbo].[PalletIndicatorType].PalletIndicatorTypeDescription ASC"
            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' /// create search arguments
        sqlWhere = CreateWhereFromArrayList(filterArgs)

        ' The base FetchListForComboControl runs the assembled pieces with the same filterArgs.
        Return MyBase.FetchListForComboControl(filterArgs,
            sqlStart, sqlWhere, sqlOrderBy, sqlFields)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mappedFieldNames() As String = {}
        ' Gets the mapped field names from the base, starting from an empty array, and then asks
        ' IsRecordUniqueInDataTable whether row's values on those fields are unique within
        ' datTable.
        mappedFieldNames = Me.GetMappedFieldNames(mappedFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    ''' <summary>
    ''' Get stored fetch data as a array list
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sqlOrderBy As String = ""
        ' An empty order string goes to the two-argument overload.
        Return FetchList(filterArgs, sqlOrderBy)
    End Function

    ''' <summary>
    ''' Get stored fetch data as a array list
    ''' </summary>
    ''' <param name="filterArgs">
    ''' </param>
    ''' <param name="orderBySql">
    ''' Sql Order By statement including "ORDER BY" keyword
    ''' </param>
    ''' <remarks>
    ''' If orderBySql = Nothing then default sort order is applied
    ''' </remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments,
            orderBySql As String) As Object
        ' Nothing is replaced by a new FilterArguments, so a null filter still gets the
        ' constructor's default DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim sqlFields, sqlStart, sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            ' /// assign SQL parameters 
            Case ""

                ' The INNER JOIN means indicators with no matching type row are not listed.
                ' PalletIndicatorTypeId is read from the type table and keeps its column name
                ' without an alias.
                sqlStart = "SELECT " &
                    "[dbo].[PalletIndicator].PalletIndicatorId AS [ID], " &
                    "[dbo].[PalletIndicator].PalletIndicatorCode AS [Code], " &
                    "[dbo].[PalletIndicator].PalletIndicatorDescription AS [Description], " & _
                     "[dbo].[PalletIndicatorType].PalletIndicatorTypeId, " &
                    "[dbo].[PalletIndicatorType].PalletIndicatorTypeDescription AS [Type], " &
                    "[dbo].[PalletIndicator].DeletedDate AS [Deleted Date], " &
                    "[dbo].[PalletIndicator].ConcurTimeStamp AS [Concur Time Stamp] " &
                "FROM [dbo].[PalletIndicator]  " &
                "INNER JOIN dbo.[PalletIndicatorType] ON [dbo].[PalletIndicator].[PalletIndicatorTypeId] = dbo.[PalletIndicatorType].[PalletIndicatorTypeId]"
                sqlFields = ""
            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' /// create search arguments
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        ' orderBySql is passed through unchanged to the base FetchList.
        Return FetchList(filterArgs,
            sqlStart, sqlWhere, orderBySql, sqlFields)
    End Function
    ''' <summary>
    ''' Get stored fetch data as a array list
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.RadCentralDesktop
                FetchDataSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined, so for non-desktop clients every name throws
                ' SystemException naming the fetch and the type.
                Select Case fetchName
                    ' /// insert fetches here

                    ' /// Raise not supported error
                    Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.RadCentralDesktop
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are handled for non-desktop clients; errmsg is set and False is
                ' returned.
                Select Case methodName
                    ' /// insert fetches here

                    ' /// Raise not supported error
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, _
                               ByVal dsData As DataSet, _
                               ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.RadCentralDesktop
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' As in the string overload, every name gives an error message and False outside
                ' the desktop clients.
                Select Case fetchName
                    ' /// insert fetches here

                    ' /// Raise not supported error
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#End Region

#Region "Generic Fetches"
    Public Function ListAsPalletIndicators() As List(Of PalletIndicator)
        ' Passes Nothing as the filter, so CreateCommand receives no FilterArguments, not even the
        ' default DeletedDate parameter; the ByDeletedDate and ByPalletIndicatorTypeId variants
        ' supply one.
        Return ListAsPalletIndicators(Nothing)
    End Function
    Private Function ListAsPalletIndicators(filterArgs As IFilterArguments) As List(Of PalletIndicator)
        ' Same row-to-object loop as PalletIndicators, but the result is returned as a List, and
        ' filterArgs may be Nothing here.
        Dim col As New List(Of PalletIndicator)
        Dim tmpDt As DataTable
        Dim tmpBr As PalletIndicator
        Dim sqlStart As String = "SELECT " & _
            " PalletIndicatorId, PalletIndicatorCode, PalletIndicatorDescription, PalletIndicatorTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
        " FROM [dbo].[PalletIndicator]"
        Dim sqlWhere As String = String.Empty
        ' /// Execute SQL and obtain DataTable
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlStart, sqlWhere)
            tmpDt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dr As DataRow In tmpDt.Rows

            tmpBr = New PalletIndicator(mSysArgs, mDbTransaction)
            tmpBr.OpenRecordByDataRow(dr)
            col.Add(tmpBr)
        Next

        Return col
    End Function

    Public Function PalletIndicatorsByPalletIndicatorTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PalletIndicator)
        Dim filterArgs As New FilterArguments
        ' DeletedDate(">=") keeps rows whose DeletedDate is on or after the given date. Passing
        ' Now leaves out rows deleted before now, which DeleteRecord also treats as already
        ' deleted. The type id is added as an equality condition.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorTypeId = value
        Return PalletIndicators(filterArgs)
    End Function
    Public Function ListAsDataTableByPalletIndicatorTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        ' Same two conditions as the queryable variant, returned as a DataTable through
        ' ListAsDataTable, so desktop clients go through DalvaVanProvider.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPalletIndicatorsByPalletIndicatorTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PalletIndicator)
        ' Same two conditions, returned as PalletIndicator objects.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorTypeId = value
        Return ListAsPalletIndicators(filterArgs)
    End Function
    Public Function FetchListForComboControlByPalletIndicatorTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        ' Same two conditions applied to the joined combo query.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function PalletIndicatorsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PalletIndicator)
        ' Only the deleted-date condition, so rows of any type are returned.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PalletIndicators(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPalletIndicatorsByDeletedDate(ByVal value As DateTime) As List(Of PalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPalletIndicators(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByPalletIndicatorTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' Returns a count instead of rows; type 4 with Now counts the type-4 indicators not
        ' deleted before now.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorTypeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        ' Counts the rows of any type that pass the DeletedDate(">=") condition.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region "New and Dispose"
    ''' <summary>
    ''' Create instance of object
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Each overload passes its arguments to the base constructor; the class's own defaults are set
    ''' in the NewCommon override below.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments,
        ByVal transaction As System.Data.Common.DbTransaction)
        ' Base setup runs first. ClassNameAsWords then supplies "Pallet Indicator" to error
        ' messages such as DeleteRecordOK's, and UsesDeletedDate is switched on for this class.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Return SQL select statement as used to open all records
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Same column list as FieldNames.OpenRecordSelect and the list queries, so adding a column
        ' means changing all of them as well as mDataTableInit and FieldNames.ToArray.
        Return "SELECT " & _
            " PalletIndicatorId, PalletIndicatorCode, PalletIndicatorDescription, PalletIndicatorTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
        " FROM [dbo].[PalletIndicator]"
    End Function

    ''' <summary>
    ''' Set up record data as a dictionary
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' The getter converts the current row into a dictionary through the base
            ' DataRowToRecordData.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' The setter builds a row first if none exists, copies the dictionary into it, and
            ' derives the state from the data: OldId from the id, mbIsNew when the id is 0, and
            ' RecordIsDeleted when DeletedDate differs from EmptyDateValue. An id of 12 gives
            ' OldId 12 and an UPDATE on the next save, while an id of 0 gives an INSERT; CInt
            ' throws if the id column is DBNull.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.PalletIndicatorId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Returns a data table object with the correct columns for this object
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Column order and types must match FieldNames.ToArray and the SELECT lists. The defaults
        ' of empty strings, 0 ids and EmptyDateValue mean the string and integer getters do not
        ' meet DBNull on a new row, while CreatedDateTime has no default and stays DBNull until
        ' set.
        Dim col As DataColumn

        ' /// Create blank data table
        mDataTable = New DataTable

        With mDataTable
            ' /// Define columns
            col = New DataColumn(FieldNames.PalletIndicatorId, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PalletIndicatorCode, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PalletIndicatorDescription, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PalletIndicatorTypeId, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

    Public Function GetPalletIndicatorsForLookup() As DataTable
        Dim strSQL As String
        Dim filterArgs As New FilterArguments

        strSQL =
            "SELECT PalletIndicatorType.PalletIndicatorTypeId, " &
            "PalletIndicator.PalletIndicatorId, " &
            "PalletIndicator.PalletIndicatorCode AS [Code], " &
            "PalletIndicator.PalletIndicatorDescription AS [Description], " &
            "PalletIndicatorType.PalletIndicatorTypeCode AS [Type] " &
            "FROM PalletIndicator " &
            "INNER JOIN PalletIndicatorType ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId"
        'Set filters specific to the business rule
        filterArgs.Id(">") = 0
        ' Lists indicators with their type code and id for lookups, limited to ids above 0 and
        ' ordered by code.
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, " ORDER BY PalletIndicatorCode")
            GetPalletIndicatorsForLookup = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
    End Function

    Public Function GetPalletIndicatorforReportByPalletNumber(palletNumber As String) As DataTable
        Dim strSQL As String
        Dim filterArgs As New FilterArguments

        strSQL =
            "SELECT 
                Pallet.PalletId, 
                Pallet.PalletNumber, 
                PalletIndicator.PalletIndicatorCode, 
                PalletIndicator.PalletIndicatorDescription
            FROM Pallet INNER JOIN
                PalletToPalletIndicator ON Pallet.PalletId = PalletToPalletIndicator.PalletId INNER JOIN
                PalletIndicator ON PalletToPalletIndicator.PalletIndicatorId = PalletIndicator.PalletIndicatorId INNER JOIN
                PalletIndicatorType ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId"
        'Set filters specific to the business rule
        filterArgs.Id(">") = 0
        ' Keeps only indicators whose type has AllowOnOrders true and whose pallet number matches
        ' exactly, through the chain of inner joins from Pallet to PalletIndicatorType.
        filterArgs.AddParameter("[dbo].[PalletIndicatorType]", "AllowOnOrders", DbType.Boolean, True, "=")
        filterArgs.AddParameter("[dbo].[Pallet]", "PalletNumber", DbType.String, palletNumber, "=")
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, "")
            GetPalletIndicatorforReportByPalletNumber = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
    End Function

    Public Function GetPalletIndicatorsForPackingSelect(Optional SelectedPalletIndicators As List(Of Object) = Nothing) As DataTable
        Dim strSQL As String
        Dim filterArgs As New FilterArguments
        Dim indicatorType As List(Of Integer) = Nothing

        strSQL =
            "SELECT " & _
            "PalletIndicator.PalletIndicatorId, " & _
            "PalletIndicator.PalletIndicatorCode AS [Code], " & _
            "PalletIndicator.PalletIndicatorDescription AS [Description], " & _
            "PalletIndicatorType.PalletIndicatorTypeCode AS [Type] " & _
            "FROM PalletIndicator INNER JOIN PalletIndicatorType " & _
            "ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId"
        'Set filters specific to the business rule
        filterArgs.Id(">") = 0
        ' Reading Me.PalletIndicatorType for its table name runs that property's getter, which may
        ' open the type record for the current PalletIndicatorTypeId and throws
        ' ApplicationException if the open fails. The condition keeps indicators whose type has
        ' Packing true.
        filterArgs.AddParameter(Me.PalletIndicatorType.TableName, "Packing", DbType.Boolean, True, "=")
        If Not indicatorType Is Nothing AndAlso indicatorType.Count > 0 Then
            filterArgs.AddParameter(TABLE_NAME, "PalletIndicatorTypeId", DbType.Int32, indicatorType, "=")
        End If
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, " ORDER BY PalletIndicatorCode")
            GetPalletIndicatorsForPackingSelect = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
    End Function

    Public Function GetPalletIndicatorsForProductSelect(Optional SelectedPalletIndicators As List(Of Object) = Nothing) As DataTable
        Dim strSQL As String
        Dim filterArgs As New FilterArguments
        Dim indicatorType As List(Of Integer) = Nothing

        strSQL =
            "SELECT " &
            "PalletIndicator.PalletIndicatorId, " &
            "PalletIndicator.PalletIndicatorCode AS [Code], " &
            "PalletIndicator.PalletIndicatorDescription AS [Description], " &
            "PalletIndicatorType.PalletIndicatorTypeCode AS [Type] " &
            "FROM PalletIndicator INNER JOIN PalletIndicatorType " &
            "ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId"
        'Set filters specific to the business rule
        filterArgs.Id(">") = 0
        ' Same as the packing list, but the type must have Receipt true; the same getter side
        ' effect applies when reading the table name.
        filterArgs.AddParameter(Me.PalletIndicatorType.TableName, "Receipt", DbType.Boolean, True, "=")
        If Not indicatorType Is Nothing AndAlso indicatorType.Count > 0 Then
            filterArgs.AddParameter(TABLE_NAME, "PalletIndicatorTypeId", DbType.Int32, indicatorType, "=")
        End If
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, " ORDER BY PalletIndicatorCode")
            GetPalletIndicatorsForProductSelect = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
    End Function

    ''' <summary>
    ''' Duplicate rule: the code and type id together must be unique among other rows.
    ''' Id("&lt;&gt;") excludes the record itself, and for a new record ID is 0, so any matching row
    ''' counts. Saving code "X" with type 2 fails when another row already has "X" with type 2,
    ''' while "X" with type 3 is allowed.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' /// Check for duplicates

        Dim filterArgs As New FilterArguments
        With filterArgs

            ' /// Filter By
            .ClearFilterParameters()
            .PalletIndicatorCode = Me.PalletIndicatorCode
            .PalletIndicatorTypeId = Me.PalletIndicatorTypeId
            .Id("<>") = Me.ID

            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.PalletIndicatorCode, "A record with this code and indicator type already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End With

        ' /// Check that time stamp is still current
        If Not Me.IsTimeStampCurrent() Then
            ' The timestamp result goes into the same list, so SaveRecord returns the concurrency
            ' message without running the UPDATE.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' No return type is declared, so the result comes back as Object from the base FetchList. The
    ''' conditions are DeletedDate later than now, the despatch id and, when onlySentFromMarketer is
    ''' set, SentFromMarketer true on the type table.
    ''' </summary>
    Public Function FetchListByDespatchId(despatchId As Integer, onlySentFromMarketer As Boolean)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">") = Now
            .AddParameter("DespatchId", despatchId)
            If onlySentFromMarketer Then .AddParameter("PalletIndicatorType", "SentFromMarketer", DbType.Boolean, True, "=")
        End With
        Dim sqlFields, sqlOrderBy, sqlWhere, sqlStart As String
        Select Case filterArgs.OptionalStringArgument
            ' /// assign SQL parameters 
            Case ""
                sqlFields = "" : sqlOrderBy = ""
                ' Joins pallets to their indicators through PalletToPalletIndicator and to the
                ' despatch through DespatchPallet; with inner joins throughout, pallets without
                ' any indicator are not listed.
                sqlStart = "SELECT Pallet.PalletNumber, PalletIndicator.PalletIndicatorCode, PalletIndicatorType.PalletIndicatorTypeCode, PalletIndicatorType.PalletIndicatorTypeDescription, PalletIndicatorType.SentFromMarketer FROM Pallet INNER JOIN " & _
                    "PalletToPalletIndicator ON Pallet.PalletId = PalletToPalletIndicator.PalletId INNER JOIN " & _
                    "PalletIndicator ON PalletToPalletIndicator.PalletIndicatorId = PalletIndicator.PalletIndicatorId INNER JOIN " & _
                    "DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId INNER JOIN " & _
                    "PalletIndicatorType ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId"
            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs,
            sqlStart, sqlWhere, sqlOrderBy, sqlFields)
    End Function

    Public Function FetchListBySohPallets(filterArgs As IFilterArguments, orderBySql As String) As DataTable
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim sqlFields, sqlStart, sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            ' /// assign SQL parameters 
            Case ""

                ' Stock-on-hand pallets are left-joined to their indicator data, with ISNULL
                ' giving '' and 0 where a pallet has none.
                sqlStart = "SELECT vw_StockOnHandWebApiData.PalletNumber, ISNULL(PalletIndicator.PalletIndicatorCode, '') AS PalletIndicatorCode, ISNULL(PalletIndicatorType.PalletIndicatorTypeCode, '') AS PalletIndicatorTypeCode, ISNULL(PalletIndicatorType.PalletIndicatorTypeDescription, '') AS PalletIndicatorTypeDescription, " & _
                    "ISNULL(PalletIndicatorType.SentFromMarketer, 0) AS SentFromMarketer " & _
                    "FROM vw_StockOnHandWebApiData INNER JOIN " & _
                    "Pallet ON vw_StockOnHandWebApiData.palletid = Pallet.PalletId LEFT OUTER JOIN " & _
                    "PalletIndicator " & _
                    "INNER JOIN PalletToPalletIndicator ON PalletIndicator.PalletIndicatorId = PalletToPalletIndicator.PalletIndicatorId " & _
                    "INNER JOIN PalletIndicatorType ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId ON Pallet.PalletId = PalletToPalletIndicator.PalletId"
                sqlFields = ""
            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' /// create search arguments
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        ' The added condition begins with AND, so it relies on the WHERE text from
        ' CreateWhereFromArrayList already holding a condition. Since SentFromMarketer = 1 is not
        ' true for NULL, pallets without an indicator are dropped despite the outer join.
        sqlWhere &= " AND (PalletIndicatorType.SentFromMarketer = 1)"

        ' /// Execute SQL and obtain DataTable
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs,
            sqlStart, sqlWhere, orderBySql, sqlFields)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

    End Function

    ''' <summary>
    ''' Opens by code and type together, the pair that ValidateRecordUsingDatabase keeps unique.
    ''' </summary>
    Public Function OpenRecordByPalletIndicatorCodePalletIndicatorTypeId(palletIndicatorCode As String, palletIndicatorTypeId As Integer) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PalletIndicatorCode = palletIndicatorCode
            .PalletIndicatorTypeId = palletIndicatorTypeId
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function
#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Each property stores one condition through SetFilter under a table and column, with the
    ''' optional operator used like an index, for example filterArgs.DeletedDate("&gt;=") = Now.
    ''' Getters read back the stored value with a default of 0, "" or Nothing, and the constructor
    ''' adds the default DeletedDate parameter to every new instance.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.new()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub
        ''' <summary>
        ''' Targets the PalletIndicatorType table rather than TABLE_NAME, so it only fits SQL that
        ''' joins that table.
        ''' </summary>
        Public Property AllowOnOrder(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)("[dbo].[PalletIndicatorType]", "AllowOnOrders", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter("[dbo].[PalletIndicatorType]", "AllowOnOrders", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The operator argument allows comparisons other than equality, such as Id("&gt;") = 0 in
        ''' the lookup queries or Id("&lt;&gt;") = Me.ID in the duplicate check.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletIndicatorId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletIndicatorId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletIndicatorCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletIndicatorCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletIndicatorCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PalletIndicatorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletIndicatorDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletIndicatorDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PalletIndicatorTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletIndicatorTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletIndicatorTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Stores a from/to pair on DeletedDate through the base SetDateRange.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Used by IsTimeStampCurrent with the in-memory row version, typed as DbType.Binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region "Field Names"
    ''' <summary>
    ''' The constants tie properties, SQL text, parameters and DataTable columns to the same column
    ''' names; Id and PalletIndicatorId hold the same value.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PalletIndicatorId"
        Public Const PalletIndicatorId As String = "PalletIndicatorId"
        Public Const PalletIndicatorCode As String = "PalletIndicatorCode"
        Public Const PalletIndicatorDescription As String = "PalletIndicatorDescription"
        Public Const PalletIndicatorTypeId As String = "PalletIndicatorTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT " & _
            " PalletIndicatorId, PalletIndicatorCode, PalletIndicatorDescription, PalletIndicatorTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
        " FROM [dbo].[PalletIndicator]"

        ''' <summary>
        ''' Declared with upper bound 6, so it holds seven names in indices 0 to 6, in the column
        ''' order of mDataTableInit. InitDataRow and GetFieldNames both use it, so a new column
        ''' needs a larger bound and a new slot.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim arr(6) As String
            arr(0) = FieldNames.PalletIndicatorId
            arr(1) = FieldNames.PalletIndicatorCode
            arr(2) = FieldNames.PalletIndicatorDescription
            arr(3) = FieldNames.PalletIndicatorTypeId
            arr(4) = FieldNames.DeletedDate
            arr(5) = FieldNames.CreatedDateTime
            arr(6) = FieldNames.ConcurTimeStamp
            Return arr
        End Function

    End Class
#End Region
End Class
