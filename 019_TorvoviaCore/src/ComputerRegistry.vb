' Stores per-computer settings as rows of [Core].[ComputerRegistry], each identified by a computer
' name, a branch name and a key name, and carrying a short KeyValue string and a multiline
' XMLValue text. The class holds one record at a time in the base class's mDataRow. The typed
' getters open the row matching the three names, then convert KeyValue or return XMLValue, and
' fall back to the caller's default when the open does not return OK. The setters open the row,
' call AddNew when it reports NoRecordFound, assign the value and call SaveRecord. SaveRecord
' validates the record, checks uniqueness and the concurrency timestamp against the database, then
' runs an INSERT or UPDATE whose output parameters return the row ID and new timestamp. For the
' Web and FatWeb client types, saving, deleting and most listing are handed to
' mSysArgs.DalvaVanProvider instead, and the nested FilterArguments class turns typed property
' assignments into query filters.
Option Strict On
Option Explicit On

Imports Torvovia.Interfaces
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports System.ComponentModel

''' <summary>Computer Registry</summary>
<DataContract()>
Public Class ComputerRegistry
    Inherits BaseBusinessClass
    Implements IRadComputerRegistry
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, so it becomes the label in messages built
    ''' from that property, such as the validation error DeleteRecord returns for a zero ID.
    ''' </summary>
    Public Const ClassNameToText As String = "Computer Registry"
    ''' <summary>
    ''' Ends at the FROM clause because ListAsDataTable passes the WHERE text, LIST_SQL_ORDER_BY and
    ''' an empty GROUP BY to Data.CreateCommand as separate pieces. The aliases with spaces become
    ''' the column headers of the returned DataTable.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ComputerRegistryID, ComputerName AS [Computer Name], BranchName AS [Branch Name], KeyName AS [Key Name], KeyValue AS [Key Value], XMLValue AS [XML Value] FROM [Core].[ComputerRegistry]"
    ''' <summary>
    ''' Used only by the local path of ListAsDataTable. Sorting is by branch name alone, so the
    ''' order of rows that share a branch is left to the database.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY BranchName"
#End Region

#Region "Common Constants"
    ''' <summary>
    ''' Bracketed, schema-qualified table name. Each FilterArguments property passes it to SetFilter
    ''' or GetFilterValue, so filters are keyed by table and column.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[ComputerRegistry]"
    ''' <summary>
    ''' Primary key column. The same literal is repeated in PrimaryKeyFieldName, ValueMember, the
    ''' SQL strings and FieldNames.ToArray, so renaming the column means changing all of them.
    ''' </summary>
    Public Const ID_FIELDNAME As String = "ComputerRegistryID"
    ''' <summary>
    ''' FindMember and DisplayMember both resolve to the BranchName column through
    ''' DISPLAY_FIELDNAME.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' Returns the same literal as ID_FIELDNAME, so the two must be kept in step.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ComputerRegistryID"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ComputerRegistryID"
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
    Public Const DISPLAY_FIELDNAME As String = "BranchName"
    ''' <summary>
    ''' Used only as the column alias for branch name in FetchList, which gives the header [Branch
    ''' Name].
    ''' </summary>
    Public Const DISPLAY_FIELDNAME_AS As String = "Branch Name"
    ''' <summary>for any property of this object, returns the property's field name, else throws an exception.</summary>
    ''' <param name="m">a property of Computer Registry to convert to a fieldname string, for example ID returns "ComputerRegistryID".</param>
    ''' <returns>Name of the field that corresponds to the object property.</returns>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Matches on the member's name only, with VB's default binary (case-sensitive) string
        ' comparison. For example, a MemberInfo for the ID property gives "ComputerRegistryID",
        ' one for BranchName matches the DISPLAY_FIELDNAME case and gives "BranchName", and one
        ' for UniqueDescription reaches Case Else and throws NotSupportedException.
        Select Case m.Name
            Case "ID" : Return ID_FIELDNAME
            Case "ComputerName" : Return "ComputerName"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "KeyName" : Return "KeyName"
            Case "KeyValue" : Return "KeyValue"
            Case "XMLValue" : Return "XMLValue"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
#End Region

    ''' <summary>
    ''' Captured from System.Environment.MachineName in NewCommon. It is read only by the
    ''' two-argument GetDouble overload, and the parameterless constructor leaves it as an empty
    ''' string.
    ''' </summary>
    Private mComputerRegistryComputerName As String = ""

    ''' <summary>
    ''' Delegates to UniqueDescription, so a bound list or debugger shows the computer, branch and
    ''' key names.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Joins the three identifying names, adding a separator only once the builder already
            ' holds text. For example, ComputerName "PC1", BranchName "Printing" and KeyName
            ' "Copies" give "PC1, Printing, Copies". An empty ComputerName with the same other
            ' values gives "Printing, Copies", because the check after the empty append still sees
            ' a zero length.
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(ComputerName)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(BranchName)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(KeyName)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter maps DBNull to 0, so CInt(ID) in IsTimeStampCurrent and
    ''' ValidateRecordUsingDatabase gets 0 for an unsaved row. The setter maps both Nothing and
    ''' DBNull to DBNull in the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(ID_FIELDNAME)) Then
                Return 0
            Else
                Return mDataRow(ID_FIELDNAME)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(ID_FIELDNAME) = DBNull.Value
            Else
                mDataRow(ID_FIELDNAME) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Property access to field ComputerName
    ''' </summary>
    <RequiredAttribute(ErrorMessage:="Computer Name is required"),
    DisplayName("Computer Name")> _
    Public Property ComputerName() As String
        Get
            ' CStr relies on the column default of an empty string from mDataTableInit. Unlike
            ' XMLValue, there is no DBNull check here.
            Return CStr(mDataRow("ComputerName"))
        End Get
        Set(ByVal value As String)
            ' VB's Trim returns an empty string for Nothing, so assigning Nothing stores "". It
            ' also means a whitespace-only name is stored as "" and then rejected by
            ' ValidateRecord.
            mDataRow("ComputerName") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Property access to field BranchName
    ''' </summary>
    <RequiredAttribute(ErrorMessage:="Branch Name is required"),
    StringLength(100),
    DisplayName("Branch Name")> _
    Public Property BranchName() As String
        Get
            ' Reads the BranchName column through DISPLAY_FIELDNAME, like every other access to it
            ' in this class.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Property access to field KeyName
    ''' </summary>
    <RequiredAttribute(ErrorMessage:="Key Name is required"),
    StringLength(100),
    DisplayName("Key Name")> _
    Public Property KeyName() As String
        Get
            ' Part of the three-name key used by OpenRecordByComputerNameBranchNameKeyName,
            ' ValidateRecordUsingDatabase and FetchListTestUnique.
            Return CStr(mDataRow("KeyName"))
        End Get
        Set(ByVal value As String)
            mDataRow("KeyName") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Property access to field KeyValue
    ''' </summary>
    <StringLength(100),
    DisplayName("Key Value")> _
    Public Property KeyValue() As String
        Get
            ' Holds the text form of every typed value. GetInt32, GetDouble and GetBool convert it
            ' with CInt, CDbl and CBool, and SetInt32, SetDouble and SetBool write it through
            ' ToString.
            Return CStr(mDataRow("KeyValue"))
        End Get
        Set(ByVal value As String)
            mDataRow("KeyValue") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Property access to field XMLValue
    ''' </summary>
    <DisplayName("XMLValue"),
    DataType(DataType.MultilineText)>
    Public Property XMLValue() As String
        Get
            ' New rows start with DBNull in this column because of the default set in
            ' mDataTableInit. This check makes an unsaved or never-set XMLValue read as an empty
            ' string instead of failing in CStr.
            If IsDBNull(mDataRow("XMLValue")) Then
                Return String.Empty
            Else
                Return CStr(mDataRow("XMLValue"))
            End If
        End Get
        Set(ByVal value As String)
            ' Trim turns Nothing into "", so once this setter has run the column holds a string
            ' rather than DBNull.
            mDataRow("XMLValue") = Trim(value)
        End Set
    End Property

    ''' <summary>date the record was inserted</summary>
    <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returning Nothing from a Date property yields Date.MinValue. The INSERT in
            ' CreateInsertDbCommand does not send this column, so the Date.Now that AddNew places
            ' in the row is held only in memory by this class.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Property access to field ConcurTimeStamp
    ''' </summary>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing for a row that has never been saved. After a save, SaveRecord stores the
            ' value returned by the @ConcurTimeStamp output parameter here, and the UPDATE's WHERE
            ' clause and IsTimeStampCurrent compare against it.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the object to an unsaved record. With the column defaults declared in mDataTableInit,
    ''' the new row has ID 0, empty strings, XMLValue as DBNull and no timestamp, so the next
    ''' SaveRecord takes the insert path.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        ' OldId supplies @WhereId in CreateUpdateDbCommand. It is reset here and set to the new ID
        ' only after a successful save.
        OldId = 0
        RecordIsDeleted = False
        'Must set DataTable with a new row before setting defaults
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
    End Sub

    ''' <summary>
    ''' Keeps the current field values but marks the record as new with ID 0, so the next SaveRecord
    ''' inserts a copy. Because the insert's timestamp parameter is output-only, the old timestamp
    ''' is not sent. The uniqueness check excludes only ID 0, so the copy is reported as "Record
    ''' already exists" while it keeps the original's three names, unless SkipDbUniquesness is set.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(ID_FIELDNAME) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull gives False without a query. Any other value goes through CInt, so Nothing becomes 0
    ''' and a non-numeric string throws before any filter is built.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
        If IsDBNull(Value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(Value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>Initializes dataRow using specified values and database defaults.</summary>
    ''' <param name="dataRow">Is the datarow to be initialized</param>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Creates a temporary ComputerRegistry that shares this object's system arguments and
        ' transaction, only to get a fresh row carrying this table's column defaults. That row and
        ' the FieldNames list are then passed to the base overload along with the caller's row.
        Dim newRow As DataRow = (New ComputerRegistry(Me.mSysArgs, mDbTransaction)).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the generic key type to Integer for this table's int identity key.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' The order comes from FieldNames.ToArray, which matches the column order in
        ' mDataTableInit.
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An ID of 0, or Nothing (which CInt turns into 0), returns a ValidationError without
        ' touching the database. Any other value is converted with CInt and used as an equality
        ' filter on ComputerRegistryID.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function
    ''' <summary>Opens one record according to one or more filters as defined in <paramref name="filterArgs"/>.</summary>
    ''' <param name="filterArgs">Contains filters to be added to a standard database query.</param>
    ''' <returns>a method result describing the result of the request.</returns>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Every typed getter and setter goes through this method. The getters read KeyValue or
    ''' XMLValue from this instance right after a successful call, so a successful open loads the
    ''' matched row into it. SetValue and SetText tell NoRecordFound apart from other failures, and
    ''' that status decides between updating, inserting and throwing.
    ''' </summary>
    Public Function OpenRecordByComputerNameBranchNameKeyName(ByVal computerName As String, ByVal branchName As String, ByVal keyName As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ComputerName = computerName
            .BranchName = branchName
            .KeyName = keyName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Uses the same three equality filters as the open, but only asks the base class whether a
    ''' matching row exists, without loading it.
    ''' </summary>
    Public Function RecordExistsForComputerNameBranchNameKeyName(ByVal computerName As String, ByVal branchName As String, ByVal keyName As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ComputerName = computerName
            .BranchName = branchName
            .KeyName = keyName
        End With
        Return RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        'MethodResult.OK if successful, ConcurrencyViolation if no row was updated, validation results or the error otherwise
        Dim methResult As New MethodResult
        ' The action is chosen before saving, because a successful save sets mbIsNew to False.
        ' Create or Save is then passed to both SaveRecordAudit and Broadcast.
        Dim soAction As zalbeRexAction
        If mbIsNew Then
            soAction = zalbeRexAction.Create
        Else
            soAction = zalbeRexAction.Save
        End If
        ' The Web and FatWeb clients hand the whole save to the provider. Local validation, the
        ' HasChanges short cut and the audit step are skipped, and Broadcast runs only when the
        ' provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.FatWeb
                Dim methResult2 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(DirectCast(Me, IDataObject), methResult2.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(soAction, ID)
                    End If
                    methResult2.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methResult2.Result = IMethodResult.MethodResultStatus.CannotSaveData
                End If
                Return methResult2
            Case Else
                ' Cleared on every local save attempt and set again only when the write affects no
                ' rows, so callers can tell whether the record must be reloaded.
                ReOpenRequired = False

                ' Business rules run first. ValidateRecordUsingDatabase then appends uniqueness
                ' and timestamp errors to the same list. Both run before the HasChanges check, so
                ' the database checks happen even when nothing has changed.
                Dim validateRecordResultCollection As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(validateRecordResultCollection)
                If validateRecordResultCollection.Count > 0 Then
                    Return New MethodResult(validateRecordResultCollection)
                Else
                    'Nothing to save if user has not changed anything
                    If HasChanges = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    Else
                        Try
                            ' mbIsNew is passed both to choose the statement and as the insert
                            ' flag for the parameters, so the INSERT always gets an output-only
                            ' timestamp and the UPDATE an input/output one.
                            Dim MyDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' A zero row count on an update means no row had both the @WhereId ID
                            ' and the loaded timestamp, for example because the row was changed or
                            ' deleted after this object loaded it. The row is left as it was.
                            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand) = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyViolation) 'concurrency violation or record did not exist
                            Else
                                If mbIsNew Then
                                    ' ReturnId is the SCOPE_IDENTITY value selected after the
                                    ' INSERT. It is read only for new records, since for updates
                                    ' it simply echoes @WhereId.
                                    mDataRow(ComputerRegistry.ID_FIELDNAME) = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId")) 'catch the return ID
                                End If
                                ' Storing the new timestamp here lets the next update's WHERE
                                ' clause match. Without it, a second save from the same object
                                ' would affect no rows and report a concurrency violation.
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp") ' set the new timestamp
                                SaveRecordAudit(soAction)
                                ' The audit runs before AcceptChanges, while the row still holds
                                ' both its original and current versions.
                                mDataRow.AcceptChanges() 'stops HasChanges from returning True
                                If broadCastEvents Then
                                    Broadcast(soAction, ID)
                                End If
                                ' Later updates locate the row by OldId through @WhereId, so this
                                ' has to point at the saved ID before the next SaveRecord.
                                OldId = ID 'allows the Id to be changed now.
                                mbIsNew = False
                                methResult.Result = IMethodResult.MethodResultStatus.OK
                            End If

                        Catch ex As Exception
                            ' On an exception, mbIsNew and the row's pending changes are left as
                            ' they were, so calling SaveRecord again repeats the same insert or
                            ' update.
                            methResult = New MethodResult("Error Saving Computer Registry", ex)
                        End Try
                        Return methResult
                    End If
                End If
        End Select

    End Function
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' This record type has no checked-list children, so every call throws.
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName)

    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen from mbIsNew and the parameters from bIsInsert. SaveRecord passes
    ''' mbIsNew for both, which keeps the SQL text and the parameter directions consistent.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim MyDbCommand As DbCommand = Nothing
        Dim sb As New StringBuilder
        If mbIsNew Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
        Return MyDbCommand

    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
        Dim SB As New StringBuilder
        SB.Append("INSERT INTO [Core].[ComputerRegistry](")
        SB.Append("ComputerName")
        SB.Append(", " & ComputerRegistry.DISPLAY_FIELDNAME)
        SB.Append(", KeyName")
        SB.Append(", KeyValue")
        SB.Append(", XMLValue")
        SB.Append(") VALUES(")
        SB.Append(" @ComputerName")
        SB.Append(", @" & ComputerRegistry.DISPLAY_FIELDNAME)
        SB.Append(", @KeyName")
        SB.Append(", @KeyValue")
        SB.Append(", @XMLValue")
        ' The second statement runs in the same batch. SCOPE_IDENTITY returns the identity just
        ' inserted in this scope, so both the new ID and the timestamp come from the inserted row
        ' and are returned through the ReturnId and ConcurTimeStamp output parameters.
        SB.Append("); SELECT @ReturnId=SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ComputerRegistry]WHERE ComputerRegistryID=SCOPE_IDENTITY()")

        Dim mySQL As String = SB.ToString
        Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(mySQL)
        SB = Nothing

        Return MyDbCommand
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand
        Dim SB As New StringBuilder

        'UPDATE Part
        SB.Append("UPDATE [Core].[ComputerRegistry] SET ")
        SB.Append(SaveRecordUpdateSQLGet)
        SB.Append(" WHERE ComputerRegistryID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        'SELECT Part
        SB.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ComputerRegistry] WHERE ComputerRegistryID=@WhereId")
        Dim mySQL As String = SB.ToString
        Dim MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(mySQL)
        ' Bound to OldId rather than ID, so the UPDATE finds the row by the ID it was loaded or
        ' last saved with.
        MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)
        SB = Nothing
        Return MyDbCommand
    End Function

    ''' <summary>
    ''' Parameter names here are given without the @ prefix, except for the timestamp. That one is
    ''' added straight to the SqlCommand's parameter collection, so the command built by MyDb must
    ''' be a SqlCommand or the CType cast throws InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        MyDb.AddInParameter(MyDbCommand, "ComputerName", DbType.AnsiString, ComputerName)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, BranchName)
        MyDb.AddInParameter(MyDbCommand, "KeyName", DbType.AnsiString, KeyName)
        MyDb.AddInParameter(MyDbCommand, "KeyValue", DbType.AnsiString, KeyValue)
        If XMLValue Is Nothing OrElse IsDBNull(XMLValue) Then
            MyDb.AddInParameter(MyDbCommand, "XMLValue", DbType.AnsiString, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "XMLValue", DbType.AnsiString, XMLValue)
        End If

        Dim par As SqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter only receives the new value. An
        ' update sends the loaded timestamp for the WHERE clause and receives the new one through
        ' the same parameter.
        If bIsInsert Then
            par.Direction = ParameterDirection.Output
        Else
            par.Direction = ParameterDirection.InputOutput
            par.Value = ConcurTimeStamp
        End If

        ' Filled by both statements, but SaveRecord reads it only after an insert.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>check the business rules and return the list of broken rules</summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks only for empty required names. Because the setters trim, a name of "   " is
        ' stored as "" and produces the matching message. KeyValue and XMLValue may be empty.
        Dim validateRecordResultCollection As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(ComputerName) Then
            validateRecordResultCollection.Add(New ValidateRecordResult("ComputerName", "Computer Name must be specified."))
        End If
        If String.IsNullOrEmpty(BranchName) Then
            validateRecordResultCollection.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Branch Name must be specified."))
        End If
        If String.IsNullOrEmpty(KeyName) Then
            validateRecordResultCollection.Add(New ValidateRecordResult("KeyName", "Key Name must be specified."))
        End If
        Return validateRecordResultCollection

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The uniqueness query is skipped only for a new record when SkipDbUniquesness is also
        ' set. Updates are always checked. The timestamp check below runs in every case.
        If Not (SkipDbUniquesness And IsNew) Then
            'check UNIQUE constraints against the database
            Dim filterA As New FilterArguments
            With filterA
                .ComputerName = Me.ComputerName
                .BranchName = Me.BranchName
                .KeyName = Me.KeyName
                'exclude the current record so that updates are handled too
                .Id("<>") = CInt(ID)
            End With
            ' No WHERE clause here; Data.CreateCommand receives filterA along with this text to
            ' build it.
            Dim sql As String = "SELECT COUNT(ComputerRegistryID) AS Tally FROM [Core].[ComputerRegistry] "
            Dim tally As Integer
            Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterA, sql)
                ' The default 0 is passed alongside the command.
                tally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, MyDbCommand, 0)
            End Using
            If tally > 0 Then
                errors.Add(New ValidateRecordResult(ComputerRegistry.ID_FIELDNAME, "Record already exists."))
            End If
        End If
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Filters on the record's ID and its in-memory timestamp and hands them to the base overload.
    ''' An unsaved record filters on ID 0 with a Nothing timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(ID)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The action is set only for the Broadcast calls in the branches below.
        Dim soAction As zalbeRexAction = zalbeRexAction.Delete
        ' Equals compares with a boxed Integer 0, so only an Integer zero gives the validation
        ' error here. A Long 0 or the string "0" is not equal and goes on to the delete path.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to delete " & ClassNameAsWords & " & record where ComputerRegistryID has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.FatWeb
                    Dim methResult2 As New MethodResult
                    ' The Web and FatWeb clients delegate the delete, passing EnforceDelete and
                    ' ignoreWarnings to the provider. Broadcast runs only after the provider
                    ' reports success.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(DirectCast(Me, IDataObject), value, ignoreWarnings, EnforceDelete, methResult2.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(soAction, value)
                        End If
                        methResult2.Result = IMethodResult.MethodResultStatus.OK
                    Else
                        methResult2.Result = IMethodResult.MethodResultStatus.CannotDeleteData
                    End If
                    Return methResult2
                Case Else
                    Dim methResult2 As IMethodResult
                    Try
                        'Is Record OK to Delete
                        methResult2 = Me.OpenRecord(value)
                        'Don't call MyBase.DeleteRecordOK here
                        If methResult2.Result <> IMethodResult.MethodResultStatus.OK Then
                            Return methResult2 'all done because Open Record didn't work
                        End If
                        ' ignoreWarnings is passed as True, so in the local branch this check
                        ' stops the delete only when an error message is present. The caller's
                        ' ignoreWarnings reaches only DeleteChildren.
                        methResult2 = Me.DeleteRecordOK(value, True)
                        If methResult2.Result <> IMethodResult.MethodResultStatus.OK Then
                            Return methResult2
                        End If

                        'Delete All Children first
                        methResult2 = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If methResult2.Result <> IMethodResult.MethodResultStatus.OK Then
                            Return methResult2 'all done because Delete Children didn't work
                        End If

                        'Delete record 
                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = CInt(value)
                        End With
                        Using MyDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ' Runs only after the open, DeleteRecordOK and DeleteChildren have all
                            ' returned OK. The record is then marked deleted, audited and, if
                            ' requested, broadcast, in that order.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()


                        'Do broadcast
                        If broadCastEvents Then Broadcast(soAction, value)
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    Catch ex As Exception
                        ' An SqlException numbered 547 is turned into a foreign-key message by
                        ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                        ' exception gets the generic delete message with its text appended.
                        If TypeOf (ex) Is SqlException Then
                            If DirectCast(ex, SqlException).Number = 547 Then
                                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            End If
                        End If
                        Return New MethodResult("Error Deleting 'Computer Registry' Record: " & ex.Message, ex)
                    End Try


            End Select
        End If


    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Starts as a ValidationError, and each branch then sets or replaces the status. The Web
        ' and FatWeb provider fills ErrorMessage and WarningMessage on this same object.
        Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.ValidationError)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.FatWeb
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(DirectCast(Me, IDataObject), value, methResult.ErrorMessage, methResult.WarningMessage, ignoreWarnings) Then
                    methResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return methResult
            Case Else
                ' Locally, an error message ends the check first. ignoreWarnings True then returns
                ' a fresh OK, and otherwise any warning text returns the result with its
                ' ValidationError status.
                If Len(methResult.ErrorMessage) > 0 Then
                    'There is an error so cannot delete
                    Return methResult
                End If
                'If there are any warnings then stop  
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK) 'user wishes to ignore warnings
                ElseIf Len(methResult.WarningMessage) > 0 Then
                    Return methResult
                End If

                methResult.Result = IMethodResult.MethodResultStatus.OK
                Return methResult
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The fresh instance used by the base overload is built from mSysArgs only, so it is not
        ' attached to this object's transaction.
        Return DeleteRecordsByIds(New ComputerRegistry(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult


        ' An empty FilterArguments adds no filter, so the base method is asked to delete across
        ' the whole table. Both flags are passed as False.
        Dim fa As New FilterArguments
        Return DeleteRecordsByFilterArguments(fa, False, False)


    End Function

    ''' <summary>
    ''' This table has no child records to remove, so the method returns OK for any value.
    ''' DeleteRecord still calls it between DeleteRecordOK and the actual delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Computer Registry", ex)
        End Try

    End Function

    ''' <summary>Lists all the records as a queryable collection of business objects.</summary>
    ''' <returns>a collection of ComputerRegistry business objects.</returns>
    Public Function ComputerRegistrys() As IQueryable(Of ComputerRegistry)

        Return ComputerRegistrys(New FilterArguments())

    End Function

    ''' <summary>Lists the records according to specified filter arguments as collection of business objects.</summary>
    ''' <param name="filterArgs">Contains filters to be added to a standard database query.</param>
    ''' <returns>a collection of ComputerRegistry business objects.</returns>
    Private Function ComputerRegistrys(ByVal filterArgs As IFilterArguments) As IQueryable(Of ComputerRegistry)

        ' For every client type, rows are read through DalvaVanProvider.ExecuteDataTable. Each row
        ' opens into a new instance that shares this object's system arguments and transaction.
        ' The list is filled before AsQueryable, so later queries on the result run in memory over
        ' those objects.
        Dim retList As New List(Of ComputerRegistry)
        Dim sql As String = "SELECT  ComputerRegistryID, ComputerName, BranchName, KeyName, KeyValue, XMLValue, CreatedDateTime, ConcurTimeStamp FROM [Core].[ComputerRegistry]"
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim orderBySql As String = ""

        Try
            Dim dt As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(DirectCast(Me, IDataObject), sql, filterArgs, orderBySql)
            Dim newObject As ComputerRegistry
            For Each row As DataRow In dt.Rows
                newObject = New ComputerRegistry(mSysArgs, mDbTransaction)
                newObject.OpenRecordByDataRow(row)
                retList.Add(newObject)
            Next

            Return retList.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ''' <summary>Lists the records as an ADO.Net DataTable.</summary>
    ''' <returns>an ADO.Net DataTable</returns>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        ' An empty FilterArguments returns all rows.
        Return ListAsDataTable(New FilterArguments())

    End Function

    ''' <summary>Lists the records according to specified filter arguments as an ADO.Net DataTable.</summary>
    ''' <param name="filterArgs">Contains filters to be added to a standard database query.</param>
    ''' <returns>an ADO.Net DataTable</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim sql As String
        Dim orderBySql, groupBySql, whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.FatWeb
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(DirectCast(Me, IDataObject), filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is supported, and VB string comparison
                ' treats Nothing as equal to "", so Nothing also takes the first case. Any other
                ' value throws before a query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = Data.CreateWhereFromArrayList(filterArgs)
                Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
                End Using
        End Select


    End Function
    ''' <summary>Fetches the list of records as a data table suitable to be loaded into a combo control.</summary>
    ''' <returns>a formatted data table</returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        ' Uses an empty filter, so every row is listed.
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>Fetches the list of records according to specified filter arguments as a data table suitable to be loaded into a combo control.</summary>
    ''' <returns>a formatted data table</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' The combo list has two columns, ID and Computer Name, sorted by computer name. The empty
        ' sqlWhere is passed as the last argument to the base overload along with the generated
        ' WHERE text.
        Dim sqlSelect As String = ""
        Dim sqlWhere, sqlWhereA, sqlOrderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlWhere = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  " _
                    & "[Core].[ComputerRegistry].ComputerRegistryID AS [ID], " _
                    & "[Core].[ComputerRegistry].ComputerName AS [Computer Name] " _
                    & "FROM [Core].[ComputerRegistry]"

                sqlOrderBy = " ORDER BY [Core].[ComputerRegistry].ComputerName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhereA = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhereA, sqlOrderBy, sqlWhere)


    End Function

    ''' <summary>
    ''' A method to test whether a row in a DataTable is actually unique and not displayable in a combo control more than once
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Uses the same three columns as the database uniqueness check in
        ' ValidateRecordUsingDatabase.
        Dim fields As String() = {"ComputerName", DISPLAY_FIELDNAME, "KeyName"}
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySQL As String = ""

        ' Sorts by the full three-name key, so all keys for one computer and branch appear
        ' together.
        orderBySQL = " ORDER BY " _
                                   & " [Core].[ComputerRegistry].[ComputerName] ASC" _
                                   & ", [Core].[ComputerRegistry].[BranchName] ASC" _
                                   & ", [Core].[ComputerRegistry].[KeyName] ASC"

        Return FetchList(filterArgs, orderBySQL)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

        ' A Nothing filter is replaced with an empty one, so callers may pass Nothing to list
        ' every row.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sqlSelect As String
        Dim sqlWhere, sqlWhereA As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Column aliases become the grid headers. The branch column alias comes from
                ' DISPLAY_FIELDNAME_AS, and the timestamp is included so the caller gets it with
                ' each row.
                sqlSelect = "SELECT " _
                    & "[Core].[ComputerRegistry].ComputerRegistryID AS [ID], " _
                    & "[Core].[ComputerRegistry].ComputerName AS [Computer Name], " _
                    & "[Core].[ComputerRegistry]." & DISPLAY_FIELDNAME & " AS [" & DISPLAY_FIELDNAME_AS & "], " _
                    & "[Core].[ComputerRegistry].KeyName AS [Key Name], " _
                    & "[Core].[ComputerRegistry].KeyValue AS [Key Value], " _
                    & "[Core].[ComputerRegistry].XMLValue AS [XMLValue], " _
                    & "[Core].[ComputerRegistry].ConcurTimeStamp AS [Concur Time Stamp] " _
                    & "FROM [Core].[ComputerRegistry] "

                sqlWhereA = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySQL, sqlWhereA)

    End Function

    ''' <summary>
    ''' Locally no fetch names are defined, so every name throws. Only the Web and FatWeb provider
    ''' can answer this call.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.FatWeb
                Return mSysArgs.DalvaVanProvider.FetchDataSet(DirectCast(Me, IDataObject), fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    'Public Functions for Performing Generic Operations using the data access Layer

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        ' Locally the call fails with a message in errmsg instead of an exception.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.FatWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errmsg As String) As Boolean

        ' Same split as the string overload: the provider handles Web and FatWeb, and every other
        ' client gets False and an errmsg.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.FatWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), fetchName, dsData, errmsg)
            Case Else
                errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>Lists the records as collection of business objects.</summary>
    ''' <returns>a collection of ComputerRegistry business objects.</returns>
    Public Function ListAsComputerRegistrys() As List(Of ComputerRegistry)
        ' Passes Nothing as the filter to the private overload, which hands it unchanged to
        ' Data.CreateWhereFromArrayList and the provider.
        Return ListAsComputerRegistrys(Nothing)
    End Function

    ''' <summary>Lists the records according to specified filter arguments as collection of business objects.</summary>
    ''' <param name="filterArgs">Contains filters to be added to a standard database query.</param>
    ''' <returns>a collection of ComputerRegistry business objects.</returns>
    Private Function ListAsComputerRegistrys(ByVal filterArgs As IFilterArguments) As List(Of ComputerRegistry)

        ' Works like the private ComputerRegistrys overload but returns the List itself rather
        ' than a queryable array.
        Dim retList As New List(Of ComputerRegistry)
        Dim sql As String = "SELECT  ComputerRegistryID, ComputerName, BranchName, KeyName, KeyValue, XMLValue, CreatedDateTime, ConcurTimeStamp FROM [Core].[ComputerRegistry]"
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim orderBySql As String = ""

        Try
            Dim dt As DataTable = mSysArgs.DalvaVanProvider.ExecuteDataTable(DirectCast(Me, IDataObject), sql, filterArgs, orderBySql)
            Dim newObject As ComputerRegistry
            For Each row As DataRow In dt.Rows
                newObject = New ComputerRegistry(mSysArgs, mDbTransaction)
                newObject.OpenRecordByDataRow(row)
                retList.Add(newObject)
            Next
            Return retList

        Catch ex As Exception
            Throw ex

        End Try

    End Function

#Region "New"
    ''' <summary>Creates a new instance.</summary>
    Public Sub New()

    End Sub
    ''' <summary>Creates a new instance using the specified system arguments.</summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' All setup for this class happens in NewCommon, which the transaction-only constructor
        ' does not call itself.
        NewCommon(sysArgs, Nothing)
    End Sub

    ''' <summary>Creates a new class instance attached to the specified transaction.</summary>
    ''' <remarks>
    ''' Call this constructor to create a new class instance that shares an existing transaction.
    ''' </remarks>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        ' Attaches to the given transaction through the base constructor only. It does not call
        ' this class's NewCommon, so ClassNameAsWords, UsesDeletedDate and the machine name are
        ' not set here.
        MyBase.New(transaction)
    End Sub

    ''' <summary>Constructor </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The base initialisation runs first, then this class sets its own label, sets UsesDeletedDate
    ''' to False and records the machine name once for the lifetime of the instance.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = False
        mComputerRegistryComputerName = System.Environment.MachineName
    End Sub
#End Region

    ''' <summary>
    ''' The column list matches the column order built in mDataTableInit and the order in
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ComputerRegistryID, ComputerName, BranchName, KeyName, KeyValue, XMLValue, CreatedDateTime, ConcurTimeStamp FROM [Core].[ComputerRegistry]"
    End Function

    ''' <summary>
    ''' Attach the record data to the business object
    ''' </summary>
    ''' <returns>
    ''' A dictionary collection containing the Database Object's data
    ''' </returns>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Builds the dictionary from the current row, so the getter reflects unsaved edits as
            ' well.
            Return Data.DataRowToRecordData(mDataRow)

        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created with NewData only when none exists, so the incoming dictionary can
            ' be copied into it. OldId then follows the incoming ID, and an ID of 0 marks the
            ' record as new. For example, ComputerRegistryID 12 leads to an UPDATE where @WhereId
            ' is 12, while 0 leads to an INSERT.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID

            mbIsNew = CInt(mDataRow(ComputerRegistry.ID_FIELDNAME)) = 0

        End Set
    End Property

    ''' <summary>
    ''' The defaults carry meaning: ID 0 marks an unsaved record, empty strings let the CStr getters
    ''' work on a new row, and XMLValue starts as DBNull, which its getter reads as "".
    ''' CreatedDateTime has no default, so its getter returns Date.MinValue until a value is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'Establish columns for mDataTable

        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(ComputerRegistry.ID_FIELDNAME, GetType(Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("ComputerName", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("KeyName", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("KeyValue", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("XMLValue", GetType(String))
            col.DefaultValue = DBNull.Value
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With

    End Sub

    ''' <summary>
    ''' Maps the interface member onto the public method of the same name.
    ''' </summary>
    Public Function IRadComputerRegistry_OpenRecordByComputerNameBranchNameKeyName(ByVal computerName As String, ByVal branchName As String, ByVal keyName As String) As IMethodResult Implements IRadComputerRegistry.OpenRecordByComputerNameBranchNameKeyName
        Return OpenRecordByComputerNameBranchNameKeyName(computerName, branchName, keyName)
    End Function

    ''' <summary>
    ''' Any non-OK open result, not only a missing row, returns szDefault. A found row returns its
    ''' KeyValue text as stored.
    ''' </summary>
    Function GetValue(ComputerName As String, BranchName As String, KeyName As String, szDefault As String) As String Implements IRadComputerRegistry.GetValue

        If OpenRecordByComputerNameBranchNameKeyName(ComputerName, BranchName, KeyName).Result = IMethodResult.MethodResultStatus.OK Then
            Return KeyValue
        Else
            Return szDefault
        End If

    End Function

    ''' <summary>Get an integer that has been stored in the Computer Registry by specifying the unique record details.</summary>
    ''' <param name="ComputerName">Computer Name to search for.</param>
    ''' <param name="BranchName">Branch Name to search for.</param>
    ''' <param name="KeyName">Key Name to search for</param>
    ''' <param name="DefaultValue">If Computer Registry record does not exist, return this as the default value.</param>
    ''' <returns>An integer.</returns>
    Public Shared Function SharedGetInt32(ByRef MyDb As Database,
                                   ByRef MyDbTransaction As DbTransaction,
                                   ByVal ComputerName As String,
                                   ByVal BranchName As String,
                                   ByVal KeyName As String,
                                   ByVal DefaultValue As Integer) As Integer

        ' Needs no instance: it runs its own parameterised query against the given Database and
        ' transaction, so it can be called before any ComputerRegistry object exists.
        Dim sql As String = "SELECT KeyValue FROM Core.ComputerRegistry WHERE ComputerName = @ComputerName AND BranchName = @BranchName AND KeyName = @KeyName"
        Try
            Using MyDbCommand As DbCommand = MyDb.GetSqlStringCommand(sql)
                MyDb.AddInParameter(MyDbCommand, "ComputerName", DbType.AnsiString, ComputerName)
                MyDb.AddInParameter(MyDbCommand, "BranchName", DbType.AnsiString, BranchName)
                MyDb.AddInParameter(MyDbCommand, "KeyName", DbType.String, KeyName)
                ' With no transaction, the query runs outside any transaction. A missing row or a
                ' NULL value gives DefaultValue.
                Return Data.ExecuteScalar(Of Integer)(MyDb, MyDbTransaction, MyDbCommand, DefaultValue)
            End Using
        Catch ex As Exception
            ' Any exception from building or running the query, or from converting its result,
            ' returns DefaultValue instead of reaching the caller.
            Return DefaultValue
        End Try

    End Function

    ''' <summary>Get an integer that has been stored in the Computer Registry by specifying the unique record details.</summary>
    ''' <param name="ComputerName">Computer Name to search for.</param>
    ''' <param name="BranchName">Branch Name to search for.</param>
    ''' <param name="KeyName">Key Name to search for.</param>
    ''' <param name="DefaultValue">If Computer Registry record does not exist, return this as the default value.</param>
    ''' <returns>An integer.</returns>
    Public Function GetInt32(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal DefaultValue As Integer) As Integer Implements IRadComputerRegistry.GetInt32

        ' The default applies only when the open fails. A found row's text goes through CInt,
        ' which rounds half to even ("7" gives 7, "2.5" gives 2), and an empty or non-numeric
        ' KeyValue throws to the caller.
        If OpenRecordByComputerNameBranchNameKeyName(ComputerName, BranchName, KeyName).Result = IMethodResult.MethodResultStatus.OK Then
            Return CInt(KeyValue)
        Else
            Return DefaultValue
        End If

    End Function

    Function GetDouble(ComputerName As String, BranchName As String, KeyName As String, DefaultValue As Double) As Double Implements IRadComputerRegistry.GetDouble

        If OpenRecordByComputerNameBranchNameKeyName(ComputerName, BranchName, KeyName).Result = IMethodResult.MethodResultStatus.OK Then
            ' CDbl parses with the current culture, matching SetDouble's Value.ToString. A value
            ' saved as "1,5" under a culture with a comma decimal separator is therefore read
            ' correctly only under a similar culture.
            Return CDbl(KeyValue)
        Else
            Return DefaultValue
        End If

    End Function

    ''' <summary>
    ''' Only an empty ComputerName is rejected up front. Empty branch or key names are left to
    ''' ValidateRecord, which makes SaveRecord fail and this method throw. For example, the first
    ''' SetValue("PC1", "Printing", "Copies", "3") finds no row, calls AddNew and inserts. A later
    ''' call with "4" opens that row and updates it, guarded by its timestamp.
    ''' </summary>
    Public Sub SetValue(ComputerName As String, BranchName As String, KeyName As String, Value As String) Implements IRadComputerRegistry.SetValue

        If Len(ComputerName) = 0 Then
            Throw New ApplicationException("Computer Registry Computer Name not set.")

        End If

        Dim MethResult As IMethodResult = OpenRecordByComputerNameBranchNameKeyName(ComputerName, BranchName, KeyName)
        Select Case MethResult.Result
            ' A found row is already loaded, so only KeyValue changes below. Writing the same text
            ' again leaves HasChanges False, and SaveRecord then returns OK without SQL.
            Case IMethodResult.MethodResultStatus.OK
            Case IMethodResult.MethodResultStatus.NoRecordFound
                ' AddNew replaces the row, so the three names must be assigned after it.
                Me.AddNew()

                Me.ComputerName = ComputerName
                Me.BranchName = BranchName
                Me.KeyName = KeyName
            Case Else
                Throw New ApplicationException("Error Saving Computer Registry Value, Open Record Failed: " & MethResult.ErrorMessage)
        End Select

        Me.KeyValue = Value
        MethResult = Me.SaveRecord()
        If MethResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException("Error Saving Computer Registry Value: " & MethResult.ErrorMessage)
        End If

    End Sub
    Public Sub SetInt32(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Integer) Implements IRadComputerRegistry.SetInt32

        ' Stored as the integer's text, for example 7 as "7", which GetInt32 converts back with
        ' CInt.
        SetValue(ComputerName, BranchName, KeyName, Value.ToString)

    End Sub

    Public Sub SetDouble(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal Value As Double) Implements IRadComputerRegistry.SetDouble

        ' Double.ToString uses the current culture, so the stored text follows the machine's
        ' decimal separator.
        SetValue(ComputerName, BranchName, KeyName, Value.ToString)

    End Sub

    ''' <summary>
    ''' There is no default parameter: a failed open returns "", which is the same thing the
    ''' XMLValue getter returns for a row whose XMLValue is DBNull.
    ''' </summary>
    Public Function GetText(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String) As String Implements IRadComputerRegistry.GetText

        If OpenRecordByComputerNameBranchNameKeyName(ComputerName, BranchName, KeyName).Result = IMethodResult.MethodResultStatus.OK Then
            Return XMLValue
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Unlike SetValue, there is no up-front check on ComputerName, so an empty name fails in
    ''' ValidateRecord during SaveRecord and surfaces as the exception below. Only XMLValue is
    ''' assigned, so an existing KeyValue on the same row is kept.
    ''' </summary>
    Public Sub SetText(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal szXMLValue As String) Implements IRadComputerRegistry.SetText

        Dim MethResult As IMethodResult = OpenRecordByComputerNameBranchNameKeyName(ComputerName, BranchName, KeyName)
        Select Case MethResult.Result
            Case IMethodResult.MethodResultStatus.OK

            Case IMethodResult.MethodResultStatus.NoRecordFound
                AddNew()
                Me.ComputerName = ComputerName
                Me.BranchName = BranchName
                Me.KeyName = KeyName
            Case Else
                Throw New ApplicationException("Error Saving Computer Registry Text, Open Record Failed: " & MethResult.ErrorMessage)
        End Select


        Me.XMLValue = szXMLValue
        MethResult = Me.SaveRecord()
        If MethResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException("Error Saving Computer Registry Text: " & MethResult.ErrorMessage)
        End If

    End Sub

    Public Function GetBool(ByVal ComputerName As String, ByVal BranchName As String, ByVal KeyName As String, ByVal bDefault As Boolean) As Boolean Implements IRadComputerRegistry.GetBool

        If OpenRecordByComputerNameBranchNameKeyName(ComputerName, BranchName, KeyName).Result = IMethodResult.MethodResultStatus.OK Then
            ' SetBool stores "True" or "False", which CBool accepts. CBool also accepts numeric
            ' text such as "0" or "1", while empty or other text throws.
            Return CBool(KeyValue)
        Else
            Return bDefault
        End If

    End Function

    Public Sub SetBool(ByVal ComputerName As String, ByVal szBranchName As String, ByVal szKeyName As String, ByVal Value As Boolean) Implements IRadComputerRegistry.SetBool

        ' Boolean.ToString writes "True" or "False", the forms GetBool reads back.
        SetValue(ComputerName, szBranchName, szKeyName, Value.ToString)

    End Sub

    ''' <summary>
    ''' This overload has no computer name argument. It uses the name of this machine, taken when
    ''' the instance was created.
    ''' </summary>
    Public Function GetDouble(ByVal szBranchName As String, ByVal szKeyName As String, ByVal dblDefault As Double) As Double

        ' Uses the machine name captured at construction instead of a caller-supplied computer
        ' name, so an instance built with the parameterless constructor searches for an empty
        ' computer name.
        If OpenRecordByComputerNameBranchNameKeyName(mComputerRegistryComputerName, szBranchName, szKeyName).Result = IMethodResult.MethodResultStatus.OK Then
            Return CDbl(KeyValue)
        Else
            Return dblDefault
        End If

    End Function


#Region "FilterArguments"
    ''' <summary>This is a class to define more filters that could be applied to queries in the business logic or presentation layer</summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional operator defaults to "=". ValidateRecordUsingDatabase sets it to "&lt;&gt;"
        ''' to exclude the current record. The getter returns 0 when no ID filter has been set.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, ID_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ComputerRegistry.TABLE_NAME, ID_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each filter property follows the same pattern: the setter records table, column, DbType,
        ''' value and operator with SetFilter, and the getter returns the stored value or the given
        ''' default, here "", when that column has no filter.
        ''' </summary>
        Public Property [ComputerName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ComputerName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(ComputerRegistry.TABLE_NAME, "ComputerName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [BranchName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ComputerRegistry.TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [KeyName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "KeyName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(ComputerRegistry.TABLE_NAME, "KeyName", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [KeyValue](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "KeyValue", "")
            End Get
            Set(ByVal value As String)
                SetFilter(ComputerRegistry.TABLE_NAME, "KeyValue", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [XMLValue](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "XMLValue", "")
            End Get
            Set(ByVal value As String)
                SetFilter(ComputerRegistry.TABLE_NAME, "XMLValue", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue when no CreatedDateTime filter has been set.
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ComputerRegistry.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime through the base SetDateRange, instead of the
        ''' single comparison the property above gives.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ComputerRegistry.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent sets this filter together with Id to check that the stored
                ' row still carries the loaded timestamp.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(ComputerRegistry.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

    Partial Public Class FieldNames
        ''' <summary>
        ''' There are no constants for the ID or BranchName columns; ToArray writes those two as
        ''' literals.
        ''' </summary>
        Public Const ComputerName As String = "ComputerName"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const KeyName As String = "KeyName"
        Public Const KeyValue As String = "KeyValue"
        Public Const XMLValue As String = "XMLValue"


        Public Shared Function ToArray() As String()
            ' The order matches mDataTableInit and the SELECT lists. GetFieldNames returns this
            ' array and InitDataRow passes it to the base class as the fields to initialise.
            Return {"ComputerRegistryID", ComputerName, "BranchName", KeyName, KeyValue, XMLValue, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

End Class
