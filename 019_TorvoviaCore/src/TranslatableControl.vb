' Maps rows of the [Core].[TranslatableControl] table onto an editable business object and
' supplies its list, combo, filter, save and delete operations. Every field value lives in one
' DataRow (mDataRow) whose columns mDataTableInit defines, and the typed properties read and write
' that row directly. The mbIsNew and OldId flags decide whether SaveRecord builds an INSERT or an
' UPDATE and which row the UPDATE targets, and SaveRecord resets both flags after a successful
' save. Mobile and REST clients do not touch the database here: most operations hand the object to
' mSysArgs.DalvaVanProvider, while other clients build SQL commands run through the base class
' helpers. The nested FilterArguments class holds the typed filter conditions that the open,
' exists, count and list methods pass to the base class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports Dapper
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class TranslatableControl
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Name in words that NewCommon copies into ClassNameAsWords; it appears in delete error
    ''' messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Translatable Control"
    ''' <summary>
    ''' Bracketed table name used by the nested FilterArguments for every filter condition and
    ''' returned by the TableName property.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[TranslatableControl]"
    ''' <summary>
    ''' ControlType is the column used for the display, find and combo members, for the duplicate
    ''' check and for the validation error key, and it is also the name of the INSERT parameter.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ControlType"
    ''' <summary>
    ''' List query for ListAsDataTable; the base helper appends the WHERE clause built from the
    ''' filter, then LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TranslatableControlID, ControlType AS [Control Type] FROM [Core].[TranslatableControl]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ControlType"
#End Region

    ''' <summary>
    ''' Lets base class code create filter objects of this class's nested FilterArguments type, so
    ''' column names and table prefixes match this table.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Returns the Database pFieldname for a specified Property
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Maps a property name used in a filter expression to its column. Only ID is renamed, e.g.
        ' "ID" gives "TranslatableControlID". Any property not listed, such as DeletedDate, raises
        ' NotSupportedException instead of returning a name.
        Select Case m.Name
            Case "ID"
                Return "TranslatableControlID"

            Case "ControlType"
                Return "ControlType"

            Case "ChildControlsProperty"
                Return "ChildControlsProperty"

            Case "TextProperty"
                Return "TextProperty"

            Case "EnabledProperty"
                Return "EnabledProperty"

            Case "VisibleProperty"
                Return "VisibleProperty"

            Case "KeyValueMember"
                Return "KeyValueMember"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "NameProperty"
                Return "NameProperty"

            Case "IsUserControl"
                Return "IsUserControl"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' This Table/Object does not have GenericUIEnabled
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returning False makes this object report that it takes no part in the generic UI.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns the ControlType text, because UniqueDescription is built from that single field.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from ControlType alone, so a row whose ControlType is "  Grid " after
    ''' trimming describes itself as "Grid".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(ControlType)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both resolve to ControlType, while PrimaryKeyFieldName and
    ''' ValueMember name the identity column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "TranslatableControlID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "TranslatableControlID"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            ' Delegates to the base check; DeleteRecord sets RecordIsDeleted so that this check
            ' does not report a deleted record as changed by another user.
            Return MyBase.ObjectHasBeenUpdated 'handles deletion
        End Get
    End Property

    Public Overrides Property ID As Object
        Get
            ' A DBNull key reads as 0, and the rest of the class uses 0 to mean "not yet saved"
            ' (see RecordData, OpenRecord and DeleteRecord).
            If IsDBNull(mDataRow("TranslatableControlID")) Then
                Return 0
            Else
                Return mDataRow("TranslatableControlID")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter afterwards reports 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("TranslatableControlID") = DBNull.Value
            Else
                mDataRow("TranslatableControlID") = value
            End If
        End Set
    End Property

    <DisplayName("Control Type"), RadPropertyKey("[Core].[TranslatableControl]", "ControlType")>
    <StringLength(100)>
    <Required(ErrorMessage:="Control Type is required")>
    Public Property ControlType() As String
        Get
            ' Reads the ControlType column through the DISPLAY_FIELDNAME constant, so renaming
            ' that constant moves the property to another column.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Values are trimmed before storage, so "  TextBox " is saved as "TextBox", and an
            ' all-space value becomes "", which ValidateRecord rejects.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Child Controls Property"), RadPropertyKey("[Core].[TranslatableControl]", "ChildControlsProperty")>
    <StringLength(100)>
    Public Property ChildControlsProperty() As String
        Get
            ' The string properties from here down to KeyValueMember follow one pattern: each
            ' reads its column as is and stores the trimmed value on set.
            Return mDataRow("ChildControlsProperty")
        End Get
        Set(ByVal value As String)
            mDataRow("ChildControlsProperty") = Trim(value)
        End Set
    End Property

    <DisplayName("Text Property"), RadPropertyKey("[Core].[TranslatableControl]", "TextProperty")>
    <StringLength(100)>
    Public Property TextProperty() As String
        Get
            Return mDataRow("TextProperty")
        End Get
        Set(ByVal value As String)
            mDataRow("TextProperty") = Trim(value)
        End Set
    End Property

    <DisplayName("Enabled Property"), RadPropertyKey("[Core].[TranslatableControl]", "EnabledProperty")>
    <StringLength(100)>
    Public Property EnabledProperty() As String
        Get
            Return mDataRow("EnabledProperty")
        End Get
        Set(ByVal value As String)
            mDataRow("EnabledProperty") = Trim(value)
        End Set
    End Property

    <DisplayName("Visible Property"), RadPropertyKey("[Core].[TranslatableControl]", "VisibleProperty")>
    <StringLength(100)>
    Public Property VisibleProperty() As String
        Get
            Return mDataRow("VisibleProperty")
        End Get
        Set(ByVal value As String)
            mDataRow("VisibleProperty") = Trim(value)
        End Set
    End Property

    <DisplayName("Key Value Member"), RadPropertyKey("[Core].[TranslatableControl]", "KeyValueMember")>
    <StringLength(100)>
    Public Property KeyValueMember() As String
        Get
            Return mDataRow("KeyValueMember")
        End Get
        Set(ByVal value As String)
            mDataRow("KeyValueMember") = Trim(value)
        End Set
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey("[Core].[TranslatableControl]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull stamp, which a row has before its first save, is returned as Nothing so
            ' callers can test it without handling DBNull.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            ' The stored stamp is what CreateUpdateDbCommand sends as @ConcurTimeStamp and what
            ' IsTimeStampCurrent compares, so overwriting it changes which database version an
            ' update expects to find.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey("[Core].[TranslatableControl]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so until AddNew or a load fills it this returns Nothing,
            ' which for a Date is the default value 1/1/0001.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    <DisplayName("Name Property"), RadPropertyKey("[Core].[TranslatableControl]", "NameProperty")>
    <StringLength(100)>
    <Required(ErrorMessage:="Name Property is required")>
    Public Property NameProperty() As String
        Get
            ' Trimmed like the other strings; the Required attribute applies to this property, but
            ' ValidateRecord reports only an empty ControlType.
            Return mDataRow("NameProperty")
        End Get
        Set(ByVal value As String)
            mDataRow("NameProperty") = Trim(value)
        End Set
    End Property

    <DisplayName("Is User Control"), RadPropertyKey("[Core].[TranslatableControl]", "IsUserControl")>
    <UIHint("CheckBox")>
    Public Property IsUserControl() As Boolean
        Get
            ' Stored as a Boolean column whose default is False (see mDataTableInit), and sent as
            ' a DbType.Boolean parameter on save.
            Return mDataRow("IsUserControl")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsUserControl") = value
        End Set
    End Property

    ''' <summary>
    ''' Placeholder date: reads give the default Date value and writes are discarded, consistent
    ''' with NewCommon setting UsesDeletedDate = False.
    ''' </summary>
    Public Property DeletedDate() As Date
        Get
            Return Nothing
        End Get
        Set(ByVal value As Date)
        End Set
    End Property

    ''' <summary>
    ''' Initilise a new record with default values.  Not committed to the DATABASE until SaveRecord
    ''' </summary>
    Public Overrides Sub AddNew()
        ' Marks the object as new with no previous key, so the next SaveRecord builds an INSERT
        ' and ValidateRecordUsingDatabase compares against Id 0.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The new row takes the column defaults from mDataTableInit: ID 0, empty strings,
        ' IsUserControl False and a null stamp.
        mDataRow = CreateDataRow()
        'Set any required SQL default values
        mDataRow("CreatedDateTime") = DateTime.Now
    End Sub

    ''' <summary>
    ''' Keeps every field value but resets the key and the new flag, so the next SaveRecord inserts
    ''' a copy. The INSERT sends the stamp as an output parameter only, so the copied stamp is not
    ''' sent. The duplicate ControlType check still applies, so the copy saves only after
    ''' ControlType is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("TranslatableControlID") = 0
    End Sub

    ''' <summary>
    ''' Checks if a record exists in the database using a filterArgs
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments</param>
    ''' <returns></returns>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        ' Delegates to the base implementation; the overload below and RecordExistsForControlType
        ' both build a filter and end here.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks if the record id exists in the DATABASE
    ''' </summary>
    ''' <param name="Value">The record id to check</param>
    ''' <returns></returns>
    Public Overrides Function RecordExists(Value As Object) As Boolean
        ' DBNull is answered directly with False. Any other value is assigned to the Integer Id
        ' filter, so it must convert to an Integer.
        If IsDBNull(Value) Then Return False

        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id("=") = Value
        End With
        Return RecordExists(fa)
    End Function

    ''' <summary>
    ''' Initialise a DataRow for a new record using this object's DataTable
    ''' </summary>
    ''' <param name="dataRow">A new DataRow assigned to the Object's DataTable according to the information in the object's DataCollection</param>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Creates a throwaway instance only to take a blank row with this class's DataTable
        ' schema, then hands it to the base overload with the column list from FieldNames.
        InitDataRow(dataRow, New TranslatableControl(mSysArgs, mDbTransaction).mDataTable.NewRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' Fixes the base generic lookup to Integer, the type of TranslatableControlID.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns an array of the Data Object's database field names
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetFieldNames() As String()
        ' Order follows FieldNames.ToArray, which matches the column order defined in
        ' mDataTableInit.
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Set the current record data to that according to the specified id
    ''' </summary>
    ''' <param name="value">The record id to select the data for</param>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' A key of 0, the value an unsaved record reports, is rejected with ERR_InvalidArguments
        ' before any query runs.
        If value = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.ERR_InvalidArguments, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        ' The actual load, and the status returned when no row matches, come from the base
        ' OpenRecordByFilterArguments.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Sets the  current record data to the first record according to the specified SQLQuery
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments</param>
    ''' <returns></returns>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Loads the record whose ControlType equals the argument. ValidateRecordUsingDatabase rejects
    ''' duplicate control types on save, so at most one row is expected to match.
    ''' </summary>
    Public Function OpenRecordByControlType(controlType As String) As IMethodResult
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .ControlType("=") = controlType
        End With
        Return OpenRecordByFilterArguments(fa)
    End Function

    ''' <summary>
    ''' Same equality filter as OpenRecordByControlType, but only reports whether a match exists,
    ''' without loading the row.
    ''' </summary>
    Public Function RecordExistsForControlType(controlType As String) As Boolean
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .ControlType("=") = controlType
        End With
        Return RecordExists(fa)
    End Function

    ''' <summary>
    ''' Stores the data for the current record on the database
    ''' </summary>
    ''' <returns>Returns True is the save was successfil; otherwise a message descriping what went wrong</returns>
    Public Overrides Function SaveRecord() As IMethodResult
        ' Passes through to the base overload, which the existing comment says calls the overload
        ' below with broadcasting on.
        Return MyBase.SaveRecord() 'Defaults to broadCastEvents = True
    End Function

    ''' <summary>
    ''' Stores the data for the current record on the database
    ''' </summary>
    ''' <returns>Returns True is the save was successfil; otherwise a message descriping what went wrong</returns>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim rResult As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is chosen before the save, because mbIsNew is cleared once the save succeeds
        ' and the audit and broadcast still need to know whether it was an add or an update.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.ObjectAdded
        Else
            action = IObjectEvents.zalbeRexAction.ObjectUpdated
        End If


        ' Mobile and REST clients skip local validation and SQL: the provider saves the object and
        ' fills rRestResult.ErrorMessage when it fails. Events are broadcast only on success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClient, ISystemArguments.ClientTypeIndex.RestClient
                'note Clone and AddNew are processed the same for rest call
                Dim rRestResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rRestResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    rRestResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    rRestResult.Result = IMethodResult.MethodResultStatus.ERR_Exception
                End If

                result = rRestResult
            Case Else
                ' Cleared at the start of each save and set again only when the UPDATE or INSERT
                ' affects no rows.
                ReOpenRequired = False

                'First of all validate the data and inform the user (by returning it) of any errors
                Dim valResults As List(Of IValidateRecordResult) = ValidateRecord()
                'Then add validate results of data against the Database
                ValidateRecordUsingDatabase(valResults)

                ' Field validation errors and database validation errors (duplicate ControlType,
                ' stale stamp) are gathered into one list and returned together, so nothing is
                ' written if either check fails.
                If valResults.Count > 0 Then
                    Return New MethodResult(valResults)
                Else
                    ' With no pending changes the save reports OK without a round trip; no audit
                    ' or broadcast happens in that case.
                    If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                    Try
                        Dim MyDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero affected rows means the UPDATE's WHERE clause found no row with
                        ' OldId and the held stamp, because the row was deleted or saved by
                        ' someone else. ReOpenRequired tells callers to reload before trying
                        ' again.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand) = 0 Then
                            'Nothing updated
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.Warning_RecordAlreadyDeleted)
                        End If

                        If mbIsNew Then 'Set id for new records
                            ' For an INSERT the new identity comes back in the ReturnId output
                            ' parameter and becomes the row's key; OldId is updated from it a few
                            ' lines later.
                            mDataRow("TranslatableControlID") = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
                        End If

                        ' The column-name literal is non-empty, so on every save the stamp the
                        ' batch read back is copied into the row; this lets the next UPDATE match
                        ' the row just written.
                        If ("ConcurTimeStamp").Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")

                        ' Auditing runs before AcceptChanges, while the row still holds its
                        ' pending changes.
                        SaveRecordAudit(action)
                        'Record saved ok
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If

                        ' Must follow the ReturnId assignment: OldId becomes the @WhereId of the
                        ' next UPDATE, so a new record with ID 12 is updated as row 12 from now
                        ' on.
                        OldId = ID
                        mbIsNew = False

                        rResult.Result = IMethodResult.MethodResultStatus.OK

                    Catch ex As Exception
                        ' Any exception, including SQL errors, is wrapped into the result rather
                        ' than thrown; mbIsNew and OldId then keep their pre-save values, so the
                        ' same save can be retried.
                        rResult = New MethodResult("Error Saving Translatable Control", ex)
                    End Try

                    Return rResult 'Reopen not required since mDataRow was updated with the result of the update
                End If
        End Select

        ' Reached only from the mobile/REST branch; the other branch returns from inside its own
        ' block.
        Return result

    End Function

    ''' <summary>
    ''' Any call raises SystemException naming the type.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        'Is meant to be overriden by class having checklist box in UI
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            ' Delegates to the base class; SaveRecord relies on it to skip saves that change
            ' nothing, and AcceptChanges is called after each successful save.
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim MyDbCommand As System.Data.Common.DbCommand = Nothing
        Dim sCommand As New StringBuilder

        ' The INSERT or UPDATE text is chosen by mbIsNew while the parameters follow bIsInsert;
        ' SaveRecord passes mbIsNew for both, so the two agree.
        If mbIsNew Then

            MyDbCommand = CreateInsertDbCommand(MyDb)

        Else

            MyDbCommand = CreateUpdateDbCommand(MyDb)

        End If

        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)

        Return MyDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As System.Data.Common.DbCommand
        Dim sCommand As New StringBuilder
        Dim MyDbCommand As System.Data.Common.DbCommand

        ' The insert lists eight columns; TranslatableControlID, ConcurTimeStamp and
        ' CreatedDateTime are left for the database to fill.
        sCommand.Append("INSERT INTO [Core].[TranslatableControl](")
        sCommand.Append(DISPLAY_FIELDNAME)
        sCommand.Append(", ChildControlsProperty")
        sCommand.Append(", TextProperty")
        sCommand.Append(", EnabledProperty")
        sCommand.Append(", VisibleProperty")
        sCommand.Append(", KeyValueMember")
        sCommand.Append(", NameProperty")
        sCommand.Append(", IsUserControl")
        sCommand.Append(") VALUES(")
        sCommand.Append(" @ControlType")
        sCommand.Append(", @ChildControlsProperty")
        sCommand.Append(", @TextProperty")
        sCommand.Append(", @EnabledProperty")
        sCommand.Append(", @VisibleProperty")
        sCommand.Append(", @KeyValueMember")
        sCommand.Append(", @NameProperty")
        sCommand.Append(", @IsUserControl")
        ' The same batch returns the new key through SCOPE_IDENTITY() and reads the stamp the
        ' database gave the new row into @ConcurTimeStamp, so no second round trip is needed.
        sCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[TranslatableControl] WHERE TranslatableControlID= SCOPE_IDENTITY()")

        MyDbCommand = MyDb.GetSqlStringCommand(sCommand.ToString)

        sCommand = Nothing

        Return MyDbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As System.Data.Common.DbCommand
        Dim sCommand As New StringBuilder

        sCommand.Append("UPDATE [Core].[TranslatableControl] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet; its parameter names must match
        ' those added in SaveRecordDbCommandCreateAddParameters.
        sCommand.Append(SaveRecordUpdateSQLGet())
        ' The update matches both the key the record was opened with and the stamp it was read
        ' with; if another user has saved since, no row matches, ExecuteNonQuery returns 0 and
        ' SaveRecord returns Warning_RecordAlreadyDeleted.
        sCommand.Append(" WHERE TranslatableControlID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Echoes the key into @ReturnId and reads the row's current stamp into @ConcurTimeStamp.
        ' SaveRecord copies that stamp only after a non-zero row count.
        sCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[TranslatableControl] WHERE TranslatableControlID=@WhereId")

        Dim MyDbCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sCommand.ToString)
        ' Uses OldId rather than ID, so the row is located by the key it was loaded or last saved
        ' under.
        MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)

        sCommand = Nothing
        Return MyDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' Parameter names match the @ placeholders in CreateInsertDbCommand; adding a column means
        ' adding it there, here and in mDataTableInit.
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, ControlType)
        MyDb.AddInParameter(MyDbCommand, "ChildControlsProperty", DbType.String, ChildControlsProperty)
        MyDb.AddInParameter(MyDbCommand, "TextProperty", DbType.String, TextProperty)
        MyDb.AddInParameter(MyDbCommand, "EnabledProperty", DbType.String, EnabledProperty)
        MyDb.AddInParameter(MyDbCommand, "VisibleProperty", DbType.String, VisibleProperty)
        MyDb.AddInParameter(MyDbCommand, "KeyValueMember", DbType.String, KeyValueMember)
        MyDb.AddInParameter(MyDbCommand, "NameProperty", DbType.String, NameProperty)
        MyDb.AddInParameter(MyDbCommand, "IsUserControl", DbType.Boolean, IsUserControl)
        ' The stamp parameter is added through a cast to SqlCommand, so this works only when the
        ' Database produces SQL Server commands; any other command type raises
        ' InvalidCastException.
        Dim pTimeStamp As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the stamp is only read back. On update it also carries the held stamp into
            ' the WHERE clause and then returns the new one.
            pTimeStamp.Direction = ParameterDirection.Output
        Else
            pTimeStamp.Direction = ParameterDirection.InputOutput
            pTimeStamp.Value = ConcurTimeStamp
        End If
        ' Filled by the batch's SELECT in both the insert and the update text, and read by
        ' SaveRecord through GetParameterValue.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validates the data on the current record before it is stored on the database
    ''' Meant to be overriden in the DataObject's Class File
    ''' </summary>
    ''' <returns>Returns True if the Data is valid; otherwise and error message describing what is wrong with the data</returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Runs after the setter has trimmed the value, so an input of "   " is caught here as
        ' empty.
        If String.IsNullOrEmpty(ControlType) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Control Type must be specified."))
        End If

        ' An empty list means valid; SaveRecord treats any entry as a reason to stop.
        Return errors
    End Function

    ''' <summary>
    ''' Validates the data on the current record against the DATABASE before it is stored
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim fArgs As New FilterArguments
        With fArgs
            .ClearFilterParameters()
            ' Counts rows with the same ControlType under a different key. Editing row 5 "TextBox"
            ' excludes row 5 itself and finds 0, while a new record (ID 0) named "TextBox" finds
            ' row 5, so the duplicate error is added.
            .ControlType("=") = ControlType
            .Id("<>") = ID
        End With
        If RecordCount(fArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Control Type already exists. "))
        End If

        'Check that no other user has modified the data since it was retrieved
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Checks whether another user has updated the record since it was retrieved before update
    ''' </summary>
    ''' <returns>Returns True is the record has not been changed; otherwise False</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is non-empty, so this early return does not fire and the stamp comparison
        ' below runs.
        If ("ConcurTimeStamp").Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Filters on OldId plus the held stamp; the base overload decides from this filter
            ' whether the row still carries that stamp.
            .ID("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes the record Id from the DATABASE
    ''' </summary>
    ''' <param name="value">The Id of the record to delete</param>
    ''' <returns>True if successfull; otherwise false</returns>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.ObjectDeletedHardDelete
        ' Uses Object.Equals with an Integer 0, so only a boxed Integer 0 is caught here; a Long 0
        ' or the string "0" passes on, and a value of Nothing raises NullReferenceException at
        ' this call.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.ERR_InvalidArguments, "Unable to delete " & ClassNameAsWords & " & record where TranslatableControlID has not been specified.")

        Select Case mSysArgs.ClientType
            ' Mobile and REST clients delegate the whole delete, including the checks, to the
            ' provider and broadcast only on success.
            Case ISystemArguments.ClientTypeIndex.MobileClient, ISystemArguments.ClientTypeIndex.RestClient
                Dim rRestResult As New MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rRestResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, value)
                    rRestResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    rRestResult.Result = IMethodResult.MethodResultStatus.ERR_Exception
                End If

                Return rRestResult
            Case Else
                Try
                    ' Loads the record into this object first, so a missing key returns
                    ' OpenRecord's failure before anything is deleted.
                    Dim result = OpenRecord(value)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

                    ' Passes True for ignoreWarnings, so this step can return only errors,
                    ' whatever the caller passed.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings) 'CHILD TABLES MUST BE DELETED BEFORE PARENTS TO AVOID FOREIGN KEY CONSTRAINT DB ERROR
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .ID("=") = value
                    End With

                    ' Deletes by an equality filter on the key, after the checks and the child
                    ' deletion above have returned OK.
                    Using MyDbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
                    End Using

                    RecordIsDeleted = True 'Prevents errorneous warning "Unable to retrieve updated data, deleted by another user" in ObjectHasBeenUpdated Function
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(action, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Catch ex As Exception
                    ' SQL Server error 547 is the constraint conflict, turned into the
                    ' application's foreign key message; other exceptions are reported with their
                    ' text.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Translatable Control' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Starts in ERR_InvalidArguments so that an early return below carries a failure status
        ' along with whatever message the result holds.
        Dim rResult As New MethodResult(IMethodResult.MethodResultStatus.ERR_InvalidArguments)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClient, ISystemArguments.ClientTypeIndex.RestClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rResult.ErrorMessage, rResult.WarningMessage, ignoreWarnings) = True Then
                    rResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    rResult.Result = IMethodResult.MethodResultStatus.ERR_InvalidArguments
                End If

                Return rResult
            Case Else
                Dim rowDescription As String = ClassNameAsWords
                ' Returns when the result carries an error message, checks warnings only when they
                ' are not ignored, and otherwise reports OK; the provider branch above fills both
                ' messages itself.
                If Len(rResult.ErrorMessage) > 0 Then Return rResult
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK) 'Don't care if warning message, user doesn't.
                If Len(rResult.WarningMessage) > 0 Then Return rResult
                rResult.Result = IMethodResult.MethodResultStatus.OK

                Return rResult
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base helper receives a new instance built from mSysArgs alone, with no transaction
        ' passed to it.
        Return DeleteRecordsByIds(New TranslatableControl(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Passes a FilterArguments with no conditions set, with both flags False.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'Delete any child records manually that are not Dependent\System records
        Try
            ' Deletes nothing and returns OK, so DeleteRecord goes straight on to the parent row.
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Translatable Control", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new filter, whose parameters are cleared when EnforceDelete is set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        If "".Length = 0 Then Return 'pDeletedDateField not supported.
        Dim bo As New TranslatableControl(mSysArgs, mDbTransaction)
        Dim result = bo.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' Whatever date this yields is passed to ReActivateChildRecords, which has an empty body
        ' here.
        Dim originalDeletedDate = bo.DeletedDate.AddMinutes(-1) 'Take back a minute to give some leaway.  It does not matter if a few extra records are reactivated.
        bo.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = bo.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        'Reactivate child records
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#Region "Queryable Methods"

    ''' <summary>
    ''' Returns all records as a Queryable List
    ''' </summary>
    ''' <returns>An IQueryable List</returns>
    Public Function TranslatableControls() As IQueryable(Of TranslatableControl)
        ' Runs the full-column query with an empty filter and wraps the materialised results as
        ' IQueryable.
        Return TranslatableControls(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns records adhearing to the filter arguments as a Queryable List
    ''' </summary>
    ''' <param name="filterArgs">Filter Conditions</param>
    ''' <returns>An IQueryable List</returns>
    Private Function TranslatableControls(filterArgs As IFilterArguments) As IQueryable(Of TranslatableControl)
        Dim dat As DataTable
        Dim bo As TranslatableControl
        Dim bol As New List(Of TranslatableControl)

        Dim SQL As String = "SELECT  TranslatableControlID, ControlType, ChildControlsProperty, TextProperty, EnabledProperty, VisibleProperty, KeyValueMember, ConcurTimeStamp, CreatedDateTime, NameProperty, IsUserControl FROM [Core].[TranslatableControl]"
        Dim SQLWhere As String = ""
        ' SQLWhere is passed empty; any conditions come from filterArgs through the base
        ' CreateCommand.
        Using MyDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, SQLWhere)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using

        ' Each row becomes its own instance sharing this object's system arguments and
        ' transaction, loaded through OpenRecordByDataRow.
        For Each row As DataRow In dat.Rows
            bo = New TranslatableControl(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(row)
            bol.Add(bo)
        Next

        ' The list is already loaded, so later LINQ operators run in memory, not as SQL.
        Return bol.ToArray.AsQueryable
    End Function

#End Region

#Region "ListAsDataTable Methods"

    ''' <summary>
    ''' Creates a DataTable list of objects 
    ''' </summary>
    ''' <returns>A DataTable opf the Objects according the filter values of the collection</returns>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Creates a DataTable list of objects 
    ''' </summary>
    ''' <param name="filterArgs">The filter values for the DataObjects to return in the Datatable</param>
    ''' <returns>A DataTable according the filter values of the collection</returns>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim datRecords As DataTable, sSQL As String, sOrderBy As String, sFrom As String, sWhere As String
        ' REST and mobile clients get the table from the provider; other clients run LIST_SQL
        ' locally.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClient, ISystemArguments.ClientTypeIndex.RestClient
                datRecords = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

                Return datRecords
            Case Else
                ' Only an empty OptionalStringArgument is supported; VB string comparison treats
                ' Nothing as "", so an unset argument also matches, while any other value raises
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case "" 'return datatable
                        sSQL = TranslatableControl.LIST_SQL
                        sOrderBy = TranslatableControl.LIST_SQL_ORDER_BY
                        sFrom = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
        End Select

        ' The WHERE text is built from the filter conditions and passed with the SELECT and ORDER
        ' BY text to the base CreateCommand.
        sWhere = CreateWhereFromArrayList(filterArgs)

        Using MyDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sFrom)
            datRecords = ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using

        Return datRecords
    End Function

#End Region

#Region "FetchListForComboControl Methods"

    ''' <summary>
    ''' Retrieves a sorted List of all the [Core].[TranslatableControl] Objects
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Retrieves a sorted List of all the [Core].[TranslatableControl] Objects
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments</param>
    ''' <returns></returns>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String = "", sOrderBy As String, sWhere As String, sFrom As String
        Dim datRecords As DataTable

        Select Case filterArgs.OptionalStringArgument
            Case "" 'return datatable
                sFrom = ""
                sOrderBy = ""
                ' Aliases the key as [ID] and ControlType as [Control Type] for the combo. The
                ' assignment above sets sOrderBy to "" and this case then replaces it with
                ' ascending ControlType order.
                sSQL = "SELECT  [Core].[TranslatableControl].TranslatableControlID As [ID], [Core].[TranslatableControl].ControlType AS [Control Type] FROM [Core].[TranslatableControl]"
                sOrderBy = " ORDER BY .[Core].[TranslatableControl].ControlType ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = CreateWhereFromArrayList(filterArgs)
        ' The base overload runs the assembled query; this overload only supplies the SQL pieces
        ' for this table.
        datRecords = FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sFrom)
        Return datRecords

    End Function
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Uniqueness in the combo data is judged on ControlType alone, after GetMappedFieldNames
        ' translates the column name.
        Dim userFieldNames() As String = {DISPLAY_FIELDNAME}
        userFieldNames = GetMappedFieldNames(userFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, userFieldNames)
    End Function

#End Region

#Region "FetchList Methods"

    ''' <summary>
    ''' Retrieves a sorted list of [Core].[TranslatableControl] Objects
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments</param>
    ''' <returns></returns>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = ""
        'If sOrderBy Override not specified. 

        orderBySQL = " ORDER BY [Core].[TranslatableControl].ControlType"

        Return FetchList(filterArgs, orderBySQL)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        ' A Nothing filter is replaced by an empty one, so OptionalStringArgument can be read
        ' below without a null check.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSQL As String, sWhere As String, sFrom As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Returns display-friendly aliases for the list grid; CreatedDateTime is not among
                ' the selected columns.
                sSQL = "SELECT [Core].[TranslatableControl].TranslatableControlID AS [ID], [Core].[TranslatableControl].ControlType AS [Control Type], [Core].[TranslatableControl].ChildControlsProperty AS [Child Controls Property], [Core].[TranslatableControl].TextProperty AS [Text Property], [Core].[TranslatableControl].EnabledProperty AS [Enabled Property], [Core].[TranslatableControl].VisibleProperty AS [Visible Property], [Core].[TranslatableControl].KeyValueMember AS [Key Value Member], [Core].[TranslatableControl].ConcurTimeStamp AS [Concur Time Stamp], [Core].[TranslatableControl].NameProperty AS [Name Property], [Core].[TranslatableControl].IsUserControl AS [Is User Control] FROM [Core].[TranslatableControl] "
                sFrom = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSQL, sWhere, orderBySQL, sFrom)
    End Function

#End Region

#Region "FetchDataSet Methods"

    ''' <summary>
    ''' Generic method to return a data set after perfoming a server operation
    ''' </summary>
    ''' <param name="fetchName"></param>
    ''' <returns></returns>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClient, ISystemArguments.ClientTypeIndex.RestClient
                Dim datResults As DataSet
                datResults = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

                Return datResults
            Case Else
                ' No fetch names are handled for local clients, so every fetchName raises
                ' SystemException naming the type.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Generic method to handle requests that do not require an explicit return value, however allows the Client to instruct the server
    ''' with additiona information.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Local clients get False with errmsg naming the method, because no generic
                ' operations are defined here.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Generic method to handle requests that do not require an explicit return value, however allows the Client to instruct the server
    ''' with additiona information.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClient, ISystemArguments.ClientTypeIndex.RestClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                ' Same as the string overload: local clients get False plus an explanatory errmsg.
                errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        End Select

        Return False
    End Function

#End Region

#Region "ListAsDataObjects Methods"

    ''' <summary>
    ''' Returns a collection of [Core].[TranslatableControl] Objects
    ''' </summary>
    ''' <returns>a collection of data objects sorted by the specified sort parameter</returns>
    Public Function ListAsTranslatableControls() As List(Of TranslatableControl)
        ' Passes Nothing as the filter, which goes unchanged to the base CreateCommand.
        Return ListAsTranslatableControls(Nothing)
    End Function

    ''' <summary>
    ''' Returns a collection of [Core].[TranslatableControl] Objects
    ''' </summary>
    ''' <returns>a collection of data objects</returns>
    Private Function ListAsTranslatableControls(filterArgs As IFilterArguments) As List(Of TranslatableControl)
        Dim dat As DataTable
        Dim bo As TranslatableControl
        Dim bol As New List(Of TranslatableControl)

        Dim SQL As String = "SELECT  TranslatableControlID, ControlType, ChildControlsProperty, TextProperty, EnabledProperty, VisibleProperty, KeyValueMember, ConcurTimeStamp, CreatedDateTime, NameProperty, IsUserControl FROM [Core].[TranslatableControl]"
        Dim SQLWhere As String = ""
        Using MyDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, SQLWhere)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using

        For Each row As DataRow In dat.Rows
            bo = New TranslatableControl(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(row)
            bol.Add(bo)
        Next

        ' Returns the List itself rather than an IQueryable, otherwise matching
        ' TranslatableControls.
        Return bol
    End Function

#End Region

    Public Sub New()
        ' Unlike the sysArgs constructors, this one and the transaction-only one do not call
        ' NewCommon, so ClassNameAsWords and UsesDeletedDate keep whatever the base class gives
        ' them.
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New()
        NewCommon(sysArgs, Nothing)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New()
        ' Passing the transaction lets instances created in this class, such as those from
        ' InitDataRow and the list methods, join the caller's transaction.
        NewCommon(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' The base setup runs first, then the class name and the no-deleted-date setting override
        ' it.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = False

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Column list and order match mDataTableInit, so a loaded row fits this object's
        ' DataTable.
        Return "SELECT  TranslatableControlID, ControlType, ChildControlsProperty, TextProperty, EnabledProperty, VisibleProperty, KeyValueMember, ConcurTimeStamp, CreatedDateTime, NameProperty, IsUserControl FROM [Core].[TranslatableControl]"
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Exposes the current row as a dictionary; the base Data helper does the conversion.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates a row first when none exists, so the dictionary can be copied into it.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' Sets the save mode from the copied key: a dictionary with TranslatableControlID 7
            ' gives OldId 7 and an UPDATE of row 7 on save, while 0 marks the record new so it
            ' will be inserted.
            OldId = ID
            mbIsNew = (mDataRow("TranslatableControlID") = 0)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        ' Defines fields of the DataTable
        With mDataTable
            Dim dcol As DataColumn
            ' ID defaults to 0, which the class treats as unsaved; the column order here matches
            ' FieldNames.ToArray and the SELECT lists.
            dcol = New DataColumn("TranslatableControlID", System.Type.GetType("System.Int32"))
            dcol.DefaultValue = 0
            .Columns.Add(dcol)
            dcol = New DataColumn(DISPLAY_FIELDNAME, System.Type.GetType("System.String"))
            dcol.DefaultValue = ""
            .Columns.Add(dcol)
            dcol = New DataColumn("ChildControlsProperty", System.Type.GetType("System.String"))
            dcol.DefaultValue = ""
            .Columns.Add(dcol)
            dcol = New DataColumn("TextProperty", System.Type.GetType("System.String"))
            dcol.DefaultValue = ""
            .Columns.Add(dcol)
            dcol = New DataColumn("EnabledProperty", System.Type.GetType("System.String"))
            dcol.DefaultValue = ""
            .Columns.Add(dcol)
            dcol = New DataColumn("VisibleProperty", System.Type.GetType("System.String"))
            dcol.DefaultValue = ""
            .Columns.Add(dcol)
            dcol = New DataColumn("KeyValueMember", System.Type.GetType("System.String"))
            dcol.DefaultValue = ""
            .Columns.Add(dcol)
            ' The stamp has no useful default and stays null until the database supplies one on
            ' save or load.
            dcol = New DataColumn("ConcurTimeStamp", System.Type.GetType("System.Byte[]"))
            dcol.DefaultValue = Nothing
            .Columns.Add(dcol)
            ' No DefaultValue, so new rows hold DBNull until AddNew or a load sets a date.
            dcol = New DataColumn("CreatedDateTime", System.Type.GetType("System.DateTime"))
            .Columns.Add(dcol)
            dcol = New DataColumn("NameProperty", System.Type.GetType("System.String"))
            dcol.DefaultValue = ""
            .Columns.Add(dcol)
            dcol = New DataColumn("IsUserControl", System.Type.GetType("System.Boolean"))
            dcol.DefaultValue = False
            .Columns.Add(dcol)

        End With

    End Sub

    ''' <summary>
    ''' Typed filter conditions for this table: each setter registers the column, DbType, value and
    ''' operator with the base class, and each getter reads the registered value back, passing 0,
    ''' "", Nothing or False as the fallback.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TranslatableControlID", 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, Id("<>") = 5 registers TranslatableControlID with operator "<>" and
                ' value 5, which ValidateRecordUsingDatabase uses to exclude the current record.
                SetFilter(TABLE_NAME, "TranslatableControlID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ControlType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ChildControlsProperty(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ChildControlsProperty", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ChildControlsProperty", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property TextProperty(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TextProperty", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TextProperty", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property EnabledProperty(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EnabledProperty", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "EnabledProperty", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VisibleProperty(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VisibleProperty", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VisibleProperty", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property KeyValueMember(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "KeyValueMember", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "KeyValueMember", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Binary filter used by IsTimeStampCurrent to match the exact stamp bytes held by
                ' the object.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            ' Registers a from/to pair on CreatedDateTime through the base SetDateRange instead of
            ' a single operator condition.
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property NameProperty(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "NameProperty", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "NameProperty", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property IsUserControl(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsUserControl", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IsUserControl", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Placeholder like the record's DeletedDate: reads give the default Date and
                ' writes register no filter.
                Return Nothing
            End Get
            Set(ByVal value As Date)
            End Set
        End Property

        Public Sub New()
            MyBase.New()

        End Sub

    End Class

    Partial Public Class FieldNames
        ''' <summary>
        ''' Column-name constants for the non-key columns; the key and ControlType appear as
        ''' literals only in ToArray.
        ''' </summary>
        Public Const ChildControlsProperty As String = "ChildControlsProperty"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const EnabledProperty As String = "EnabledProperty"
        Public Const IsUserControl As String = "IsUserControl"
        Public Const KeyValueMember As String = "KeyValueMember"
        Public Const NameProperty As String = "NameProperty"
        Public Const TextProperty As String = "TextProperty"
        Public Const VisibleProperty As String = "VisibleProperty"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Shared Function ToArray() As String()
            ' Order must match the DataTable columns in mDataTableInit, because GetFieldNames and
            ' InitDataRow both take their field list from here.
            Return {"TranslatableControlID", "ControlType", ChildControlsProperty, TextProperty, EnabledProperty, VisibleProperty, KeyValueMember, ConcurTimeStamp, CreatedDateTime, NameProperty, IsUserControl}
        End Function
    End Class

End Class
