Imports Torvovia
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.Reflection
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports System.Data.Common

''' <summary>
''' Business object for one PackagingMaterialSet row; because it implements
''' IFileImportObjectValidator, file import code can also resolve a set by its code through
''' ValidateRecordForImport and then read the found row's ID.
''' </summary>
<DataContract()>
Public Class PackagingMaterialSet
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator

    ''' <summary>
    ''' DisplayMember returns this column name, but ToString and UniqueDescription show the code,
    ''' not the description.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialSetDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which DeleteRecordOK and DeleteRecord place at
    ''' the start of their user messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Packaging Material Set"
    ''' <summary>
    ''' Includes the schema and brackets, and is concatenated straight into the UPDATE and list
    ''' SELECT text; it is also the table key under which every FilterArguments condition is stored.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialSet]"

    Public SkipDbUniquesness As Boolean

    'Custom Validation Constants

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    'SQL Statement Constants

    Private Const LIST_SQL As String = "SELECT PackagingMaterialSetId, PackagingMaterialSetCode As [Packaging Material Set Code], PackagingMaterialSetDescription As [Packaging Material Set Description] FROM [dbo].[PackagingMaterialSet]"
    ''' <summary>
    ''' Starts with a space so ListAsDataTable can pass it after the WHERE clause without adding its
    ''' own separator.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingMaterialSetDescription"

    ''' <summary>
    ''' Gives base class code this table's own FilterArguments, so any filter it builds carries the
    ''' default deleted-date parameter and this table's column names.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    '''     This routine serves as a translation between Property Names and the underlying Database Column Name
    '''     to support enhanced filtering using properties
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Filters are written against property names, so each filterable property needs a Case
        ' here; a property such as PackagingMaterialSetMaterials falls to Case Else and throws
        ' NotSupportedException.
        Select Case m.Name
            ' The ID property is the only one whose name differs from its column, so it maps to
            ' PackagingMaterialSetId.
            Case "ID" : Return "PackagingMaterialSetId"
            Case "PackagingMaterialSetCode" : Return "PackagingMaterialSetCode"
            Case "PackagingMaterialSetDescription" : Return "PackagingMaterialSetDescription"

            Case "DeletedDate" : Return "DeletedDate"

            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Doubles as both the Hint to be displayed when the user types into a UiComboBox as well as the display column in Dropdowns
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' Uses the same text as UniqueDescription, so a set with code "BOX-A" shows as "BOX-A" in
        ' combo hints and dropdowns.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built from the code column alone: a record with code "PAL-2" and description "Pallet wrap"
    ''' yields "PAL-2".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As New StringBuilder
            If description.Length > 0 Then description.Append(", ")
            description.Append(PackagingMaterialSetCode)
            Return description.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the code column as the member to search on, the same column that
    ''' OpenRecordByPackagingMaterialSetCode and RecordExistsForPackagingMaterialSetCode filter on.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "PackagingMaterialSetCode"
        End Get
    End Property

    ''' <summary>
    ''' The identity column is both the primary key here and the ValueMember below, so list controls
    ''' bind their value to the same id that OpenRecord accepts.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PackagingMaterialSetId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackagingMaterialSetId"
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

    ''' <summary>
    ''' Each business object must have a primary key not null value or one which never changes once a record is saved
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)>
    Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
        Get
            ' A DBNull id reads as 0, so callers that use CInt(ID), such as the duplicate check
            ' and the child list properties, treat an unsaved row as id 0; the setter stores
            ' Nothing or DBNull as DBNull.
            If IsDBNull(mDataRow(FieldNames.PackagingMaterialSetId)) Then Return 0 Else Return mDataRow(FieldNames.PackagingMaterialSetId)
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PackagingMaterialSetId) = System.DBNull.Value
            Else
                mDataRow(FieldNames.PackagingMaterialSetId) = value
            End If
        End Set
    End Property


    ''' <summary>
    '''     A Short Code for the Packaging Material Set
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialSetCode)>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property PackagingMaterialSetCode() As String
        Get
            ' The column default is "", so a freshly created row returns an empty string here
            ' rather than DBNull.
            Return mDataRow(FieldNames.PackagingMaterialSetCode)
        End Get
        Set(ByVal Value As String)
            ' Visual Basic Trim turns Nothing into "" and strips outer spaces, so "  AB " is
            ' stored as "AB" and a Nothing value is later reported by ValidateRecord as missing.
            mDataRow(FieldNames.PackagingMaterialSetCode) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    '''     The Description for the Packaging Material Set
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialSetDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property PackagingMaterialSetDescription() As String
        Get
            ' Like the code, a new row reads "" here until a value is assigned.
            Return mDataRow(FieldNames.PackagingMaterialSetDescription)
        End Get
        Set(ByVal Value As String)
            ' Trimmed on assignment, so a description of only spaces is stored as "" and fails
            ' ValidateRecord.
            mDataRow(FieldNames.PackagingMaterialSetDescription) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' No DBNull check here; the column default of EmptyDateValue keeps new rows from
            ' holding DBNull.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            '  we could be comparing Date.MinValue So we need a valid date approach here
            ' Handle DateTime Gracefully and select DateTime.MinValue if necessary
            If Value = Nothing Then Value = EmptyDateValue
            ' RecordIsDeleted follows the stored date: any value other than EmptyDateValue marks
            ' the record deleted, and assigning EmptyDateValue, as ReActivateRecord does, clears
            ' the flag.
            RecordIsDeleted = Value <> EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CDate(Nothing) is Date.MinValue, so a row that has never had a created date reports
            ' that instead of failing; only AddNew fills this column locally, and the INSERT does
            ' not send it.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return CDate(Nothing) Else Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new row has no timestamp and reads Nothing; the INSERT then receives one through
            ' an output parameter, and the UPDATE sends the loaded value back for comparison.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing Else Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal Value() As Byte)
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
    ''' <summary>
    ''' Not cached: each read creates a child object and runs a new query with this record's id and
    ''' CreatedDateTime, so code that reads it twice queries twice.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialSetMaterials As List(Of PackagingMaterialSetMaterial)
        Get
            Dim item As PackagingMaterialSetMaterial = New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)

            Return item.ListAsPackagingMaterialSetMaterialsByPackagingMaterialSetId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Also queried on every read; DeleteChildren reads it twice when references exist, once for
    ''' the count check and once for the message.
    ''' </summary>
    Public ReadOnly Property ProductToPalletTypes As List(Of ProductToPalletType)
        Get
            Dim item As ProductToPalletType = New ProductToPalletType(mSysArgs, mDbTransaction)

            Return item.ListAsProductToPalletTypesByPackagingMaterialSetId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Prepares a blank unsaved row; SaveRecord then takes the INSERT branch because mbIsNew is
    ''' True, and the duplicate check compares against id 0, so any existing row with the same code
    ''' counts as a clash.
    ''' </summary>
    Public Overrides Sub AddNew()
        ' Just in case we disorientated this class before!
        mbIsNew = True

        ' This line is required to prevent an ER.  Most probably when OpenRecord fails to open the record
        ' ie does not exist.  In which case the value is never set and its default value is whatever was orignally used for the field (0 in case of ID)
        OldId = 0

        ' Defines that this record is not deleted
        RecordIsDeleted = False

        ' Create a New DataRow all ready for filling in with an actual record
        mDataRow = CreateDataRow()

        ' As a default set the created date time to now
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        ' As a default set a record to not deleted
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub
    ''' <summary>
    ''' Keeps every column value of the current row but makes it a new, unsaved record with id 0, so
    ''' the next SaveRecord inserts a copy; unless the code is changed first,
    ''' ValidateRecordUsingDatabase will find the source row and report a duplicate code.
    ''' </summary>
    Public Overrides Sub Clone()
        ' Just in case we disoriented this class before!
        mbIsNew = True

        OldId = 0
        ' Also zeroing the row's id makes ID read 0 and makes the duplicate check exclude only id
        ' 0.
        mDataRow(FieldNames.PackagingMaterialSetId) = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Looks a record up by id; Nothing is not DBNull and becomes 0 when assigned to the Integer Id
    ''' filter, so it searches for id 0 instead of returning False at once.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' If we pass a null value for ID we cannot possibly find it regards if AddNew has been called and we are about to save it as a new record
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Called before the id condition is added, so only the conditions set below are meant
            ' to apply.
            .ClearFilterParameters()

            .Id = value
        End With

        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Initalises the given Datarow object with the default values from this table
    ''' </summary>
    ''' <param name="dataRow">The DataRow object to initialise.</param>
    ''' <remarks>
    ''' dataRow argument is always set to Nothing before calling.
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance provides a row with this table's column defaults (0, "",
        ' EmptyDateValue, no created date, no timestamp), which the base overload uses with the
        ' column list to fill the caller's row.
        Dim tempPackagingMaterialSet As DataRow = New PackagingMaterialSet(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, tempPackagingMaterialSet, PackagingMaterialSet.FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(value As String) As Integer
        ' Fixes the base lookup's id type to Integer for this table.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        ' Six columns in table order; FieldNames.Id is not listed because it repeats
        ' PackagingMaterialSetId.
        Return FieldNames.ToArray
    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An id of 0 never reaches the database and gives a DataValidationError; CInt(Nothing) is
        ' also 0, while a value that cannot be converted to Integer throws instead.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.DataValidationError, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()

            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens the record whose code equals the argument exactly; ValidateRecordForImport relies on
    ''' this to load a set named in an import file.
    ''' </summary>
    Public Overloads Function OpenRecordByPackagingMaterialSetCode(ByVal packagingMaterialSetCode As String) As IMethodResult
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .ClearFilterParameters()

            .PackagingMaterialSetCode = packagingMaterialSetCode
        End With
        Return OpenRecordByFilterArguments(FilterArgs)
    End Function
    ''' <summary>
    ''' Tests if a record exists for the given Code
    ''' </summary>
    ''' <param name="packagingMaterialSetCode">The Code to search on</param>
    ''' <returns>True if a reocrd exists, and false otherwise</returns>
    Public Function RecordExistsForPackagingMaterialSetCode(ByVal packagingMaterialSetCode As String) As Boolean
        ' Same code filter as OpenRecordByPackagingMaterialSetCode, but only reports whether a
        ' match exists and leaves the current row untouched.
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .ClearFilterParameters()

            .PackagingMaterialSetCode = packagingMaterialSetCode
        End With
        Return RecordExists(FilterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Two paths: desktop clients give the whole save to the provider, which does no local
    ''' validation here, while all others validate, write through SQL and update local state. The
    ''' result reports Successful, a list of validation errors, WriteConcurrencyError, or a wrapped
    ''' exception.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim MethodResult As IMethodResult = New MethodResult()
        Dim SoftAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

        ' The action is chosen before saving, because a successful insert sets mbIsNew to False
        ' and the broadcast and audit must still report an insert.
        If mbIsNew Then SoftAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.saInsert Else SoftAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.saUpdate
        Dim ValidationResults As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.TabletPC

                Dim result As IMethodResult = New MethodResult
                Dim dataProvider As Torvovia.Interfaces.IDalvaVanProvider = mSysArgs.DalvaVanProvider
                ' On success the event carries the id as the provider left it, and only when
                ' broadCastEvents is True.
                If dataProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(SoftAction, ID)
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else

                ' Reset on each save; only a write that affects no rows sets it back to True.
                ReOpenRequired = False

                ' Field checks run first and the database checks add to the same list, so the
                ' caller sees every problem at once; any entry stops the save before the write.
                ValidationResults = ValidateRecord()
                ValidateRecordUsingDatabase(ValidationResults)

                If ValidationResults.Count > 0 Then Return New MethodResult(ValidationResults)

                'Normal Record Validation
                If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Try
                    ' mbIsNew decides both the statement and the timestamp parameter direction, so
                    ' the two always agree for this call.
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE only matches when both id and timestamp equal the loaded values,
                    ' so a row changed by someone else since loading gives 0 affected rows and a
                    ' WriteConcurrencyError, with ReOpenRequired telling the caller to reload.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.WriteConcurrencyError)
                    End If

                    ' The INSERT batch puts SCOPE_IDENTITY() in ReturnId, giving the new row its
                    ' database id; for an update the id is unchanged.
                    If mbIsNew Then mDataRow(FieldNames.PackagingMaterialSetId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))

                    ' The new timestamp must be copied into the row, or the next UPDATE would
                    ' compare the old value, match no rows and report a concurrency error.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)
                    End If
                    ' The audit is written after the id and timestamp are known and before
                    ' AcceptChanges commits the row's pending values.
                    SaveRecordAudit(SoftAction)

                    ' Commit all changes
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(SoftAction, ID)
                    ' OldId now points at the saved row, which the next UPDATE uses as @WhereId
                    ' and IsTimeStampCurrent uses as its id filter.
                    OldId = ID
                    mbIsNew = False
                    MethodResult.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Any exception, including a failed audit, is wrapped here; mbIsNew and the
                    ' row's pending state are then left as they were before the call.
                    MethodResult = New MethodResult("Error Saving Packaging Material Set", ex)
                End Try
                Return MethodResult

        End Select
    End Function
    ''' <summary>
    ''' Adds or removes records for the ticked and unticked ids of a checked list. Desktop clients
    ''' give the whole call to the provider; otherwise each checked id is handled first, then each
    ''' unchecked id, and the first failing save or delete is returned at once, so work done for
    ''' earlier ids remains.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim parentIdAsInteger As Integer
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.TabletPC
                Dim result As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else

                ' CType throws if parentId cannot be converted to Integer, before any record is
                ' touched.
                parentIdAsInteger = CType(parentId, Integer)

                ' Using Older more inefficient Save
                Dim FilterArgs As New FilterArguments

                With FilterArgs

                    Dim itemId As Integer

                    ' Loop through Checked values and Add Records for those that do not already exist
                    For Each item As Object In checkedValues
                        ' CType needs each list item to convert to Integer, or an exception ends
                        ' the loop.
                        itemId = CType(item, Integer)

                        ' Check if the record already Exists
                        .ClearFilterParameters()

                        ' When no matching record is found, a blank record is created through
                        ' AddNew and saved with broadcasting off.
                        If Not RecordExists(FilterArgs) Then
                            ' Insert Here for each checked value Id where the record does not exist
                            Me.AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return saveResult
                            End If
                        End If
                    Next

                    For Each item As Object In unCheckedValues
                        itemId = CType(item, Integer)

                        ' Check if the record already Exists
                        .ClearFilterParameters()
                        ' The unchecked id becomes an equality condition, so the existence check
                        ' and the delete below both target that single id.
                        .Id("=") = itemId

                        If RecordExists(FilterArgs) Then
                            ' Delete Here for each unchecked value Id where the record does exist
                            Me.EnforceDelete = True
                            ' Deletes through the same filter with broadcasting off; any
                            ' unsuccessful result stops the loop and is returned.
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(FilterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With

                ' Reached only when every checked and unchecked id was handled without a failure.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses the INSERT or UPDATE text by mbIsNew and then adds the shared parameters; bIsInsert
    ''' only decides the direction of the timestamp parameter, and SaveRecord passes mbIsNew for
    ''' both.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim DbCommand As DbCommand

        If mbIsNew Then
            DbCommand = CreateInsertDbCommand(myDb)
        Else
            DbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, DbCommand, bIsInsert)

        Return DbCommand
    End Function

    ' NO ChildSaveRecordDbCommandCreate for this table

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        ' Builds, for example, "INSERT INTO [dbo].[PackagingMaterialSet](PackagingMaterialSetCode,
        ' PackagingMaterialSetDescription, DeletedDate) VALUES( @PackagingMaterialSetCode,
        ' @PackagingMaterialSetDescription, @DeletedDate); SELECT ...". The id, CreatedDateTime
        ' and ConcurTimeStamp are not sent, and the trailing SELECT reads the new identity and the
        ' new row's timestamp into the output parameters.
        Dim mySQL As New StringBuilder

        'Construct the INSERT portion of the SQL string
        mySQL.Append("INSERT INTO [dbo].[PackagingMaterialSet](")
        mySQL.Append(FieldNames.PackagingMaterialSetCode)
        mySQL.Append(", " & FieldNames.PackagingMaterialSetDescription)
        mySQL.Append(", " & FieldNames.DeletedDate)
        mySQL.Append(") VALUES(")
        mySQL.Append(" @PackagingMaterialSetCode")
        mySQL.Append(", @PackagingMaterialSetDescription")
        mySQL.Append(", @DeletedDate")
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialSet] WHERE " & "PackagingMaterialSetId" & "= SCOPE_IDENTITY()")

        ' A plain SQL text command; its parameters are attached later by
        ' SaveRecordDbCommandCreateAddParameters.
        Return myDb.GetSqlStringCommand(mySQL.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySQL As New StringBuilder

        'Construct the UPDATE portion of the SQL string
        mySQL.Append("UPDATE " & TABLE_NAME & " SET ")

        ' Construct the Field = Value pairs including Audit fields from derived class
        mySQL.Append(SaveRecordUpdateSQLGet)

        ' Requiring the loaded timestamp in the WHERE clause is what turns a concurrent change
        ' into 0 affected rows, which SaveRecord reports as a WriteConcurrencyError.
        mySQL.Append(" WHERE " & FieldNames.PackagingMaterialSetId & " = @WhereId" & " AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        mySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.PackagingMaterialSetId & "=@WhereId")

        Dim DbCommand As DbCommand
        DbCommand = myDb.GetSqlStringCommand(mySQL.ToString())
        ' OldId, not ID, locates the row, so the record is found by the id it was loaded or last
        ' saved with.
        myDb.AddInParameter(DbCommand, "WhereId", DbType.Int32, OldId)
        Return DbCommand
    End Function

    ' NO ChildCreateUpdateDbCommand for this table

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' These names match the @ placeholders in both the INSERT and the UPDATE text, so one
        ' parameter set serves both statements.
        myDb.AddInParameter(myDbCommand, "PackagingMaterialSetCode", DbType.String, PackagingMaterialSetCode)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialSetDescription", DbType.String, PackagingMaterialSetDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' Add ConcurrencyTimeStamp Out/InOut Parameters
        Dim pConcurTimeStamp As SqlClient.SqlParameter
        ' Added through SqlClient, so the command must be a SqlCommand or the cast throws; the
        ' size of 14 bytes is fixed here.
        pConcurTimeStamp = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' An insert has no timestamp yet, so the parameter only carries the database's value
            ' back out.
            pConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            pConcurTimeStamp.Direction = ParameterDirection.InputOutput
            ' For an update the loaded timestamp goes in for the WHERE comparison, and the
            ' trailing SELECT replaces it with the new value.
            pConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' Add return Id output parameter
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only that code and description are present; the StringLength attributes are not
    ''' checked here. For example, a record with code "" and description "Crate" returns one error
    ''' keyed on the PackagingMaterialSetCode column.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Create an array list for errors.
        Dim Errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        ' Do Validation Checks

        If String.IsNullOrEmpty(PackagingMaterialSetCode) Then Errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialSetCode, "Code must be specified."))
        If String.IsNullOrEmpty(PackagingMaterialSetDescription) Then Errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialSetDescription, "Description must be specified."))

        ' Return Result
        Return Errors
    End Function
    ''' <summary>
    ''' Adds the checks that need the database to the caller's list: a code already used by another
    ''' id, and a timestamp that no longer matches.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Check for Duplicates and add error to arraylist
        ' Compile Unique Filter
        Dim FilterArgs As New FilterArguments
        With FilterArgs

            .ClearFilterParameters()

            ' The same code with any id other than this record's counts as a clash; with a new
            ' record the id is 0, so every row with that code counts.
            .PackagingMaterialSetCode = PackagingMaterialSetCode
            ' Excludes this record's own row, so saving an unchanged code on an existing record is
            ' not reported as a duplicate.
            .Id("<>") = CInt(ID)

        End With

        ' Add to List if We Find Duplicates
        If RecordCount(FilterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialSetCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' See if the record has subsequently been Modified Since this Instance was instantiated
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Checks the timestamp by looking for a row with the loaded id (OldId) and the loaded
    ''' timestamp; the base overload decides the answer from that filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' if there is no concurrency column return true (default condition)
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()

            ' Then Filter on this Id and the database Timestamp column
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp

        End With

        ' See if the given timestamp record exists
        Return IsTimeStampCurrent(filterArgs)

    End Function
    ''' <summary>
    ''' Decides whether an id may be deleted. Linked material rows only give a warning, since
    ''' DeleteChildren removes them, while linked ProductToPalletType rows give an error. Errors
    ''' always block; with ignoreWarnings True any warning is passed over; otherwise a warning
    ''' returns the DataValidationError status set at the top. For example, 3 materials and no
    ''' pallet types with ignoreWarnings False returns DataValidationError with "Packaging Material
    ''' Set is currently assigned to 3 ... record(s)."
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.DataValidationError)
        Dim classNameForMessage As String

        Dim packagingMaterialSetMaterialObject As PackagingMaterialSetMaterial
        Dim packagingMaterialSetMaterialCount As Integer

        Dim productToPalletTypeObject As ProductToPalletType
        Dim productToPalletTypeCount As Integer

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.TabletPC
                ' Desktop clients get the provider's verdict; the provider fills the error and
                ' warning text.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataValidationError
                End If
                Return result
            Case Else
                classNameForMessage = ClassNameAsWords

                packagingMaterialSetMaterialObject = New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)
                ' value must convert to Integer; Date.Now is passed as the date argument of the
                ' count.
                packagingMaterialSetMaterialCount = packagingMaterialSetMaterialObject.RecordCountByPackagingMaterialSetId(CType(value, Integer), Date.Now)
                If packagingMaterialSetMaterialCount > 0 Then
                    result.WarningMessage += classNameForMessage & " is currently assigned to " & packagingMaterialSetMaterialCount & " " & packagingMaterialSetMaterialObject.ClassNameAsWords & " record(s)." & vbCrLf
                End If

                productToPalletTypeObject = New ProductToPalletType(mSysArgs, mDbTransaction)
                productToPalletTypeCount = productToPalletTypeObject.RecordCountByPackagingMaterialSetId(CType(value, Integer), Date.Now)
                If productToPalletTypeCount > 0 Then
                    ' The ", cannot delete" suffix marks this as a blocking error rather than a
                    ' warning, and lines from both checks end with vbCrLf so they can be joined.
                    result.ErrorMessage += classNameForMessage & " is currently assigned to " & productToPalletTypeCount & " " & productToPalletTypeObject.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                ' Errors are checked before ignoreWarnings, so a pallet type reference blocks the
                ' delete even when warnings are ignored.
                If Len(result.ErrorMessage) > 0 Then
                    ' we have stuff that stops us deleting so bail out here
                    Return result
                ElseIf ignoreWarnings Then
                    ' we are okay and we want to ignore warnings bail out here
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(result.WarningMessage) > 0 Then
                    ' we have stuff we can override that stops us deleting so bail out here
                    Return result
                Else
                    ' everything is good to go so bail out here
                    result.Result = IMethodResult.MethodResultStatus.Successful
                    Return result
                End If

        End Select

    End Function
    ''' <summary>
    ''' The base receives a fresh instance created with mSysArgs only, without this object's
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New PackagingMaterialSet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses a FilterArguments with only its constructor default and passes False for both flag
    ''' arguments.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes the material rows with EnforceDelete on, then refuses when ProductToPalletType rows
    ''' still reference the set; the material deletion has already run by then. Exceptions become a
    ''' wrapped MethodResult instead of propagating.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            Dim childResult As IMethodResult
            Dim packagingMaterialSetMaterialObject As PackagingMaterialSetMaterial = New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)

            packagingMaterialSetMaterialObject.EnforceDelete = True
            ' Any unsuccessful child result is returned at once and the parent is left in place.
            childResult = packagingMaterialSetMaterialObject.DeleteRecordsByPackagingMaterialSetId(CInt(value), broadCastEvents, ignoreWarnings)
            If childResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return childResult
            End If

            ' Reads this instance's own ID rather than value; DeleteRecord opens the record first,
            ' so the two are the same there.
            If Me.ProductToPalletTypes.Count > 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.DataValidationError, "Cannot delete Packaging Material Set. This Packaging Material Set belongs to " & Me.ProductToPalletTypes.Count & " Product To Pallet Type(s).")
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packaging Material Set", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As FilterArguments = New FilterArguments

        If EnforceDelete Then
            ' Clear Filter Parameters for Enforced Delete
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function

    ''' <summary>
    ''' Undeletes one record and then its children. A separate instance is opened and saved so this
    ''' object's row is not changed; a failed open or save throws ApplicationException with the
    ''' result's message. For example, a set deleted at 10:30 gives an originalDeletedDate of 10:29,
    ''' which is passed to ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' In order for a record to be reactivated we need to store the datetime prior to unassigning it from the Record to be Reactivated
        Dim PackagingMaterialSet As PackagingMaterialSet = New PackagingMaterialSet(mSysArgs, mDbTransaction)

        Dim Result = PackagingMaterialSet.OpenRecord(value)
        If Result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If
        ' Store Originial Deleted Date so We can pass this value to ReActivateChildRecords so only Children Records which
        ' have the Same Deleted Date timestamp are actually Reacivated and only 1 minute earlier
        Dim originalDeletedDate As Date = PackagingMaterialSet.DeletedDate.AddMinutes(-1)

        ' Unassign the deleted date of the parent record
        PackagingMaterialSet.DeletedDate = EmptyDateValue
        ' Saving the cleared date also sets RecordIsDeleted to False, and the save runs its normal
        ' validation, so a code now used by another record makes the save fail and throws.
        Result = PackagingMaterialSet.SaveRecord()
        If Result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If

        ' So now call the method to reactivate dependancies.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub
    ''' <summary>
    ''' Lists both child kinds by set id, passing originalDeletedDate as the date argument, and
    ''' calls ReActivateRecord on each item returned; an exception from one child stops the
    ''' remaining ones.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' ReActivate PackagingMaterialSetMaterial records
        Dim PackagingMaterialSetMaterial As PackagingMaterialSetMaterial = New PackagingMaterialSetMaterial(mSysArgs, mDbTransaction)
        Dim PackagingMaterialSetMaterials As List(Of PackagingMaterialSetMaterial) = PackagingMaterialSetMaterial.ListAsPackagingMaterialSetMaterialsByPackagingMaterialSetId(CInt(value), originalDeletedDate)
        For Each PackagingMaterialSetMaterialItem In PackagingMaterialSetMaterials
            PackagingMaterialSetMaterialItem.ReActivateRecord(PackagingMaterialSetMaterialItem.ID)
        Next

        ' ReActivate ProductToPalletType records
        Dim ProductToPalletType As ProductToPalletType = New ProductToPalletType(mSysArgs, mDbTransaction)
        Dim ProductToPalletTypes As List(Of ProductToPalletType) = ProductToPalletType.ListAsProductToPalletTypesByPackagingMaterialSetId(CInt(value), originalDeletedDate)
        For Each ProductToPalletTypeItem In ProductToPalletTypes
            ProductToPalletTypeItem.ReActivateRecord(ProductToPalletTypeItem.ID)
        Next

    End Sub
    ''' <summary>
    ''' Loads every matching row into memory as objects, starting from a new FilterArguments with
    ''' its default deleted-date parameter, so any LINQ applied to the result runs in memory rather
    ''' than in SQL.
    ''' </summary>
    Public Function PackagingMaterialSets() As IQueryable(Of PackagingMaterialSet)
        Return PackagingMaterialSets(New FilterArguments)
    End Function
    Private Function PackagingMaterialSets(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackagingMaterialSet)
        Dim List As List(Of PackagingMaterialSet) = New List(Of PackagingMaterialSet)

        Dim SqlSelect As String = "SELECT  PackagingMaterialSetId, " & "PackagingMaterialSetCode, " & "PackagingMaterialSetDescription, " & "DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim SqlOrderBy As String = String.Empty

        Dim dataTable As DataTable

        ' The ORDER BY is empty, so rows come back in whatever order the database returns them.
        Using DbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, SqlOrderBy)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using

        Dim Row As PackagingMaterialSet
        For Each item As DataRow In dataTable.Rows
            ' Each row becomes its own PackagingMaterialSet sharing mSysArgs and the transaction,
            ' filled from the row through OpenRecordByDataRow.
            Row = New PackagingMaterialSet(mSysArgs, mDbTransaction)
            Row.OpenRecordByDataRow(item)
            List.Add(Row)
        Next

        ' The list is copied to an array and wrapped as IQueryable, so later changes to the array
        ' do not affect the database.
        Return List.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns the list grid rows (id, code and description with display aliases), ordered by
    ''' description. Desktop clients get the provider's table; otherwise only an empty
    ''' OptionalStringArgument is accepted, and Visual Basic treats Nothing as equal to "", so an
    ''' unset argument also takes the standard fetch.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSQL As String
        Dim orderBySQL As String
        Dim groupBySQL As String
        Dim whereSQL As String

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.TabletPC
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' Set up defaults for straight forward list fetch
                Select Case filterArgs.OptionalStringArgument

                    Case "" ' Do a standard List Fetch

                        listSQL = LIST_SQL
                        orderBySQL = LIST_SQL_ORDER_BY
                        groupBySQL = ""

                    Case Else
                        ' Any other named list throws SystemException before a command is built.
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
        End Select

        ' The WHERE clause comes from the filter's conditions, so a default FilterArguments still
        ' carries its deleted-date parameter into the query.
        whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using DbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, whereSQL, orderBySQL, groupBySQL)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns only an ID column and a Code column for combo controls. The ORDER BY on code is held
    ''' in wholeSQL and passed to the base after the WHERE clause, while groupBySQL stays empty; any
    ''' OptionalStringArgument other than "" or Nothing throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        'Extend Default Where Condition based on agruments passed
        Dim listSql As String
        Dim wholeSQL As String
        Dim orderBySQL As String
        Dim groupBySQL As String

        Select Case filterArgs.OptionalStringArgument

            ' Customise the list to contain what we want
            Case "" ' Do a standard List Fetch

                groupBySQL = ""
                orderBySQL = ""
                listSql = "SELECT  [dbo].[PackagingMaterialSet].PackagingMaterialSetId As [ID], " & "[dbo].[PackagingMaterialSet].PackagingMaterialSetCode AS [Code] FROM [dbo].[PackagingMaterialSet]"
                wholeSQL = " ORDER BY [dbo].[PackagingMaterialSet].PackagingMaterialSetCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, listSql, whereSQL, wholeSQL, groupBySQL)

    End Function

    ''' <summary>
    ''' Tests whether a row's code is unique within an in-memory DataTable; GetMappedFieldNames
    ''' first turns the column name into the table's own column name before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim keyFieldNames() As String = {FieldNames.PackagingMaterialSetCode}

        keyFieldNames = GetMappedFieldNames(keyFieldNames)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, keyFieldNames)
    End Function


    ''' <summary>
    ''' FetchList to be implemented by inheriting class
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>DataView</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' An empty ORDER BY is passed, so the rows come in database order unless a caller uses the
        ' other overload.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' FetchList to be implemented by inheriting class
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>DataView</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter becomes a new FilterArguments, so the default deleted-date parameter is
        ' applied.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim listSql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Aliases the columns for display ([ID], [Code], [Description], [Deleted Date],
                ' [Concur Time Stamp]); CreatedDateTime is not included.
                listSql = "SELECT [dbo].[PackagingMaterialSet]." & FieldNames.PackagingMaterialSetId & " AS [ID], " & "[dbo].[PackagingMaterialSet]." & FieldNames.PackagingMaterialSetCode & " AS [Code], " & "[dbo].[PackagingMaterialSet]." & FieldNames.PackagingMaterialSetDescription & " AS [Description], " & "[dbo].[PackagingMaterialSet]." & FieldNames.DeletedDate & " AS [Deleted Date], " & "[dbo].[PackagingMaterialSet]." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] FROM [dbo].[PackagingMaterialSet] "


                groupBySql = ""


                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                ' Adds PackagingMaterialSetId > -1 to the caller's own FilterArguments object,
                ' which keeps the condition afterwards; DirectCast requires this class's
                ' FilterArguments, or it throws InvalidCastException.
                DirectCast(filterArgs, FilterArguments).Id(">") = -1


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        ' The base overload combines the SELECT, WHERE, ORDER BY and GROUP BY parts and runs the
        ' query.
        Return FetchList(filterArgs, listSql, whereSql, orderBySql, groupBySql)

    End Function

    ''' <summary>
    ''' Desktop clients ask the provider for the named data set; other clients have no named
    ''' fetches, so every fetchName throws a SystemException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.TabletPC
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                'Add additional select case statement for operations using FetchName argument
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Server-side there are no named operations, so any methodName returns False with errmsg set
    ''' to a message naming it and this type; desktop clients pass the request to the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.TabletPC
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                'Add additional select case statement for operations using FetchName argument
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Same rule as the string overload: desktop clients go to the provider, and any other client
    ''' gets False and an error message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.TabletPC
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                'Add additional select case statement for operations using FetchName argument
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so the constructor's default deleted-date
    ''' parameter is not added here.
    ''' </summary>
    Public Function ListAsPackagingMaterialSets() As List(Of PackagingMaterialSet)
        Return ListAsPackagingMaterialSets(Nothing)
    End Function
    Private Function ListAsPackagingMaterialSets(ByVal filterArgs As IFilterArguments) As List(Of PackagingMaterialSet)
        Dim List As List(Of PackagingMaterialSet) = New List(Of PackagingMaterialSet)

        ' The same column list as GetOpenRecordSelect, so each row can be opened by
        ' OpenRecordByDataRow.
        Dim SqlSelect As String = "SELECT  PackagingMaterialSetId, " & "PackagingMaterialSetCode, " & "PackagingMaterialSetDescription, " & "DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim SqlOrderBy As String = String.Empty

        Dim dataTable As DataTable

        Using DbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, SqlOrderBy)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using

        Dim Row As PackagingMaterialSet

        For Each item As DataRow In dataTable.Rows
            Row = New PackagingMaterialSet(mSysArgs, mDbTransaction)
            Row.OpenRecordByDataRow(item)
            List.Add(Row)
        Next

        ' Unlike PackagingMaterialSets, the list itself is returned, so callers may add or remove
        ' items.
        Return List
    End Function

    ' ListAsPackagingMaterialSets By FK (s)
    ' DeletedDate
    Public Function PackagingMaterialSetsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PackagingMaterialSet)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return PackagingMaterialSets(filterArgs)
    End Function

    ''' <summary>
    ''' Same "&gt;=" date condition, returned as the grid DataTable from ListAsDataTable with its
    ''' ordering by description.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same condition as PackagingMaterialSetsByDeletedDate, but returned as a List.
    ''' </summary>
    Public Function ListAsPackagingMaterialSetsByDeletedDate(ByVal value As Date) As List(Of PackagingMaterialSet)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsPackagingMaterialSets(filterArgs)
    End Function

    ''' <summary>
    ''' Same condition, shaped as the ID and Code combo list.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows that meet the same "&gt;=" date condition without loading them.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' The constructors differ only in whether system arguments and a transaction are supplied; the
    ''' child objects created elsewhere in this class reuse this object's mSysArgs and
    ''' mDbTransaction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' The base runs first, so the class name and the deleted-date setting made here replace
    ''' whatever the base set.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' This is a Decent Default Value and can be overriden if required in the object constructor of each derivative business class
        ClassNameAsWords = ClassNameToText

        ' Object overrides for BaseBusinessClass
        ' UsesDeletedDate = True enforces a Deleted Date Column. This is set automatically when a record is deleted.
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' The same text as FieldNames.OpenRecordSelect; its column order matches mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PackagingMaterialSetId, " & "PackagingMaterialSetCode, " & "PackagingMaterialSetDescription, " & "DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
    End Function


#Region "Object Field Mappings"
    Public Overrides Property RecordData() As Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' An id of 0 marks the data as a new record, so the next server-side save inserts it.
            mbIsNew = CInt(mDataRow(FieldNames.PackagingMaterialSetId)) = 0 'set isNew to false for the client (it will be a new record on the server if Id is 0

            ' Set property for RecordIsRemoved (Removed=True)
            RecordIsDeleted = DeletedDate <> EmptyDateValue

        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns that every property accessor indexes by FieldNames; the names
    ''' and types must match the SELECT column lists, or OpenRecordByDataRow and the getters will
    ''' not find their values.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn = New DataColumn(FieldNames.PackagingMaterialSetId, GetType(Integer))
            ' The defaults make a new row read as id 0, empty code and description, and an
            ' undeleted DeletedDate, so ID, ValidateRecord and RecordIsDeleted all see a blank
            ' unsaved record.
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PackagingMaterialSetCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.PackagingMaterialSetDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            ' No default, so a new row holds DBNull here until AddNew sets it, which is why the
            ' CreatedDateTime getter checks for DBNull.
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)

            ' A Nothing default leaves new rows without a timestamp; the INSERT's output parameter
            ' supplies one.
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Stores query conditions for this table: each property setter records a condition keyed by
    ''' TABLE_NAME and a column, with an optional operator such as ".Id("&lt;&gt;") = 5", and the
    ''' default operator is "=". The getters read the stored value, or 0, "" or Nothing when none is
    ''' set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the base's deleted-date parameter for this table, so
            ' callers that want only their own conditions call ClearFilterParameters first.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

#Region " Filtering Operators & Conditions "

#Region " Primary Key "


        ''' <summary>
        ''' The getter reads the stored value whatever arithOperator is given; only the setter uses
        ''' the operator.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialSetId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSetId, DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        '''     A Short Code for the Packaging Material Set
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property PackagingMaterialSetCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialSetCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSetCode, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        '''     The Description for the Packaging Material Set
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property PackagingMaterialSetDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialSetDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSetDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange, instead of a single
        ''' operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Compared as DbType.Binary; IsTimeStampCurrent uses this with the loaded timestamp to
        ''' detect changes made by others.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

    End Class

    ''' <summary>
    ''' Column name constants shared by the properties, SQL builders and filters; Id and
    ''' PackagingMaterialSetId hold the same column name.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PackagingMaterialSetId"
        Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
        Public Const PackagingMaterialSetCode As String = "PackagingMaterialSetCode"
        Public Const PackagingMaterialSetDescription As String = "PackagingMaterialSetDescription"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Must stay identical to GetOpenRecordSelect and to the column order in mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialSetId, " & "PackagingMaterialSetCode, " & "PackagingMaterialSetDescription, " & "DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME

        Public Shared Function ToArray() As String()
            ' Table order, with the id column first; InitDataRow and GetFieldNames both depend on
            ' this list.
            Return {FieldNames.PackagingMaterialSetId, PackagingMaterialSetCode, PackagingMaterialSetDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    ''''''''''''''''''''''''''''''''''''''
    ' Public Overrides Functions
    ''''''''''''''''''''''''''''''''''''''

#Region "Delete"
    ''' <summary>
    ''' Deletes a PackagingMaterialSet record based on
    ''' a given ID.  Then Deletes related objects.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Object.Equals only matches a boxed Integer 0 here; a Long 0 or the string "0" does not
        ' stop the call at this check.
        If value.Equals(0) Then
            Dim selected As String = ClassNameAsWords
            Return New MethodResult(IMethodResult.MethodResultStatus.DataValidationError, "Unable to delete " & selected & " & record where PackagingMaterialSetId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            ' Desktop clients pass the delete, with ignoreWarnings and EnforceDelete, to the
            ' provider and broadcast only when it reports success.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.TabletPC
                Dim result As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.saDelete, value)
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                ' Server-side order: open the record, return early if it is already deleted, check
                ' references, delete children, delete the row, set RecordIsDeleted, write the
                ' audit, then broadcast. A failure at any step returns before later steps run.
                Try
                    ' Opening fills this instance's row, so DeletedDate, ID and
                    ' ProductToPalletTypes below describe the record being deleted.
                    Dim recordResult As IMethodResult = OpenRecord(value)

                    ' When the open succeeded, the loaded DeletedDate is earlier than the server
                    ' date and EnforceDelete is off, the call returns Successful without doing
                    ' anything.
                    If recordResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    If recordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return recordResult
                    End If

                    ' ignoreWarnings is always passed as True here, so linked material rows never
                    ' block; only ProductToPalletType references do.
                    recordResult = DeleteRecordOK(value, True)
                    If recordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return recordResult
                    End If

                    ' Children are removed before the parent row, so the parent's delete is not
                    ' held up by them.
                    Dim deleteResult As IMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return deleteResult
                    End If

                    Dim FilterArgs As New FilterArguments
                    With FilterArgs
                        .ClearFilterParameters()
                        ' Only the requested id is targeted; the filter was cleared first so no
                        ' other condition narrows or widens it.
                        .Id = CInt(value)
                    End With
                    Using DbCommand As DbCommand = CreateDeleteDbCommand(FilterArgs)
                        ' The affected row count is not checked, so a row that is already gone
                        ' still reaches the audit and the broadcast.
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand)
                    End Using

                    ' Set property for RecordIsRemoved (Removed=True)
                    RecordIsDeleted = True

                    ' The audit is written only after the database command has run without
                    ' throwing.
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.saDelete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' Only a SqlException with this Number gets the foreign key message.
                    ' Every other failure is wrapped with its raw message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Packaging Material Set' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Checks an import file code. ValidateObjectCode checks the code first and may change it
    ''' through ByRef; a DataValidationError there is returned with the message "Packaging Material
    ''' Set is required". Otherwise the set is opened by its code, and a failed open is thrown and
    ''' caught, so the caller gets a Failed result such as "Error opening packaging material set
    ''' BOX-A. &lt;message&gt;". On success this instance holds the found row, so ID then returns
    ''' its database id.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim result As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If result.Result = IMethodResult.MethodResultStatus.DataValidationError Then
                result.ErrorMessage = "Packaging Material Set is required"
                Return result
            End If

            Dim openResult As IMethodResult = OpenRecordByPackagingMaterialSetCode(code)
            If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(openResult.ErrorMessage)
            End If
            openResult = Nothing

            ' Returns ValidateObjectCode's result, not the open result, so its status is what the
            ' caller sees when the open succeeds.
            Return result
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error opening packaging material set {0}. {1}", code, ex.Message))
        End Try
    End Function
End Class
