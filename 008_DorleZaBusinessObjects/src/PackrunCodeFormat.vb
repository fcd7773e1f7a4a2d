' Business object for rows of the [dbo].[PackrunCodeFormat] table, each holding a code, a
' description, a soft-delete date, a creation time and a concurrency stamp in a single DataRow
' (mDataRow) whose columns mDataTableInit defines. Most operations branch on mSysArgs.ClientType:
' web and WCF clients hand the work to the provider on mSysArgs, while other clients build SQL
' here and run it through the core data helpers inside mDbTransaction. A save validates the
' fields, checks in the database that the code is unique and the stamp still current, then inserts
' or updates and reads the new id and stamp back through output parameters. The nested
' FilterArguments class carries the WHERE conditions for the lookups, and FieldNames keeps the
' column list shared by the open-record select, the row template and InitDataRow.
Option Explicit On
Option Strict On
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrapper
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports DorleZa.DapperObjects
<DataContract()> Public Class PackrunCodeFormat : Inherits Torvovia.Core.BaseBusinessClass
    ''' <summary>
    ''' Column name of the description, also used as the property name matched in
    ''' GetPropertysFieldName and as the DisplayMember, so renaming the column touches all three.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackrunCodeFormatDescription"

    ''' <summary>
    ''' Members take implicit values counting from 0, so Undefined is 0 and SupplierCodeAndModule is
    ''' 5; inserting a member in the middle shifts the numbers of every member after it.
    ''' </summary>
    Public Enum PackrunCodeFormatIndex
        Undefined
        IsODateandSupplierCode
        GraderCodeandIncrement
        IncrementOnly
        SetManually
        SupplierCodeAndModule
    End Enum

    Public Const ClassNameToText As String = "Packrun Code Format"
    ''' <summary>
    ''' Bracketed, schema-qualified name used both in SQL text and as the table key of each
    ''' FilterArguments condition, so the two uses must stay identical.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackrunCodeFormat]"
    Public SkipDbUniquesness As Boolean

#Region "Concurrency with Long-Running Dialogs"
    ''' <summary>
    ''' This is a standard message used when a concurrency error arises during SaveRecord().
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "Field Names for Fetch"
    ''' <summary>
    ''' List query for ListAsDataTable; code and description get readable column headers while the
    ''' id column keeps its own name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunCodeFormatId, PackrunCodeFormatCode As [Packrun Code Format Code], PackrunCodeFormatDescription As [Packrun Code Format Description] FROM [dbo].[PackrunCodeFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunCodeFormatDescription" 'Note:  Default sort value.
#End Region

#Region "Supported Object Interface Properties and Methods"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name into a database field name.
    ''' </summary>
    ''' <param name="m">A PropertyInfo structure that contains the property name to be translated.</param>
    ''' <returns>Returns the database field name corresponding to the property name.</returns>
    ''' <remarks>Only those properties stored within the database are supported.</remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim result As String
        ' Maps a property name to the column used in filter expressions, for example ID gives
        ' PackrunCodeFormatId and the description property gives DISPLAY_FIELDNAME; any property
        ' not listed, such as UniqueDescription, throws NotSupportedException, so a new stored
        ' property needs its own case here.
        Select Case m.Name
            Case "ID" : result = "PackrunCodeFormatId"
            Case "PackrunCodeFormatCode" : result = "PackrunCodeFormatCode"
            Case DISPLAY_FIELDNAME : result = DISPLAY_FIELDNAME
            Case "DeletedDate" : result = "DeletedDate"
            Case "CreatedDateTime" : result = "CreatedDateTime"
            Case "ConcurTimeStamp" : result = "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Returns False, telling the base class this object does not use the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Text form is UniqueDescription, which holds only the code, so a record with code AB prints
    ''' as AB.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.PackrunCodeFormatCode)
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Searches go by code, while DisplayMember and ValueMember below bind lists to the description
    ''' and the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "PackrunCodeFormatCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackrunCodeFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackrunCodeFormatId"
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
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>Primary key column. (Usually an integer identity column.)</summary>
    ''' <value></value>
    ''' <returns>Returns the value of the DataRow's first column.</returns>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the value OpenRecord treats as "not specified" and the
            ' column default for new rows.
            If IsDBNull(mDataRow("PackrunCodeFormatId")) Then
                Return 0
            Else
                Return mDataRow("PackrunCodeFormatId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both store DBNull, so reading ID afterwards gives 0 rather than
            ' failing.
            If Value Is Nothing OrElse IsDBNull(Value) Then mDataRow("PackrunCodeFormatId") = DBNull.Value Else mDataRow("PackrunCodeFormatId") = Value
        End Set
    End Property

#End Region

#Region "Class Property Declarations"
    <System.ComponentModel.DisplayName("Code")> _
    <RadPropertyKey("[dbo].[PackrunCodeFormat]", "PackrunCodeFormatCode")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property PackrunCodeFormatCode() As String
        Get
            ' CStr on a DBNull value throws; rows created from mDataTableInit default to an empty
            ' string, so only a row loaded with a null code reaches that case.
            Return CStr(mDataRow("PackrunCodeFormatCode"))
        End Get
        Set(ByVal Value As String)
            ' Trimming means "  AB " is stored as "AB" and a value of blanks only becomes an empty
            ' string, which ValidateRecord then reports as missing.
            mDataRow("PackrunCodeFormatCode") = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description")> _
    <RadPropertyKey("[dbo].[PackrunCodeFormat]", "PackrunCodeFormatDescription")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    Public Property PackrunCodeFormatDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so a blank description also fails ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[PackrunCodeFormat]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' A Nothing date (the Date default) is replaced by Constants.EmptyDateValue, the
            ' marker for "not deleted", before the comparison, so RecordIsDeleted becomes False;
            ' any other date marks the record deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[PackrunCodeFormat]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default value, so a row whose CreatedDateTime was never set reads
            ' as Nothing here instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[PackrunCodeFormat]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The stamp loaded with the record; it is sent as the input value on update and
            ' compared in IsTimeStampCurrent, and reads as Nothing until a save or load supplies
            ' one.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region

#Region " Overrides "

    Public Overrides Sub AddNew()
        ' Resets state so the next SaveRecord inserts: mbIsNew selects the INSERT command and
        ' OldId 0 clears the id the update path would target; the fresh row takes the defaults set
        ' in mDataTableInit.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = Me.CreateDataRow
        ' CreatedDateTime is set in the row, although CreateInsertDbCommand does not include that
        ' column.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' All field values, including the code, stay as they were; clearing the id and OldId turns
        ' the next save into an INSERT, and because ID is then 0 the duplicate-code check excludes
        ' no existing row, so the code must be changed before saving the copy.
        mbIsNew = True
        OldId = 0
        mDataRow("PackrunCodeFormatId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query; otherwise CInt converts the value, so Nothing
        ' becomes 0 and a non-numeric string throws InvalidCastException.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return Me.RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance is created only for its mDataTable, giving a template row with this
        ' class's columns and defaults; both rows and the field list then go to the base overload.
        Dim myDataRow As DataRow = New PackrunCodeFormat(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, myDataRow, PackrunCodeFormat.FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(value As String) As Integer
        ' Fixes the key type of the generic code lookup to Integer.
        Return Me.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PackrunCodeFormat.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Zero, and also Nothing since CInt(Nothing) is 0, returns NoRecordFound without touching
        ' the database; any other value becomes an equality filter on the id.
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.NoRecordFound, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Equality filter on the code; the duplicate check in ValidateRecordUsingDatabase is what
    ''' keeps the result to a single row.
    ''' </summary>
    Public Function OpenRecordByPackrunCodeFormatCode(ByVal packrunCodeFormatCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackrunCodeFormatCode("=") = packrunCodeFormatCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Tests only whether a row with this code exists, counting the current record too; the
    ''' save-time duplicate check instead uses RecordCount with the current id excluded.
    ''' </summary>
    Public Function RecordExistsForPackrunCodeFormatCode(packrunCodeFormatCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackrunCodeFormatCode("=") = packrunCodeFormatCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)
        ' The action is chosen before saving because mbIsNew is cleared at the end of a successful
        ' local save, while audit and broadcast need to know whether it was an insert or an
        ' update.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.OpenNewForm
        Else
            action = IObjectEvents.zalbeRexAction.OpenExistingForm
        End If

        Select Case mSysArgs.ClientType
            ' Web and WCF clients run no local validation or SQL; the provider reports success and
            ' its error text lands in r.ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
                Dim r As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(action, Me.ID)
                    r.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    r.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return r

            Case Else
                ' Cleared at the start so a flag left by an earlier conflict does not survive into
                ' this attempt.
                ReOpenRequired = False
                errors = Me.ValidateRecord()
                ' The database checks append to the same list, so missing fields, a duplicate code
                ' and a stale stamp come back together in one result.
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(MethodResultStatus.Successful)
                Else
                    Try
                        ' mbIsNew is passed as the insert flag, so the command chosen and the
                        ' direction of the timestamp parameter agree.
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' The UPDATE only matches when the stored stamp equals the loaded one, so
                        ' a change by another user since loading affects zero rows; ReOpenRequired
                        ' then tells the caller to reload before retrying.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            ' No records affected, reload required.
                            ReOpenRequired = True
                            Return New MethodResult(MethodResultStatus.Concurrency)
                        Else
                            ' For an insert the new id comes from the ReturnId output; if the
                            ' database assigns 42, the row's id becomes 42.
                            If mbIsNew Then mDataRow("PackrunCodeFormatId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                            ' The stamp produced by this save is copied into the row so the next
                            ' update's WHERE clause matches it.
                            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                            SaveRecordAudit(action)
                            ' The audit runs before AcceptChanges commits the row's pending
                            ' values.
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then Me.Broadcast(action, Me.ID)
                            ' OldId has to follow the new id because CreateUpdateDbCommand uses it
                            ' as WhereId: after inserting id 42 the next save issues UPDATE ...
                            ' WHERE PackrunCodeFormatId = 42.
                            OldId = Me.ID
                            mbIsNew = False
                            result.Result = MethodResultStatus.Successful
                        End If
                    Catch ex As Exception
                        ' Any exception from building, running or following up the command is
                        ' returned as an error result instead of propagating, so callers must
                        ' check Result.
                        result = New MethodResult("Error Saving Packrun Code Format", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String,
                                                  ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(),
                                                  ByVal optionalArgument As Object) As IMethodResult
        ' Locally each checked id that is not found triggers AddNew and a save without broadcast,
        ' and each unchecked id that exists is deleted; the first failure returns at once, leaving
        ' earlier inserts and deletes in place.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
                Dim r As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, r.ErrorMessage) Then
                    r.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    r.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return r

            Case Else
                Dim myParentId As Integer
                Dim myId As Integer
                Dim filterArgs As FilterArguments

                myParentId = CInt(parentId)
                filterArgs = New FilterArguments()

                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        myId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = myId
                        ' The same filterArgs is reused, so clearing it before each id stops the
                        ' previous id's condition from accumulating.
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult
                            result = SaveRecord(False)
                            If result.Result <> MethodResultStatus.Successful Then Return result
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        myId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = myId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and is not reset after the
                            ' loop, so it also applies to later deletes through the same object.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> MethodResultStatus.Successful Then Return result
                        End If
                    Next
                End With
                Return New MethodResult(MethodResultStatus.Successful)
        End Select


    End Function

#End Region

#Region "Override IDatabaseLoadSave Interface Methods"
    ''' <summary>
    ''' Defers to the base class; SaveRecord uses it to skip saving unchanged records.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Insert or update is chosen from mbIsNew, while bIsInsert steers only the timestamp
    ''' parameter, so callers should pass mbIsNew as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim s As New StringBuilder
        s.Append("INSERT INTO [dbo].[PackrunCodeFormat](")
        s.Append("PackrunCodeFormatCode")
        s.Append(", PackrunCodeFormatDescription")
        s.Append(", DeletedDate")
        s.Append(") VALUES(")
        s.Append(" @PackrunCodeFormatCode")
        s.Append(", @PackrunCodeFormatDescription")
        s.Append(", @DeletedDate")
        ' The second statement reads back, through output parameters, the id from SCOPE_IDENTITY,
        ' which returns the identity generated in this scope rather than one produced by a
        ' trigger, and the stamp the database generated for the new row.
        s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " & "@ConcurTimeStamp" & " = ConcurTimeStamp FROM [dbo].[PackrunCodeFormat] WHERE PackrunCodeFormatId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(s.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim s As New StringBuilder
        s.Append("UPDATE [dbo].[PackrunCodeFormat] SET ")
        ' The SET clause comes from SaveRecordUpdateSQLGet, and WhereId is bound to OldId rather
        ' than ID, so the update targets the id the record was loaded or last saved under.
        s.Append(Me.SaveRecordUpdateSQLGet)
        ' Matching on both id and stamp is the optimistic concurrency check that SaveRecord reads
        ' as zero affected rows.
        s.Append(" WHERE PackrunCodeFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Setting @ReturnId to @WhereId lets the insert and update commands share the same output
        ' parameter; SaveRecord reads it only after an insert.
        s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunCodeFormat] WHERE PackrunCodeFormatId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(s.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names match the @ placeholders in the INSERT text; the same three values are
        ' supplied for an update.
        myDb.AddInParameter(myDbCommand, "PackrunCodeFormatCode", System.Data.DbType.String, Me.PackrunCodeFormatCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, Me.PackrunCodeFormatDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)

        ' The command is cast directly to SqlCommand, so this only works when the Database object
        ' yields SQL Server commands; any other provider throws InvalidCastException here.
        Dim concurTimeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            ' New record - timestamp is output to field.
            concurTimeStampParameter.Direction = System.Data.ParameterDirection.Output
        Else
            ' Update - input old stamp, output new on same field.
            concurTimeStampParameter.Direction = System.Data.ParameterDirection.InputOutput
            concurTimeStampParameter.Value = Me.ConcurTimeStamp
        End If
        ' Output parameter filled by SCOPE_IDENTITY on insert or by @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub
#End Region

#Region "Override Validation Interface"
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)

        ' Only presence is checked; errors are collected, not thrown, so both fields can be
        ' reported in one pass, and the 50-character limits declared on the properties are not
        ' checked here.
        If String.IsNullOrEmpty(Me.PackrunCodeFormatCode) Then
            result.Add(New ValidateRecordResult("PackrunCodeFormatCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.PackrunCodeFormatDescription) Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return result
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs = New FilterArguments
        With filterArgs
            ' Clearing first, as DeleteRecord also does, keeps the default deleted-date condition
            ' added by the FilterArguments constructor from limiting the search, which is why the
            ' message points to deleted records that may conflict.
            .ClearFilterParameters()
            .PackrunCodeFormatCode("=") = PackrunCodeFormatCode
            ' Excludes the record being saved: when editing id 17 with code AB, only other rows
            ' with AB count; for a new record ID is 0 and every row with the code counts.
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("PackrunCodeFormatCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stamp that no longer matches the stored row is reported as a validation error with the
        ' standard concurrency message before any SQL write is attempted.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
#End Region

#Region "Delete Methods"

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            ' Looks up the row saved under OldId together with the stamp loaded with it, and lets
            ' the base overload decide whether they still match.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' If EnforceDelete set, unconditionally deletes the current record.
    ''' Else, add DeletedDate to record.
    ''' Sets RecordDeleted flag.
    ''' </summary>
    ''' <param name="value">Must be the primary key value of the record to be deleted.</param>
    ''' <returns>The result of the delete.</returns>
    ''' <remarks>Concurrent checks do not apply to these processes.</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Only a boxed Integer 0 equals 0 here; a zero of another numeric type continues to
        ' OpenRecord, where CInt gives 0 and NoRecordFound is returned.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.NoRecordFound, "Unable to delete " & Me.ClassNameAsWords & " & record where PackrunCodeFormatId has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
                    Dim r As New MethodResult
                    If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, r.ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        r.Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        r.Result = IMethodResult.MethodResultStatus.Unsuccessful
                    End If
                    Return r

                Case Else
                    Try
                        Dim myResult As IMethodResult

                        ' The record is opened into this instance first, so its DeletedDate and
                        ' stamp reflect the stored row for the checks that follow.
                        myResult = Me.OpenRecord(value)
                        If myResult.Result <> MethodResultStatus.Successful Then
                            Return myResult
                        ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(MethodResultStatus.Successful)
                        End If

                        ' True is passed for ignoreWarnings whatever the caller supplied, so
                        ' warnings alone never stop the local delete.
                        myResult = Me.DeleteRecordOK(value, True)
                        If myResult.Result <> MethodResultStatus.Successful Then Return myResult

                        ' Children are handled before the parent's delete command runs; in this
                        ' class DeleteChildren always reports Successful.
                        myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If myResult.Result <> MethodResultStatus.Successful Then Return myResult

                        'NOTE: Use of ClearFilterParameters() ensures all records are deleted (inc. Deleted).
                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                        End With
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                        ' The record is flagged deleted, audited and broadcast only after the
                        ' delete command has run without an exception.
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        Return New MethodResult(MethodResultStatus.Successful)
                    Catch ex As Exception
                        ' A SqlException with this Number has its message passed through the
                        ' foreign-key message builder. Any other failure is reported with the raw
                        ' exception message.
                        If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else
                            Return New MethodResult("Error Deleting 'Packrun Code Format' Record: " & ex.Message, ex)
                        End If
                    End Try
            End Select
        End If
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as NoRecordFound; the remote branch lets the provider fill the error
        ' and warning text, while the local branch returns Successful when ignoreWarnings is set
        ' and otherwise keeps NoRecordFound only if an error or warning text is present.
        Dim result As New MethodResult(MethodResultStatus.NoRecordFound)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.NoRecordFound
                End If
                Return result

            Case Else
                Dim name As String = Me.ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Successful)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = MethodResultStatus.Successful
                    Return result
                End If
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A new instance built from mSysArgs alone, without mDbTransaction, is handed to the base
        ' overload.
        Return DeleteRecordsByIds(New PackrunCodeFormat(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The filter is not cleared, so the constructor's default deleted-date condition stays in
        ' place, unlike DeleteRecord's cleared filter; nothing is broadcast and warnings are not
        ' ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This override is used to delete all child records.
    ''' </summary>
    ''' <param name="value">Primary Key Value of the record(s) to be deleted.</param>
    ''' <returns>Returns the result of the deletion.</returns>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No child tables are handled for this class, so the result is always Successful.
            Return New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        ' Clears the default deleted-date condition only when EnforceDelete is set, so an enforced
        ' delete also reaches rows already marked deleted.
        If EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Reactivates a record and all its child records that have been deleted.
    ''' </summary>
    ''' <param name="value">Primary key of the parent record.</param>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length <> 0 Then
            Dim record As IMethodResult
            ' A separate instance is opened and saved, leaving this object's own row untouched.
            Dim myPackrunCodeFormat As New PackrunCodeFormat(mSysArgs, mDbTransaction)

            record = myPackrunCodeFormat.OpenRecord(value)
            If record.Result <> MethodResultStatus.Successful Then
                Throw New System.ApplicationException(record.ErrorMessage)
            Else
                'When reactivating the record the deleted datetime should be reduced to the minute before the record was deleted 
                'or any child record's datetime. This ensures that on delete the child records can saved changes
                Dim originalParentDeletedDate As Date = myPackrunCodeFormat.DeletedDate.AddMinutes(-1)
                myPackrunCodeFormat.DeletedDate = Constants.EmptyDateValue
                ' The save runs the full validation, so a code now used by another record or a
                ' stale stamp makes it unsuccessful and raises ApplicationException with
                ' record.ErrorMessage.
                record = myPackrunCodeFormat.SaveRecord

                If record.Result <> MethodResultStatus.Successful Then
                    Throw New System.ApplicationException(record.ErrorMessage)
                Else
                    Me.ReActivateChildRecords(value, originalParentDeletedDate)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty here: this class has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#Region "Data object access functions. You may add get and/or delete methods for indivdual fields here."
    ''' <summary>
    ''' This function returns an array of the PackrunCodeFormats that match the search criteria as an IQueryable object.
    ''' </summary>
    ''' <remarks>This function can be called from the Business and/or User Interface layer.</remarks>
    Public Function PackrunCodeFormats() As IQueryable(Of PackrunCodeFormat)
        ' A new FilterArguments is passed, so the constructor's default deleted-date condition
        ' applies to this list.
        Return PackrunCodeFormats(New FilterArguments())
    End Function

    Private Function PackrunCodeFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunCodeFormat)
        Dim result As New List(Of PackrunCodeFormat)
        Dim dt As DataTable

        Dim mySql As String = "SELECT " & _
            " PackrunCodeFormatId, PackrunCodeFormatCode, PackrunCodeFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
            " FROM " & TABLE_NAME
        Dim mySqlOrderBy As String = ""
        ' No ORDER BY is given, so the rows come in whatever order the database returns.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, mySqlOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In dt.Rows
            ' Each row becomes its own instance sharing this object's system arguments and
            ' transaction.
            Dim pr As New PackrunCodeFormat(mSysArgs, mDbTransaction)
            pr.OpenRecordByDataRow(row)
            result.Add(pr)
        Next

        ' AsQueryable over an in-memory array means later LINQ operators run over the loaded
        ' objects, not as SQL.
        Return result.ToArray.AsQueryable
    End Function
#End Region

#Region "Fetches"
    ''' <summary>Returns a datatable containing all fields for all records.</summary>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PackrunCodeFormat.FilterArguments)
    End Function

    ''' <summary>Returns a datatable containing all fields for all records that match the specified criteria.</summary>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim listSqlOrderBy As String
        Dim listSqlWhereExtra As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
                ' Web and WCF clients get the table from the provider; none of the SQL below runs
                ' for them.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSql = LIST_SQL
                        listSqlOrderBy = LIST_SQL_ORDER_BY
                        listSqlWhereExtra = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the conditions held in filterArgs.
                Dim mySqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, mySqlWhere, listSqlOrderBy, listSqlWhereExtra)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PackrunCodeFormat.FilterArguments())
    End Function

    ''' <summary>Returns a datatable suitable for populating a combo control.  Only 2 columns are returned.  The primary key and the code.</summary>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSql, listSqlWhereExtra, listSqlOrderBy As String
        ' As in ListAsDataTable, only an empty OptionalStringArgument is accepted.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSqlWhereExtra = ""
                listSqlOrderBy = ""

                ' Two columns, ID and Code, sorted by code ascending by the ORDER BY set just
                ' below.
                listSql = "SELECT " & _
                    " [dbo].[PackrunCodeFormat].PackrunCodeFormatId As [ID], [dbo].[PackrunCodeFormat].PackrunCodeFormatCode AS [Code]" & _
                    " FROM [dbo].[PackrunCodeFormat]"

                listSqlOrderBy = " ORDER BY [dbo].[PackrunCodeFormat].PackrunCodeFormatCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim listSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, listSql, listSqlWhere, listSqlOrderBy, listSqlWhereExtra)
    End Function

    ''' <summary>
    ''' Used by LookupPopupSearchDialog.UpdateRowForDatatableUniqueTest() to test if a new row inserted into a datatable will be unique when saved to the database.
    ''' Note, this only works for individual inserted rows.  Need a better solution to test ALL rows in the table at once.
    ''' Called from FetchListTestUnique, which in turn is Called from LookupPopupSearchDialog.UpdateRowForDatatableUniqueTest() and system.data.DalvaVan.TestListUnique().
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns>True if passes test for unique, False if row will not be unique when saved to database.</returns>
    ''' <remarks></remarks>
    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The code is the only unique key, the same rule ValidateRecordUsingDatabase enforces in
        ' the database.
        Dim uniqueKeyFields() As String = New String() {"PackrunCodeFormatCode"}
        'Map the unique key fields to their corresponding (possible renamed) field names in the fetch list datatable.
        uniqueKeyFields = GetMappedFieldNames(uniqueKeyFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueKeyFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A missing filter is replaced by a new FilterArguments, which brings in the constructor's
        ' default deleted-date condition.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim listSql As String
        Dim listSqlWhereExtra As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Columns are aliased to display headers such as [Deleted Date] and [Concur Time
                ' Stamp].
                listSql = "SELECT [dbo].[PackrunCodeFormat].PackrunCodeFormatId AS [ID], [dbo].[PackrunCodeFormat].PackrunCodeFormatCode AS [Code], [dbo].[PackrunCodeFormat].PackrunCodeFormatDescription AS [Description], [dbo].[PackrunCodeFormat].DeletedDate AS [Deleted Date], [dbo].[PackrunCodeFormat].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunCodeFormat] "
                listSqlWhereExtra = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim listSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' orderBySql passes through unchanged; the one-argument overload sends an empty string.
        Return MyBase.FetchList(filterArgs, listSql, listSqlWhere, orderBySql, listSqlWhereExtra)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' No named fetches are defined locally, so any fetchName throws SystemException
                ' naming the type.
                Select Case fetchName
                    Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
#End Region

#Region "Generic Operations"
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' No generic operations are defined locally, so any methodName sets errmsg and
                ' returns False.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                ' Any fetchName sets errMsg and returns False for local clients.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#Region "List Objects aka FetchList's"
    ''' <summary>
    ''' This function returns an array of the PackrunCodeFormats that match the search criteria.
    ''' </summary>
    ''' <remarks>This function can be called from the Business and/or User Interface layer.</remarks>
    Public Function ListAsPackrunCodeFormats() As List(Of PackrunCodeFormat)
        ' Passes Nothing rather than a new FilterArguments, so no default deleted-date condition
        ' is created for this list.
        Return ListAsPackrunCodeFormats(Nothing)
    End Function

    Private Function ListAsPackrunCodeFormats(ByVal filterArgs As IFilterArguments) As List(Of PackrunCodeFormat)
        Dim result As New List(Of PackrunCodeFormat)
        Dim dt As DataTable

        Dim mySql As String = "SELECT " & _
            " PackrunCodeFormatId, PackrunCodeFormatCode, PackrunCodeFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
            " FROM " & TABLE_NAME
        Dim mySqlOrderBy As String = ""
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, mySqlOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In dt.Rows
            Dim myPackrunCodeFormat As New PackrunCodeFormat(mSysArgs, mDbTransaction)
            myPackrunCodeFormat.OpenRecordByDataRow(row)
            result.Add(myPackrunCodeFormat)
        Next

        Return result
    End Function
#End Region

#Region "Custom Fetches"
    Public Function PackrunCodeFormatsByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunCodeFormat)
        Dim filterArgs As New FilterArguments
        ' Keeps rows whose DeletedDate is on or after value; the next four methods build the same
        ' filter and send it to a different fetch.
        filterArgs.DeletedDate(">=") = value
        Return PackrunCodeFormats(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunCodeFormatsByDeletedDate(ByVal value As Date) As List(Of PackrunCodeFormat)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPackrunCodeFormats(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

    ''' <summary>
    ''' Each property stores one condition keyed by TABLE_NAME and the column, with the operator
    ''' taken from the optional index argument, so .Id("&lt;&gt;") = 17 adds PackrunCodeFormatId
    ''' &lt;&gt; 17.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Class Property Declarations"
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the stored value, or 0 when no id condition is set; the other getters
                ' default to an empty string or Nothing.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunCodeFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunCodeFormatId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunCodeFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackrunCodeFormatCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunCodeFormatCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackrunCodeFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to range on DeletedDate rather than a single comparison.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        Public Sub New()
            ' Every new filter starts with the default deleted-date condition; callers that must
            ' include deleted rows call ClearFilterParameters first.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column names shared by the open-record select, GetFieldNames and InitDataRow; Id and
    ''' PackrunCodeFormatId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PackrunCodeFormatId"

        Public Const PackrunCodeFormatId As String = "PackrunCodeFormatId"
        Public Const PackrunCodeFormatCode As String = "PackrunCodeFormatCode"
        Public Const PackrunCodeFormatDescription As String = "PackrunCodeFormatDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT " & _
        " PackrunCodeFormatId, PackrunCodeFormatCode, PackrunCodeFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
        " FROM " & TABLE_NAME

        Public Shared Function ToArray() As String()
            ' Same order as the columns in mDataTableInit and OpenRecordSelect, so a column added
            ' in one place needs adding in all three.
            Return New String() {PackrunCodeFormatId, PackrunCodeFormatCode, PackrunCodeFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class


#Region "New"
    ''' <summary>
    ''' Each constructor hands its arguments to the base class; NewCommon below overrides the base
    ''' class's common setup.
    ''' </summary>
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
        ' ClassNameAsWords feeds DeleteRecord's messages, and UsesDeletedDate marks the table as
        ' using a DeletedDate column.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return PackrunCodeFormat.FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Copies the current row into a dictionary for transfer.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A missing row is created before the dictionary values are copied in, and OldId,
            ' mbIsNew and RecordIsDeleted are then derived from the copied data.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An id of 0 marks the record as new, so a dictionary with id 0 saves as an insert and
            ' one with id 17 updates WHERE id = 17.
            mbIsNew = CInt(mDataRow("PackrunCodeFormatId")) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Create DataTable"

    ''' <summary>
    ''' Creates a dataTable object.
    ''' </summary>
    ''' <remarks>Included here to speed retrieval of record structure and enable creation of new DataRows not stored in tables as a DataObject.NewRow</remarks>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            ' Defaults make a fresh row read as id 0, empty code and description, and not deleted,
            ' which is what AddNew and the validation rely on.
            .Columns.Add(New DataColumn("PackrunCodeFormatId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackrunCodeFormatCode", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            ' No default is set, so the column stays DBNull until AddNew or a load fills it.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
        End With
    End Sub

#End Region

End Class
