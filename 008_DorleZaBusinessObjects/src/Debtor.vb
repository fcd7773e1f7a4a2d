' Keeps one Debtor row in memory and moves it to and from [dbo].[Debtor], with typed properties
' over the row, field and database validation, optimistic concurrency, delete checks and several
' list and fetch queries. A save runs ValidateRecord and then ValidateRecordUsingDatabase, returns
' early when HasChanges is false, builds an INSERT or UPDATE through SaveRecordDbCommandCreate,
' reads back the identity and the new ConcurTimeStamp, audits, accepts the row changes and
' broadcasts. A local delete opens the record, asks DeleteRecordOK whether any Supplier still
' refers to it, runs DeleteChildren and then the delete command. AddNew, OpenRecord or RecordData
' must fill mDataRow before any property is read, and mbIsNew, OldId and ConcurTimeStamp together
' decide which command a save sends and which row it targets. The nested FilterArguments builds
' the column filters the queries use, and FieldNames holds the column names.
Imports System.Text
Imports System.Data.Common
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Z.BulkOperations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports DorleZa.Interfaces
Imports System.Runtime.Serialization

''' <summary>
''' Business object for one row of [dbo].[Debtor]. The record lives in mDataRow, and OldId holds
''' the key it was loaded or last saved with. WindowsDb and Remote clients pass every operation
''' to mSysArgs.DalvaVanProvider; all other client types run SQL here against mDb inside
''' mDbTransaction.
''' </summary>
<DataContract()>
Public Class Debtor
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This constant is used as the DataTable column name, the property's row key, the save
    ''' parameter name and the filter column, so it must stay equal to the DebtorDescription column
    ''' that the INSERT text and LIST_SQL spell out literally.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DebtorDescription" 'Used for table combos
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which then appears in the delete and open error
    ''' messages and as the subject of the DeleteRecordOK message.
    ''' </summary>
    Public Const ClassNameToText As String = "Debtor"

    ''' <summary>
    ''' Schema-qualified and bracketed so it can prefix column names in the combo SQL (for example
    ''' [dbo].[Debtor].DebtorId) and serve as the table half of every filter key and RadPropertyKey.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Debtor]"

    ''' <summary>
    ''' Cache behind the Entity property; it is created on first use and reopened whenever its ID no
    ''' longer equals EntityId.
    ''' </summary>
    Dim _entity As Entity

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added to the error list by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that
    ''' the stored timestamp no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


#Region "Base Functions and Properties"
#Region "GetFieldRecord"

    ''' <summary>
    ''' Returns the Debtor-specific filter type, so base-class code that builds filters generically
    ''' gets this table's column keys and the DeletedDate parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New Debtor.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name to its column for filter expressions; "ID" maps to DebtorId and the
    ''' others map to themselves. Any other member, such as the Entity navigation property, throws
    ''' NotSupportedException instead of producing a filter on an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "DebtorId"
            Case "DebtorCode"
                Return "DebtorCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DebtorAddress"
                Return "DebtorAddress"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "EntityId"
                Return "EntityId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


#End Region
#End Region
#Region "Common Functions and Property Overrides"

    ''' <summary>
    ''' Used only by ListAsDataTable when OptionalStringArgument is empty; the columns are aliased
    ''' with spaces so a bound grid shows readable headers, and the ORDER BY is kept in a separate
    ''' constant so a WHERE clause can be placed between the two.
    ''' </summary>
    Private Const LIST_SQL As String =
                "SELECT DebtorId, DebtorCode As [Debtor Code], DebtorDescription As [Debtor Description] " &
                        "FROM [dbo].[Debtor]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DebtorDescription"

#Region "Common Functions"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region
#Region "Properties"

    ''' <summary>
    ''' Returns UniqueDescription, so combo boxes and debug views show the debtor code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function


    ''' <summary>
    ''' Builds the text from the unique columns; with DebtorCode as the only unique column the
    ''' builder holds just that value, so a record with code "AB1" yields "AB1".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sbUnique As New StringBuilder
            If sbUnique.Length > 0 Then
                sbUnique.Append(", ")
            End If
            sbUnique.Append(DebtorCode)
            Return sbUnique.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "DebtorCode"
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name DebtorId, so bound controls carry the key,
    ''' while DisplayMember shows the description.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DebtorId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "DebtorId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region
#End Region
#Region "BaseRecordFunctions"

#Region "Public Properties"

    ''' <summary>
    ''' A DBNull key is reported as 0, the same value the column default gives a new row, which is
    ''' why OpenRecord and DeleteRecord treat 0 as "no record". Assigning Nothing or DBNull stores
    ''' DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("DebtorId")) Then
                Return 0
            Else
                Return mDataRow("DebtorId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("DebtorId") = DBNull.Value
            Else
                mDataRow("DebtorId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setter trims the value; VB's Trim turns Nothing into an empty string, so a null code is
    ''' stored as "" and ValidateRecord then reports it as missing. ValidateRecord checks only for
    ''' emptiness, so the 10-character limit is carried solely by the attribute.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, "DebtorCode"),
     StringLength(10), Required(ErrorMessage:="Code is required")>
    Public Property DebtorCode() As String
        Get
            Return mDataRow("DebtorCode")
        End Get
        Set(ByVal Value As String)
            mDataRow("DebtorCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on assignment like the code; the 50-character limit lives only in the attribute, and
    ''' ValidateRecord checks only that the value is not empty.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, "DebtorDescription"),
     StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property DebtorDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on assignment and required by ValidateRecord; no length attribute is declared for
    ''' the address.
    ''' </summary>
    <DisplayName("Address"), RadPropertyKey(TABLE_NAME, "DebtorAddress"),
     DataType(DataType.MultilineText), Required(ErrorMessage:="Address is required")>
    Public Property DebtorAddress() As String
        Get
            Return mDataRow("DebtorAddress")
        End Get
        Set(ByVal Value As String)
            mDataRow("DebtorAddress") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate doubles as the soft-delete marker. An unset DateTime (Nothing) is normalised to
    ''' EmptyDateValue, and RecordIsDeleted is recomputed on every assignment: setting the current
    ''' time marks the record deleted, and setting Nothing or EmptyDateValue reactivates it, which
    ''' is how ReActivateRecord works.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            If Value = Nothing Then
                Value = EmptyDateValue
            End If
            RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here; AddNew fills it with the local clock, but the INSERT column list omits it,
    ''' so the stored value is decided by the database. A DBNull column reads as Nothing, that is
    ''' Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency: it is loaded with the record, sent as an
    ''' InputOutput parameter on update so the WHERE clause can compare it, and replaced by the
    ''' value the save reads back. A new row holds DBNull, which the getter returns as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
     UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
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
    ''' A new row starts at -1 from the column default, which the Entity property treats as "no
    ''' entity yet"; ValidateRecord rejects only 0.
    ''' </summary>
    <DisplayName("Entity"), RadPropertyKey(TABLE_NAME, "EntityId"),
     Required(ErrorMessage:="Entity is required"), UIHint("DDLEntitys"), RadListFilter(True, 0)>
    Public Property EntityId As Integer
        Get
            Return mDataRow("EntityId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("EntityId") = Value
        End Set
    End Property

    ''' <summary>
    ''' The Entity is created once and then kept in step with EntityId. When the cached ID differs,
    ''' -1 resets it with AddNew, and any other value reopens it; for example, after EntityId
    ''' changes from 5 to 7 the next read opens entity 7. If the open fails, the cache is cleared
    ''' before the ApplicationException is thrown, so the next read tries again instead of returning
    ''' a stale object.
    ''' </summary>
    Public ReadOnly Property Entity As Entity
        Get
            If _entity Is Nothing Then
                _entity = New Entity(mSysArgs, mDbTransaction)
                _entity.AddNew()
            End If

            With _entity
                If CInt(.ID) <> EntityId Then
                    If EntityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(EntityId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            _entity = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _entity
        End Get
    End Property

#End Region
#Region "AddNew Functions"
    ' This overrides BaseBusinessClass AddNew functions because there is a AutoNumber 
    ' Primary Key Column that doesn't get a value until the record is Saved.
    ' The column must be precreated and given a default value, e.g. 0 or -1
    Public Overrides Sub AddNew()
        ' mbIsNew makes SaveRecordDbCommandCreate choose INSERT, and OldId 0 means no loaded key
        ' exists for the update WHERE clause or the timestamp check.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' A fresh row takes the column defaults from mDataTableInit (DebtorId 0, empty strings,
        ' EntityId -1, DeletedDate EmptyDateValue), so any previously loaded values are discarded;
        ' the cached _entity is left alone and resyncs through its ID comparison.
        mDataRow = CreateDataRow()
        ' Initialise CreatedDateTime to avoid NOT NULL error
        mDataRow("CreatedDateTime") = DateTime.Now
        ' DeletedDate is written directly rather than through the property, so RecordIsDeleted
        ' relies on the explicit False assignment above.
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Set values appropriately when a new record is created by Clone
        mbIsNew = True
        ' All other column values, including the code, are kept, so the next SaveRecord inserts a
        ' copy. The copied code will then fail the uniqueness check in ValidateRecordUsingDatabase
        ' unless it is changed first. The old ConcurTimeStamp is not sent because the insert
        ' declares that parameter as output only.
        OldId = 0
        mDataRow("DebtorId") = 0
    End Sub
#End Region
#Region "RecordExists"
    ''' <summary>
    ''' Delegates to the base class unchanged; the overload below calls it with an Id filter.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ' simple overload routine to take a value rather than an IFilterArguments argument
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull short-circuits to False without a query. Nothing is not DBNull, so it reaches the
        ' filter, where the Integer Id property stores it as 0.
        If IsDBNull(value) Then
            Return False
        Else
            ' The filter is cleared before the Id is set, so the lookup uses only the Id plus any
            ' parameter that ClearFilterParameters leaves in place.
            Dim filterArgs As New Debtor.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

#End Region
#Region "InitDataRow"
    'For use by Reporting
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Create an empty record so that the InitDataRow does not move values into the dataRow
        Dim newRowForInit As DataRow = New Debtor(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newRowForInit, Debtor.FieldNames.ToArray)
    End Sub
#End Region
#Region "GetIdByCode"

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the key type to Integer because DebtorId is an int identity column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region
#Region "GetFieldNames"
    Public Overrides Function GetFieldNames() As String()
        Return Debtor.FieldNames.ToArray
    End Function
#End Region
#Region "OpenRecord"
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so both 0 and Nothing return Abort without a query; a
        ' non-numeric value such as "x" makes CInt throw instead. For "12", CInt gives 12 and the
        ' record is opened through an Id = 12 filter.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Abort,
              "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New Debtor.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With

            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact code equality, which finds at most one row because
    ''' ValidateRecordUsingDatabase blocks saving a second record with a code that is already in
    ''' use.
    ''' </summary>
    Public Function OpenRecordByDebtorCode(debtorCode As String) As IMethodResult
        Dim filterArgs As New Debtor.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DebtorCode("=") = debtorCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region
#Region "RecordExists"
    ''' <summary>
    ''' Same exact-code filter as OpenRecordByDebtorCode, but it only tests existence and leaves
    ''' mDataRow untouched.
    ''' </summary>
    Public Function RecordExistsForDebtorCode(debtorCode As String) As Boolean
        Dim filterArgs As New Debtor.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DebtorCode("=") = debtorCode
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region
#Region "SaveRecord"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The socket action is chosen before any work because mbIsNew is reset to False after a
    ''' successful insert, and the audit and broadcast must still report an add rather than an edit.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim socketAction As zalbeRexAction
        If mbIsNew Then
            socketAction = zalbeRexAction.ClientTableAdd
        Else
            socketAction = zalbeRexAction.ClientTableEdit
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsDb,
                     ISystemArguments.ClientTypeIndex.Remote
                ' The provider path skips local validation and the mbIsNew and OldId bookkeeping;
                ' it reports only success or failure, with the provider's message in ErrorMessage.
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(socketAction, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return providerResult

            Case Else

                Dim errors As List(Of IValidateRecordResult)

                ' Cleared on every local save so a flag left by an earlier concurrency clash does
                ' not linger; only the zero-rows branch below sets it again.
                ReOpenRequired = False
                ' Field checks run first and the database checks append to the same list, so the
                ' caller sees every problem at once. Both run before HasChanges, so an unchanged
                ' but invalid record still returns errors.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                ' If there are errors, then exit
                If errors.Count > 0 Then
                    ' Returns the collected errors without touching the database, so mDataRow
                    ' keeps the caller's edits.
                    Return New MethodResult(errors)
                End If

                ' If there are no changes then silently abort the save
                If Not HasChanges Then
                    ' An unchanged record returns OK with no SQL, no audit and no broadcast, and
                    ' mbIsNew and OldId stay as they were.
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If

                Try
                    Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' If the dbCommand result is 0 then the record has been changed or deleted by another user and 
                    ' and didn't update (Concurrency clash)
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    'If this is an insert then get the record's key back from the insert
                    If mbIsNew Then
                        ' The identity arrives through the ReturnId output parameter filled by
                        ' SCOPE_IDENTITY in the insert batch, and it must be stored before OldId =
                        ' ID below so later updates target the new key.
                        mDataRow("DebtorId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Stores the timestamp the batch read back, so the next update from this
                        ' object passes the concurrency check without reopening.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                    End If
                    ' The audit runs before AcceptChanges, while the DataRow still holds its
                    ' original and proposed versions.
                    SaveRecordAudit(socketAction)
                    ' DataRow.AcceptChanges makes the current values the original ones and sets
                    ' the row state to Unchanged.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(socketAction, ID)
                    End If
                    ' From here on the update WHERE clause and IsTimeStampCurrent use the saved
                    ' key, and the next save is an UPDATE.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    ' Exceptions from command creation, execution, audit or broadcast come back as
                    ' a failed result rather than being thrown.
                    result = New MethodResult("Error Saving Debtor", ex)
                End Try

                Return result
        End Select
    End Function


#End Region
#Region "SaveCheckedListData"

    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String, parentId As Object,
                                                  checkedValues() As Object, unCheckedValues() As Object,
                                                  optionalArgument As Object) As IMethodResult
        ' For WindowsDb and Remote clients the provider does the whole job; locally each checked
        ' id is added when missing and each unchecked id is deleted when present.
        Dim parentIntegerID As Integer = CInt(parentId)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsDb,
                     ISystemArguments.ClientTypeIndex.Remote
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                                parentObjectTypeName, parentId,
                                                                checkedValues, unCheckedValues,
                                                                optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return providerResult

            Case Else

                Dim childId As Integer
                Dim filterArgs As New Debtor.FilterArguments
                With filterArgs

                    ' A null checkedValues or unCheckedValues array throws here, while empty
                    ' arrays skip their loop and the method returns OK. The first non-OK result is
                    ' returned at once, and saves or deletes already made in earlier iterations
                    ' are not undone by this method.
                    For cnt As Integer = 0 To checkedValues.Length - 1
                        ' The Object element is converted implicitly to Integer, so a non-numeric
                        ' element throws.
                        childId = checkedValues(cnt)
                        .ClearFilterParameters()
                        .Id("=") = childId
                        If Not RecordExists(filterArgs) Then
                            ' The record doesn't already exist so add new record 
                            AddNew()
                            ' Save New Record - Do not broadcast event
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    Next
                    For cnt As Integer = 0 To unCheckedValues.Length - 1
                        childId = unCheckedValues(cnt)
                        .ClearFilterParameters()
                        .Id("=") = childId
                        If RecordExists(filterArgs) Then
                            ' The record already exists so delete the record
                            EnforceDelete = True
                            ' Passes broadcast False and ignoreWarnings True, so only hard errors
                            ' stop the delete.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        End Select
    End Function
#End Region
#End Region
#Region "Specific Table Code"
#Region "Access Methods"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region
#Region "SaveRecord Functions"

    ''' <summary>
    ''' The insert or update choice follows mbIsNew, while bIsInsert only sets the timestamp
    ''' parameter direction; SaveRecord passes mbIsNew for both, and the two must agree or the
    ''' parameters will not match the SQL.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myCommand As DbCommand
        If mbIsNew Then
            myCommand = CreateInsertDbCommand(myDb)
        Else
            myCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
        Return myCommand
    End Function

    ''' <summary>
    ''' DebtorId, CreatedDateTime and ConcurTimeStamp are left out because the database fills them.
    ''' The SELECT in the same batch copies the new identity and timestamp into output parameters,
    ''' and SCOPE_IDENTITY limits it to the identity created in this scope.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[Debtor](")
        sql.Append("DebtorCode")
        sql.Append(", DebtorDescription")
        sql.Append(", DebtorAddress")
        sql.Append(", DeletedDate")
        sql.Append(", EntityId")
        sql.Append(") VALUES(")
        sql.Append(" @DebtorCode")
        sql.Append(", @DebtorDescription")
        sql.Append(", @DebtorAddress")
        sql.Append(", @DeletedDate")
        sql.Append(", @EntityId")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Debtor] WHERE DebtorId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[Debtor] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE DebtorId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Debtor] WHERE DebtorId=@WhereId")

        Dim myCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' @WhereId is the only parameter added here; the column and timestamp parameters are added
        ' later by SaveRecordDbCommandCreateAddParameters.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
        Return myCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must equal the @ placeholders, which is why the description parameter
        ' uses DISPLAY_FIELDNAME; it has to resolve to DebtorDescription to match the INSERT text.
        myDb.AddInParameter(myDbCommand, "DebtorCode", DbType.String, DebtorCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DebtorDescription)
        myDb.AddInParameter(myDbCommand, "DebtorAddress", DbType.String, DebtorAddress)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "EntityId", DbType.Int32, EntityId)
        ' The command is cast to SqlCommand to add a sized binary parameter (size 14), so this
        ' throws InvalidCastException for any non-SQL Server command. On insert the parameter is
        ' output only; on update it carries the loaded timestamp in for the WHERE match and
        ' receives the new one.
        Dim tStampParam As SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            tStampParam.Direction = ParameterDirection.Output
        Else
            tStampParam.Direction = ParameterDirection.InputOutput
            tStampParam.Value = ConcurTimeStamp
        End If
        ' Filled by both batches: with SCOPE_IDENTITY on insert and with @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region
#Region "Validation Code"

    ''' <summary>
    ''' Checks only for empty values and EntityId 0. A record fresh from AddNew yields three errors:
    ''' code, description and address. Its EntityId of -1 is not 0, so no Entity error is added.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(DebtorCode) Then
            errors.Add(New ValidateRecordResult("DebtorCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(DebtorDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        If String.IsNullOrEmpty(DebtorAddress) Then
            errors.Add(New ValidateRecordResult("DebtorAddress", "Address must be specified."))
        End If

        If EntityId = 0 Then
            errors.Add(New ValidateRecordResult("EntityId", "Entity must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Counts other rows with the same code; ID <> current ID excludes the record itself. For a
        ' new record ID is 0, so every row with that code counts. Editing record 12 to code "ABC"
        ' while record 30 already uses "ABC" gives a count of 1 and an error.
        Dim filterArgs As New Debtor.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DebtorCode("=") = DebtorCode
            .Id("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("DebtorCode",
                               "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The concurrency check runs before the save so a stale record is reported as a validation
        ' error; the UPDATE WHERE clause still catches a change made between this check and the
        ' write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp",
                                                ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            ' Assume there is no timestamp, so dont worry about the concurecy check
            Return True
        End If
        ' Matches the loaded key (OldId, not the possibly edited ID) together with the timestamp
        ' held in the row; the base overload decides from that filter whether the row is still
        ' current.
        Dim filterArgs As New Debtor.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region
#Region "Delete Functions"
    ' As it stands deletions are of two types
    ' Warnings and Enforced.
    ' A Warning has to be ignored to be committed, using IgnoreWarnigs = TRUE
    ' An Enforced deletion is carried out once the Warnings have been acknowledged.
    '
    ' DeletedDate property actually keeps a record of being deleted when set to a date other than EmptyDate.
    ' EnforceDelete property indicates that a real Delete is about to take place, once all warnings have been sorted.
    '
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) matches only a boxed Integer 0; a Long 0 or the string "0" passes this
        ' test, and Nothing throws NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Abort,
                                                          "Unable to delete " & ClassNameAsWords & " & record where DebtorId has not been specified.")
        End If


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsDb,
                     ISystemArguments.ClientTypeIndex.Remote
                Dim providerResult As IMethodResult = New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings and makes the delete
                ' decision itself; this branch only maps its Boolean result and broadcasts on
                ' success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction.ClientTableDelete, value)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return providerResult

            Case Else
                'DeleteRecord Code
                Dim result As IMethodResult
                Try
                    ' Loads the record into this object, overwriting whatever mDataRow held
                    ' before; a missing id returns the open failure.
                    result = OpenRecord(value)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If

                    ' Treats the record as already deleted, and returns OK without changing
                    ' anything, when its stored DeletedDate is earlier than the server's current
                    ' date and EnforceDelete is off. VB's And evaluates both sides, so
                    ' GetServerDate is called even when EnforceDelete is True.
                    If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' Record has already been deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If

                    ' Check Client Code to see if there are any warnings which prevent this record being deleted
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If

                    ' Remove any child records first
                    ' Any warning of the children will prevent this parent from being deleted.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If


                    Dim filterArgs As New Debtor.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' The row count is not checked, so a delete that affects no rows still
                    ' continues to the audit and returns OK.
                    Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                    End Using
                    ' Set locally after the command runs, whatever the command actually changed.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(zalbeRexAction.ClientTableDelete, value)
                    End If

                    result = New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException Then
                        ' SqlException number 547 is routed to CoreApplication's foreign-key
                        ' message builder; every other exception is reported with its own message.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    result = New MethodResult("Error Deleting 'Debtor' Record: " & ex.Message, ex)
                End Try


                Return result

        End Select
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Abort, so on the local path any appended error returns a non-OK
        ' status without further changes.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Abort)
        Dim string1 As String
        Dim retval As Integer
        Dim relatedObject As Supplier

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsDb,
                     ISystemArguments.ClientTypeIndex.Remote
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return result

            Case Else

                string1 = ClassNameAsWords
                relatedObject = New Supplier(mSysArgs, mDbTransaction)
                ' Counts Supplier records that refer to this debtor, passing the local clock as
                ' the date argument. With 3 such suppliers the error reads "... is currently
                ' assigned to 3 ... record(s), cannot delete".
                retval = relatedObject.RecordCountByDebtorId(CInt(value), Date.Now)
                If retval > 0 Then
                    result.ErrorMessage &= string1 _
                           & " is currently assigned to " & retval & " " & relatedObject.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If
                ' Errors are returned before ignoreWarnings is considered, so ignoring warnings
                ' never overrides a blocking reference.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If
                If ignoreWarnings Then
                    ' With ignoreWarnings set, a fresh OK result is returned and any warning text
                    ' collected on result is dropped.
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If
                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.OK
                Return result

        End Select
    End Function
    ' Delete More than one record passing ID's as arguments
    ' Delete individual records by ID passed for immediate affect and broadcasting.
    Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                           broadCastEvents As Boolean,
                                           ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        ' The worker Debtor is built with mSysArgs only, not mDbTransaction, so these deletes do
        ' not run through this object's transaction.
        Return DeleteRecordsByIds(New Debtor(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ' Delete every record in the table
    Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh filter carries only what the FilterArguments constructor adds, so which rows are
        ' deleted depends on that default DeletedDate parameter. Broadcasting is off and warnings
        ' are not ignored.
        Dim filterArgs As New Debtor.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No child tables are handled here, so the result is always OK.
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Debtor", ex)
        End Try
    End Function

    ' Used by DeleteRecordBy? functions
    Private Function GetDeleteFilterArguments() As Debtor.FilterArguments
        Dim filterArgs As New Debtor.FilterArguments
        ' ClearFilterParameters is called only for an enforced delete; otherwise the default
        ' DeletedDate parameter added by the constructor stays in the filter.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsByEntityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Combines the delete-mode filter from GetDeleteFilterArguments with an EntityId equality,
        ' so the EnforceDelete setting decides whether the default DeletedDate parameter also
        ' applies.
        Dim filterArgs As Debtor.FilterArguments = GetDeleteFilterArguments()
        filterArgs.EntityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region
#Region "ReActivateRecord Functions"
    'General UndoDelete code - Does not check parent, does not reactivate child records.
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        ' A separate instance does the reopen and save so this object's own row is not
        ' overwritten; it shares the same system arguments and transaction.
        Dim obj As New Debtor(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' For example, a record deleted at 10:30:20 passes 10:29:20 to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1) ' In case deleted and created in the same minute
        ' The DeletedDate setter clears RecordIsDeleted when it receives EmptyDateValue, and the
        ' save writes the cleared date through the normal update path with its concurrency check.
        obj.DeletedDate = Constants.EmptyDateValue
        result = obj.SaveRecord()
        ' Failures are thrown as ApplicationException rather than returned, unlike most methods
        ' here.
        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Debtor has no child tables to reactivate, so this does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)


    End Sub

#End Region
#Region "Fetch Functions"
    Public Function Debtors() As IQueryable(Of Debtor)
        ' A new FilterArguments carries the constructor's default DeletedDate parameter into the
        ' query.
        Return Debtors(New Debtor.FilterArguments)
    End Function
    Private Function Debtors(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of Debtor)
        Dim objs As New List(Of Debtor)
        Dim table As DataTable
        Dim obj As Debtor

        ' There is no client-type branch, so this always runs SQL against mDb. The ORDER BY is
        ' empty, so row order is whatever the database returns.
        Dim sqlSelect As String =
                "SELECT  DebtorId, DebtorCode, DebtorDescription, DebtorAddress, " &
                        "DeletedDate, CreatedDateTime, ConcurTimeStamp, EntityId FROM [dbo].[Debtor]"
        Dim sqlOrderBy As String = String.Empty

        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each row As DataRow In table.Rows
            ' Each row gets its own Debtor sharing this object's system arguments and transaction,
            ' filled through OpenRecordByDataRow.
            obj = New Debtor(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)

            objs.Add(obj)
        Next

        ' The list is materialised before AsQueryable, so later LINQ operators run in memory
        ' rather than being turned into SQL.
        Return objs.ToArray.AsQueryable

    End Function

#Region "ListAsDataTable Functions"
    ' Simpler Fetches, used for combo controls etc.
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New Debtor.FilterArguments)
    End Function
#End Region

    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlSelectOrderBy As String
        Dim groupBy As String


        ' Only the local branch builds SQL; the provider receives the caller's filter unchanged.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsDb,
                     ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' VB string comparison treats Nothing as equal to "", so a null
                ' OptionalStringArgument also selects the default list; any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlSelectOrderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter's parameters and is passed to CreateCommand
                ' between the SELECT and the ORDER BY.
                Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Dim table As DataTable
                Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction,
                                                             filterArgs, sqlSelect, sqlWhere, sqlSelectOrderBy,
                                                             groupBy)
                    table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
                End Using
                Return table

        End Select
    End Function

    ' Return id (primary key) and whatever text description you want displayed which represents the record uniquely
    ' This function is used by the DDL edit control.

    Public Overrides Function FetchListForComboControl() As DataTable
        ' A new FilterArguments carries the constructor's default DeletedDate parameter into the
        ' combo query.
        Return FetchListForComboControl(New Debtor.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlSelectOrderBy As String
        Dim groupBy As String


        ' Only the empty or null argument is supported; the final query returns ID, Code and
        ' Description ordered by code ascending, with column names prefixed by TABLE_NAME. Unlike
        ' ListAsDataTable there is no client-type branch before the SQL is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                sqlSelectOrderBy = ""
                sqlSelect = "SELECT  " & TABLE_NAME & ".DebtorId As [ID], " & TABLE_NAME & ".DebtorCode AS [Code] FROM " & TABLE_NAME
                sqlSelectOrderBy = " ORDER BY " & TABLE_NAME & ".DebtorCode ASC"


                sqlSelect = "SELECT  " & TABLE_NAME & ".DebtorId As [ID], " & TABLE_NAME & ".DebtorCode AS [Code], " & TABLE_NAME & ".DebtorDescription AS [Description] FROM " & TABLE_NAME
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlSelectOrderBy, groupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Maps the logical DebtorCode name through GetMappedFieldNames before checking, so the
        ' test works on a DataTable whose columns may be aliased; the check is in memory only,
        ' against the rows already in datTable.
        Dim uniqueColumnNames() As String = {"DebtorCode"}
        uniqueColumnNames = GetMappedFieldNames(uniqueColumnNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueColumnNames)
    End Function

#Region "FetchList Functions"
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' Passes an empty ORDER BY, so rows come back in database order.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        ' A null filter is replaced with a default one, which adds the constructor's DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New Debtor.FilterArguments
        Dim sqlSelect As String
        Dim sqlWhere As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                ' The INNER JOIN drops any debtor whose EntityId has no matching Entity row, so
                ' this list can be shorter than ListAsDataTable for the same filter; the columns
                ' are aliased with spaces for display.
                sqlSelect = "SELECT [dbo].[Debtor].DebtorId AS [ID], [dbo].[Debtor].DebtorCode AS [Code], [dbo].[Debtor].DebtorDescription AS [Description], [dbo].[Debtor].DebtorAddress AS [Address], [dbo].[Debtor].DeletedDate AS [Deleted Date], " &
                "[dbo].[Debtor].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Entity].EntityId, [dbo].[Entity].EntityName AS [Entity] FROM [dbo].[Debtor]  " &
                "INNER JOIN dbo.[Entity] ON [dbo].[Debtor].[EntityId] = dbo.[Entity].[EntityId]"
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, groupBy)
    End Function

#End Region

#Region "FetchDataSet Functions"

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsDb,
                     ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' No fetch names are defined for the local path, so any name throws
                ' SystemException that includes the type name.
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select
    End Function
#End Region

#Region "PerformGenericOperation Functions"

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsDb,
                     ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' No method names are handled locally; the result is always False with errmsg
                ' naming the method and type.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsDb,
                     ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                ' As with the string overload, every local fetch name is rejected with False and a
                ' message.
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function

#End Region

#End Region
#End Region
#Region "DB Object based on fetch data"

    Public Function ListAsDebtors() As List(Of Debtor)
        ' Passes Nothing instead of a new FilterArguments, so, unlike Debtors(), no default
        ' DeletedDate parameter from this class's filter constructor is added.
        Return ListAsDebtors(Nothing)
    End Function

    Private Function ListAsDebtors(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of Debtor)
        Dim objs As New List(Of Debtor)
        Dim table As DataTable
        Dim obj As Debtor

        ' Selects the same eight columns, in the same order, as FieldNames.OpenRecordSelect, so
        ' each row can be handed straight to OpenRecordByDataRow; like Debtors, it has no
        ' client-type branch.
        Dim sqlSelect As String =
                "SELECT  DebtorId, DebtorCode, DebtorDescription, DebtorAddress, " &
                        "DeletedDate, CreatedDateTime, ConcurTimeStamp, EntityId FROM [dbo].[Debtor]"
        Dim sqlOrderBy As String = String.Empty

        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each row As DataRow In table.Rows
            obj = New Debtor(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)

            objs.Add(obj)
        Next

        Return objs

    End Function


#Region "ByDeletedDate"

    Public Function DebtorsByDeletedDate(ByVal value As DateTime) As IQueryable(Of Debtor)
        Dim filterArgs As New Debtor.FilterArguments
        ' The ">=" operator is stored with the value, so this returns debtors whose DeletedDate is
        ' on or after value, together with any parameters the constructor added.
        filterArgs.DeletedDate(">=") = value
        Return Debtors(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New Debtor.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDebtorsByDeletedDate(ByVal value As DateTime) As List(Of Debtor)
        Dim filterArgs As New Debtor.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDebtors(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New Debtor.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
    Public Function DebtorsByEntityId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of Debtor)
        Dim filterArgs As New Debtor.FilterArguments
        ' Every "ByEntityId" variant pairs an EntityId equality with DeletedDate >= deletedDate,
        ' so the caller chooses the deletion cut-off explicitly.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return Debtors(filterArgs)
    End Function

    Public Function ListAsDataTableByEntityId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New Debtor.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDebtorsByEntityId(ByVal value As Integer, deletedDate As DateTime) As List(Of Debtor)
        Dim filterArgs As New Debtor.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return ListAsDebtors(filterArgs)
    End Function

    Public Function FetchListForComboControlByEntityId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New Debtor.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#Region "RecordCount Functions"
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New Debtor.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Uses the same ">=" DeletedDate filter as the fetch variants, so counts and lists agree
        ' for the same value.
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByEntityId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New Debtor.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region
#End Region
#Region "FilterArguments Class"

    ''' <summary>
    ''' Each property stores a value and operator under the table and column key through SetFilter.
    ''' The getters ignore arithOperator and return the stored value or a default (0, "" or
    ''' Nothing), so reading Id("&lt;&gt;") after setting Id("=") returns the same value.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()

            ' Add an DeletedDate filter parameter if the Table has a DeletedDate column
            ' If a Table doesnt, then change BaseFilterArguments to BaseFilterArgumentsWithoutDeletedDate,
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Id reads as 0, the same value ID returns for an unsaved record.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DebtorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DebtorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DebtorCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DebtorCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DebtorCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DebtorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DebtorAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DebtorAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DebtorAddress", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from and to range on the column in one call, instead of two single-operator
            ' filters.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Filters on binary equality; IsTimeStampCurrent pairs it with the Id to see
                ' whether the stored row version still matches.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset EntityId filter reads as 0, which is also the value that ValidateRecord
                ' rejects.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EntityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class
#End Region
#Region "Constructor & New"
    Public Sub New()
        ' Every constructor passes straight to the base class, which calls NewCommon below for the
        ' shared setup.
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
        ' UsesDeletedDate marks this table as having a DeletedDate column for base-class code, and
        ' ClassNameAsWords supplies the display name used in messages.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "FieldNames Class"

    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the same column list that Debtors and ListAsDebtors use, so rows opened by any
        ' of these paths have identical columns.
        Return FieldNames.OpenRecordSelect
    End Function

    Public Class FieldNames
        ''' <summary>
        ''' Id and DebtorId both name the key column, so code written against either constant
        ''' reaches the same field.
        ''' </summary>
        Public Const Id As String = "DebtorId"
        Public Const DebtorId As String = "DebtorId"
        Public Const DebtorCode As String = "DebtorCode"
        Public Const DebtorDescription As String = "DebtorDescription"
        Public Const DebtorAddress As String = "DebtorAddress"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const EntityId As String = "EntityId"

        Public Const OpenRecordSelect As String = "SELECT  DebtorId, DebtorCode, DebtorDescription, DebtorAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp, EntityId FROM [dbo].[Debtor]"
        ''' <summary>
        ''' Mixes literals and constants, but the values and their order match the columns created
        ''' in mDataTableInit, which InitDataRow and GetFieldNames rely on.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"DebtorId",
         DebtorCode,
         "DebtorDescription",
         DebtorAddress,
         DeletedDate,
         CreatedDateTime,
         ConcurTimeStamp,
         EntityId}
        End Function

    End Class
#End Region
#Region "Data Access Functions"

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' The getter converts the whole row to a dictionary through Data.DataRowToRecordData.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so RecordData can be assigned before AddNew
            ' or OpenRecord.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(Value, mDataRow)
            ' The key, the new-record flag and the deleted flag are derived from the copied
            ' values. A dictionary with DebtorId 0 gives mbIsNew True and OldId 0, so the next
            ' save inserts; DebtorId 12 gives an update that targets 12. A DBNull DebtorId makes
            ' CInt throw.
            OldId = ID
            mbIsNew = (CInt(mDataRow("DebtorId")) = 0)
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' The defaults below are the sentinels the rest of the class tests: DebtorId 0 means unsaved,
    ''' EntityId -1 means no entity, and DeletedDate EmptyDateValue means not deleted.
    ''' CreatedDateTime has no default, so AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Set up table structures for client use, etc

        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("DebtorId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("DebtorCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DebtorAddress", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' Setting DefaultValue to Nothing stores DBNull, so ConcurTimeStamp reads as Nothing
            ' on a new row and the insert parameter is declared output only.
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn("EntityId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
        End With
    End Sub
#End Region
End Class
