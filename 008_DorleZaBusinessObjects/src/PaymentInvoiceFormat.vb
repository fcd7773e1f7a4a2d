' Represents one row of the PaymentInvoiceFormat table as a business object whose field values
' live in a single DataRow (mDataRow) shaped by mDataTableInit, with typed properties reading and
' writing that row. Most data operations first check mSysArgs.ClientType: Web and WinForm clients
' hand the work to mSysArgs.DalvaVanProvider, while any other client builds SQL here and runs it
' through the Enterprise Library Database and the transaction held in mDbTransaction. A direct
' save runs ValidateRecord and ValidateRecordUsingDatabase, then issues an INSERT or a
' timestamp-guarded UPDATE and copies the new key and ConcurTimeStamp back into the row. The
' nested FilterArguments class builds the WHERE conditions used by lookups, lists and deletes, and
' FieldNames holds the column names in table order.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.ComponentModel
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Linq.Expressions

<System.Runtime.Serialization.DataContract()> _
Public Class PaymentInvoiceFormat
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column name of the description, reused as the find, display and filter field and as the
    ''' parameter name in the insert and update commands.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentInvoiceFormatDescription"
    ''' <summary>
    ''' Readable class name that NewCommon copies into ClassNameAsWords; delete error messages are
    ''' built from it.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Invoice Format"
    ''' <summary>
    ''' Schema-qualified, bracketed table name; FilterArguments passes it with every column, so each
    ''' filter condition is keyed to this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentInvoiceFormat]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Text of the validation error added when IsTimeStampCurrent finds that the stored
    ''' ConcurTimeStamp no longer matches this object's value.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base query for ListAsDataTable on direct clients; Data.CreateCommand joins the filter's
    ''' WHERE text and LIST_SQL_ORDER_BY to it, and the description comes back under a spaced
    ''' caption.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentInvoiceFormatId, PaymentInvoiceFormatDescription As [Payment Invoice Format Description] FROM [dbo].[PaymentInvoiceFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentInvoiceFormatDescription"

    ''' <summary>
    ''' Lets base class code create the filter type that knows this table's columns and adds the
    ''' default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property named in a filter expression to its column: ID goes to the key column, the
    ''' other four listed names map to themselves, and any other property raises
    ''' NotSupportedException, so only these five properties can appear in expression-based filters.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "PaymentInvoiceFormatId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " Overrides/Overloads " '-------------------------------------------------------------------------------------------------

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the description through UniqueDescription, so anything that shows this object as
    ''' text shows its description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text that identifies this record to users; here it is only the description, with
    ''' no separator added before it.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim msStringBuilder As New System.Text.StringBuilder()
            If msStringBuilder.Length > 0 Then
                msStringBuilder.Append(", ")
            End If
            msStringBuilder.Append(PaymentInvoiceFormatDescription)

            Return msStringBuilder.ToString
        End Get
    End Property

    ''' <summary>
    ''' Searching and display go by the description column, while ValueMember and
    ''' PrimaryKeyFieldName both name the integer key column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PaymentInvoiceFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PaymentInvoiceFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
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

#Region " Properties "  '---------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' The key reads as 0 while the column holds DBNull, the same value mDataTableInit gives a new
    ''' row, so both count as an unsaved record; assigning Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("PaymentInvoiceFormatId")) Then
                Return 0
            Else
                Return mDataRow.Item("PaymentInvoiceFormatId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("PaymentInvoiceFormatId") = DBNull.Value
            Else
                mDataRow.Item("PaymentInvoiceFormatId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The description is trimmed on assignment, so " Email " is stored, validated and checked for
    ''' uniqueness as "Email"; the getter uses CStr and relies on the column not holding DBNull,
    ''' which the empty-string default in mDataTableInit covers for new rows.
    ''' </summary>
    <DisplayName("Description"), _
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), _
    StringLength(50), _
    Required(ErrorMessage:="Description is required")> _
    Public Property PaymentInvoiceFormatDescription() As String
        Get
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker: Constants.EmptyDateValue means active, and any other date is the time
    ''' the record was deleted, which ReActivateRecord later reads back.
    ''' </summary>
    <DisplayName("Deleted Date"), _
    RadPropertyKey(TABLE_NAME, "DeletedDate"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' The #12:00:00 AM# literal is the default Date, so assigning Nothing or an unset Date
            ' stores Constants.EmptyDateValue; RecordIsDeleted is then recomputed, True for any
            ' other date and False for the empty marker.
            If value = #12:00:00 AM# Then
                value = Constants.EmptyDateValue
            End If

            RecordIsDeleted = (value <> Constants.EmptyDateValue)

            mDataRow.Item("DeletedDate") = value 'Fld. Informs BO of DB Null.
        End Set
    End Property

    <DisplayName("Created Date Time"), _
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' mDataTableInit gives this column no default, so a row not created by AddNew may hold
            ' DBNull; the getter then returns Nothing, which is the default Date.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row version read back after every direct save; the UPDATE only matches while this
    ''' value equals the stored one, and IsTimeStampCurrent compares it before saving. Nothing is
    ''' returned while the column is DBNull.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), _
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), _
    UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region

#Region " Methods "   '-------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Starts a fresh record: mbIsNew makes the next SaveRecord build an INSERT, and OldId 0 means
    ''' no stored key is targeted. CreatedDateTime gets the local clock time and DeletedDate the
    ''' empty marker, with RecordIsDeleted already set False to match.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False
        mDataRow = CreateDataRow()


        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: all field values stay, but the key becomes 0
    ''' and mbIsNew True, so the next SaveRecord inserts a new row and SCOPE_IDENTITY supplies its
    ''' key. The copied ConcurTimeStamp is not sent on insert because that parameter is output-only
    ''' there.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        mDataRow.Item("PaymentInvoiceFormatId") = 0 'Zero flags insert!

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull yields False without a query; any other value goes through CInt, so a numeric string
    ''' such as "12" works, Nothing becomes 0, and text that is not numeric throws
    ''' InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim db As FilterArguments = New FilterArguments
        With db
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return RecordExists(db)

    End Function

    ''' <summary>
    ''' Builds a template row from a fresh instance's own table, sharing mSysArgs and the
    ''' transaction, and passes it with the FieldNames column list to the base overload to prepare
    ''' the given row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim testDataRow As DataRow = (New PaymentInvoiceFormat(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, testDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A zero key is refused before any query; because CInt(Nothing) is 0, a Nothing value is
    ''' refused the same way, while DBNull or non-numeric text throws from CInt.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult


        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If


        Dim db As FilterArguments = New FilterArguments
        With db
            .ClearFilterParameters()

            .Id("=") = CInt(value)

        End With

        ' Every open in this class goes through OpenRecordByFilterArguments, so opening by key and
        ' by description share its behaviour.
        Return OpenRecordByFilterArguments(db)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The text reaches the filter as given; it is not trimmed the way the property setter trims
    ''' stored values.
    ''' </summary>
    Public Function OpenRecordByPaymentInvoiceFormatDescription(ByVal paymentInvoiceFormatDescription As String) As IMethodResult


        Dim db As FilterArguments = New FilterArguments
        With db
            .ClearFilterParameters()

            .PaymentInvoiceFormatDescription("=") = paymentInvoiceFormatDescription

        End With

        Return OpenRecordByFilterArguments(db)

    End Function

    ''' <summary>
    ''' Same description filter as OpenRecordByPaymentInvoiceFormatDescription, but only reports
    ''' whether a match exists instead of loading it.
    ''' </summary>
    Public Function RecordExistsForPaymentInvoiceFormatDescription(ByVal paymentInvoiceFormatDescription As String) As Boolean

        Dim db As FilterArguments = New FilterArguments
        With db
            .ClearFilterParameters()

            .PaymentInvoiceFormatDescription("=") = paymentInvoiceFormatDescription

        End With

        Return RecordExists(db)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The event to broadcast is chosen from mbIsNew before anything else, because a successful
    ''' insert clears mbIsNew further down.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim rcMsg As IMethodResult = New MethodResult
        Dim iAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            iAction = IObjectEvents.zalbeRexAction.OnAfterNew
        Else
            iAction = IObjectEvents.zalbeRexAction.OnAfterUpdate
        End If

        ' Web and WinForm clients save through the provider and skip the validation, change check
        ' and audit steps below; their events are broadcast only when the provider reports
        ' success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForm
                Dim rcMsg2 As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rcMsg2.ErrorMessage) Then

                    If broadCastEvents Then
                        Broadcast(iAction, ID)
                    End If
                    rcMsg2.Result = MethodResultStatus.Success

                Else
                    rcMsg2.Result = MethodResultStatus.Exception
                End If

                Return rcMsg2

            Case Else

                ' Cleared first, so ReOpenRequired is only True after this particular save has hit
                ' a concurrency conflict.
                ReOpenRequired = False


                'Field Validation...
                Dim errors As System.Collections.Generic.List(Of IValidateRecordResult) = ValidateRecord()
                ' Adds duplicate-description and stale-timestamp errors to the field errors; if
                ' any exist they all return together in one MethodResult before a command is
                ' built.
                ValidateRecordUsingDatabase(errors)


                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If


                ' A record with no pending changes returns success without touching the database,
                ' so no audit is written and no event is broadcast.
                If HasChanges = False Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If

                'Field Valid. Now Try to save...
                Try

                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the WHERE clause matched nothing, because the key
                    ' or the ConcurTimeStamp no longer matches; the row keeps its pending changes
                    ' and ReOpenRequired tells the caller to reload.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        'Concurrency Occurred.
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.Concurrency)
                    End If

                    If mbIsNew Then
                        ' On insert the identity read by SCOPE_IDENTITY comes back through the
                        ' ReturnId output parameter and becomes the row's key.
                        mDataRow.Item("PaymentInvoiceFormatId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    ' The literal's length is never zero, so the server's new ConcurTimeStamp is
                    ' always copied back; without it the next update would send the old value and
                    ' be reported as a concurrency conflict.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")


                    ' The audit is written before AcceptChanges, while the DataRow still holds
                    ' both its original and its changed values.
                    SaveRecordAudit(iAction)

                    ' From here the DataRow treats its current values as unchanged.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(iAction, ID)
                    End If

                    ' OldId takes the saved key, so the next update's WhereId and
                    ' IsTimeStampCurrent target this row; after an insert this is the first time
                    ' OldId is non-zero.
                    OldId = ID
                    mbIsNew = False

                    rcMsg.Result = MethodResultStatus.Success

                Catch Ex As Exception
                    ' An exception thrown by the audit or the broadcast is also reported here as a
                    ' failed save, even though the command has already run.
                    rcMsg = New MethodResult("Error Saving Payment Invoice Format", Ex)
                End Try

                Return rcMsg

        End Select

    End Function

    ''' <summary>
    ''' Web and WinForm clients pass the checked and unchecked values to the provider; other clients
    ''' loop over them here and stop at the first failing result, returning it.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForm
                Dim rcMsg2 As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rcMsg2.ErrorMessage) Then
                    rcMsg2.Result = MethodResultStatus.Success

                Else
                    rcMsg2.Result = MethodResultStatus.Exception
                End If

                Return rcMsg2

            Case Else
                Dim parentIntId As Integer = CInt(parentId)
                Dim db As New FilterArguments
                With db

                    For i As Integer = 0 To checkedValues.Length - 1
                        'Insert record if not existing...
                        Dim recordId As Integer = CInt(checkedValues(i))

                        .ClearFilterParameters()

                        If RecordExists(db) = False Then
                            AddNew()
                            Dim rc As IMethodResult = SaveRecord(False)
                            If Not (rc.Result = MethodResultStatus.Success) Then
                                Return rc
                            End If
                        End If

                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        'delete record if existing...
                        Dim recordId As Integer = CInt(unCheckedValues(i))

                        .ClearFilterParameters()
                        ' Each unchecked value becomes a key filter, and a matching row is deleted
                        ' with EnforceDelete set; EnforceDelete stays True on this instance after
                        ' the loop.
                        .Id("=") = recordId

                        If RecordExists(db) Then
                            EnforceDelete = True
                            Dim rc As IMethodResult = DeleteRecordsByFilterArguments(db, False, True)
                            If Not (rc.Result = MethodResultStatus.Success) Then
                                Return rc
                            End If
                        End If

                    Next

                End With

                Return New MethodResult(MethodResultStatus.Success)

        End Select

    End Function

    ''' <summary>
    ''' SaveRecord on direct clients uses this to skip saving when nothing has changed; this type
    ''' adds no checks of its own.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get

            Return MyBase.HasChanges()

        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew while the parameter directions follow bIsInsert; SaveRecord
    ''' passes mbIsNew for both, which keeps the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function
    ''' <summary>
    ''' Inserts only the description and DeletedDate; the trailing SELECT in the same batch reads
    ''' SCOPE_IDENTITY and the row's new ConcurTimeStamp into the ReturnId and ConcurTimeStamp
    ''' output parameters, which SaveRecord copies into mDataRow.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sql As New System.Text.StringBuilder()

        sql.Append("INSERT INTO [dbo].[PaymentInvoiceFormat](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @PaymentInvoiceFormatDescription")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentInvoiceFormat] WHERE PaymentInvoiceFormatId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE requires both the
    ''' original key and the timestamp the record was read with, so a row changed elsewhere since
    ''' then is left alone; the trailing SELECT returns the key and the new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sql As New System.Text.StringBuilder()

        sql.Append("UPDATE [dbo].[PaymentInvoiceFormat] SET ")
        sql.Append(SaveRecordUpdateSQLGet)
        sql.Append(" WHERE PaymentInvoiceFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentInvoiceFormat] WHERE PaymentInvoiceFormatId=@WhereId")

        Dim dbCmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' WhereId is bound to OldId, the key the record was opened or last saved with, not to the
        ' ID currently in the row.
        myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, OldId)

        Return dbCmd
    End Function

    ''' <summary>
    ''' Parameter names must match the placeholders in both SQL texts: the description under
    ''' DISPLAY_FIELDNAME, then DeletedDate, ConcurTimeStamp and ReturnId.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PaymentInvoiceFormatDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        Dim oRsParam As System.Data.SqlClient.SqlParameter
        ' The timestamp parameter is added directly to the SqlCommand, so a SQL Server command is
        ' required and the DirectCast throws InvalidCastException for any other provider. On
        ' insert it is output only; on update it carries the current value in for the WHERE and
        ' brings the new one back.
        oRsParam = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            oRsParam.Direction = ParameterDirection.Output
        Else
            oRsParam.Direction = ParameterDirection.InputOutput
            oRsParam.Value = ConcurTimeStamp
        End If

        ' ReturnId is output only and is filled by the batch's SELECT for both inserts and
        ' updates.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Only the empty-description rule lives here, while uniqueness against the database is checked
    ''' in ValidateRecordUsingDatabase. Whitespace-only text has already been trimmed to empty by
    ''' the property setter, so it fails this check too.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(PaymentInvoiceFormatDescription) Then errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors
    End Function


    ''' <summary>
    ''' Counts other rows with the same description, leaving out this record's own key so that an
    ''' existing record keeping its description is not reported as a duplicate; a new record has ID
    ''' 0. The timestamp check adds a concurrency error before any save is attempted.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))

        Dim db As FilterArguments = New FilterArguments
        With db
            .ClearFilterParameters()

            .PaymentInvoiceFormatDescription("=") = PaymentInvoiceFormatDescription
            .Id("<>") = CInt(ID)

        End With

        If Me.RecordCount(db) > 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        If IsTimeStampCurrent() = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks up the row by OldId together with this object's ConcurTimeStamp and lets the base
    ''' overload decide from that filter whether the stored row still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim db As FilterArguments = New FilterArguments
        With db
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(db)
    End Function

    ''' <summary>
    ''' Only a boxed Integer 0 is caught here, because Equals also compares the type; on direct
    ''' clients a Long 0 goes on to OpenRecord, which refuses it and returns a failure. A Nothing
    ''' value throws NullReferenceException from the Equals call.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PaymentInvoiceFormatId has not been specified.")
        End If

        ' Web and WinForm clients delete through the provider, passing EnforceDelete; the delete
        ' event is broadcast only on success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForm
                Dim rcMsg2 As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rcMsg2.ErrorMessage) Then

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.OnAfterDelete, value)
                    End If
                    rcMsg2.Result = MethodResultStatus.Success

                Else
                    rcMsg2.Result = MethodResultStatus.Exception
                End If

                Return rcMsg2

            Case Else
                Dim rc As IMethodResult
                Try
                    ' The record is opened first so DeletedDate can be examined: if it is earlier
                    ' than the server date and EnforceDelete is False, the call returns success
                    ' without running any delete command.
                    rc = OpenRecord(value)

                    'Do we have a deleted record???
                    '  ... but is the request to properly delete it???
                    If rc.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(MethodResultStatus.Success)
                    End If

                    If rc.Result <> MethodResultStatus.Success Then Return rc

                    ' DeleteRecordOK is called with ignoreWarnings True, so warnings never stop
                    ' this path; only an error result does.
                    rc = DeleteRecordOK(value, True)
                    If rc.Result <> MethodResultStatus.Success Then Return rc

                    'Delete all child records too?
                    rc = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If rc.Result <> MethodResultStatus.Success Then Return rc

                    Dim db As FilterArguments = New FilterArguments
                    With db
                        .ClearFilterParameters()

                        .Id("=") = CInt(value)

                    End With

                    ' The delete statement is built by the base CreateDeleteDbCommand from the key
                    ' filter and is disposed once it has run.
                    Using comm As DbCommand = CreateDeleteDbCommand(db)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, comm)
                    End Using

                    ' RecordIsDeleted is set and the audit written only after the command has run
                    ' without throwing.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.OnAfterDelete, value)
                    End If

                    Return New MethodResult(MethodResultStatus.Success)

                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then 'Sql Server "ForeignKey Violation" error
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Payment Invoice Format' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select


    End Function

    ''' <summary>
    ''' Web and WinForm clients let the provider fill the error and warning texts. On other clients
    ''' the result's own messages are checked in order: an error returns it, ignoreWarnings then
    ''' returns success, a warning returns it, and otherwise Result is set to Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim rc As New MethodResult(MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForm

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rc.ErrorMessage, rc.WarningMessage, ignoreWarnings) Then
                    rc.Result = MethodResultStatus.Success
                Else
                    rc.Result = MethodResultStatus.Failure
                End If

                Return rc

            Case Else
                Dim sObject As String = ClassNameAsWords

                If Len(rc.ErrorMessage) > 0 Then
                    Return rc
                End If

                If ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If

                If Len(rc.WarningMessage) > 0 Then
                    Return rc
                End If

                'Return success.
                rc.Result = MethodResultStatus.Success
                Return rc

        End Select

    End Function

    ''' <summary>
    ''' Deletes through a fresh instance built from mSysArgs alone, so this object's mDbTransaction
    ''' is not passed to it.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PaymentInvoiceFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments carrying only the parameters its constructor adds, with no key or
    ''' description condition.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim db As New FilterArguments
        Return DeleteRecordsByFilterArguments(db, False, False)
    End Function

    ''' <summary>
    ''' Returns success without deleting anything; DeleteRecord still calls it between
    ''' DeleteRecordOK and the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(MethodResultStatus.Success) 'Return ok since no 'data error' AND no 'validation warnings'.


        Catch Ex As Exception
            Return New MethodResult("Error deleting child records for Payment Invoice Format", Ex)
        End Try

    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim fa As New FilterArguments
        If EnforceDelete Then
            fa.ClearFilterParameters()
        End If
        Return fa
    End Function

    ''' <summary>
    ''' The literal's length is never zero, so reactivation always goes ahead. A separate instance
    ''' on the same transaction opens and saves the record, leaving this object's own row untouched;
    ''' open or save failures are thrown as InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub 'Reactivate not supported!

        Dim md As New PaymentInvoiceFormat(mSysArgs, mDbTransaction)
        Dim rc As IMethodResult = md.OpenRecord(value)
        If rc.Result <> MethodResultStatus.Success Then
            Throw New InvalidOperationException(rc.ErrorMessage)
        End If

        ' The deletion time minus one minute is handed to ReActivateChildRecords; for example a
        ' DeletedDate of 10:30 gives 10:29. It is read before DeletedDate is cleared on the next
        ' line.
        Dim originalDeletedDate As Date = md.DeletedDate.AddMinutes(-1)
        ' Clearing DeletedDate through the property also resets RecordIsDeleted, and md.SaveRecord
        ' then writes the change.
        md.DeletedDate = Constants.EmptyDateValue
        rc = md.SaveRecord()
        If rc.Result <> MethodResultStatus.Success Then
            Throw New InvalidOperationException(rc.ErrorMessage)
        End If

        'Reactivate the child records...
        ReActivateChildRecords(value, originalDeletedDate)

        'Note. NO AUDIT SAVED ON REACTIVATION!

    End Sub

    ''' <summary>
    ''' Has nothing to reactivate for this type, matching DeleteChildren, which deletes no child
    ''' records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region " Queryable Methods "
    ''' <summary>
    ''' Loads all rows matching a new filter into objects and returns them as an in-memory
    ''' IQueryable; LINQ operators applied afterwards run over the loaded objects, not as SQL.
    ''' </summary>
    Public Function PaymentInvoiceFormats() As System.Linq.IQueryable(Of PaymentInvoiceFormat)
        Dim filterArgs As New PaymentInvoiceFormat.FilterArguments
        Return Me.PaymentInvoiceFormats(filterArgs)
    End Function

    ''' <summary>
    ''' Runs one DataTable query, then creates one object per row and opens it from that row, each
    ''' sharing mSysArgs and the transaction.
    ''' </summary>
    Private Function PaymentInvoiceFormats(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PaymentInvoiceFormat)
        Dim lisData As New List(Of PaymentInvoiceFormat)
        Dim dt As DataTable
        Dim sql As String = "SELECT  PaymentInvoiceFormatId, PaymentInvoiceFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
                          "FROM [dbo].[PaymentInvoiceFormat]"

        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, "")
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dr As DataRow In dt.Rows
            Dim obj As New PaymentInvoiceFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            lisData.Add(obj)
        Next

        Return lisData.ToArray.AsQueryable
    End Function

#End Region

#Region " FetchList Methods "
    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New PaymentInvoiceFormat.FilterArguments
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported on direct clients; any other value throws
    ''' NotImplementedException. The WHERE text from the filter is combined with LIST_SQL and the
    ''' description ordering by Data.CreateCommand.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForm
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim t, t1, t2, sWhere As String
                Select Case filterArgs.OptionalStringArgument
                    Case "" : t = LIST_SQL : t1 = LIST_SQL_ORDER_BY : t2 = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, t, sWhere, t1, t2)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As New PaymentInvoiceFormat.FilterArguments
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Builds the ID and Description query with an ascending description order, then passes it with
    ''' the filter's WHERE text and an empty extra criterion to the base overload. Any
    ''' OptionalStringArgument other than empty throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim SelectFirst As String
        Dim OrderBy As String
        Dim selectCriteria As String
        Dim gSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectCriteria = ""
                OrderBy = ""
                gSQL = "SELECT " & _
                     " [dbo].[PaymentInvoiceFormat].PaymentInvoiceFormatId As [ID], " & _
                    "[dbo].[PaymentInvoiceFormat].PaymentInvoiceFormatDescription AS [Description] " & _
                "FROM [dbo].[PaymentInvoiceFormat]"
                OrderBy = " ORDER BY [dbo].[PaymentInvoiceFormat].PaymentInvoiceFormatDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        SelectFirst = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, gSQL, SelectFirst, OrderBy, selectCriteria)

    End Function

    ''' <summary>
    ''' Tests whether the row's description is unique within datTable, after GetMappedFieldNames
    ''' translates the column name into the name that table uses.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = New String() {DISPLAY_FIELDNAME}
        uniqueFields = Me.GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' <summary>
    ''' An empty orderBySql leaves the ordering to the default chosen in the overload below.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' Fetches a list based on the filter criteria.
    ''' </summary>
    ''' <param name="filterArgs">Filter Criteria</param>
    ''' <param name="orderBySql">Optional Override of the Default Order By Clause - primarily used for Combo Boxes</param>
    ''' <returns>Object. Use for binding to a slim list containing ID and Description only or Datatable ready for Grid Binding containing all fields.</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a new one, so callers may pass Nothing.
        If filterArgs Is Nothing Then filterArgs = New PaymentInvoiceFormat.FilterArguments


        Dim gSQL As String
        Dim defaultOrderBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                gSQL = "SELECT " & _
                     "[dbo].[PaymentInvoiceFormat].PaymentInvoiceFormatId AS [ID], " & _
                        "[dbo].[PaymentInvoiceFormat].PaymentInvoiceFormatDescription AS [Description], " & _
                "[dbo].[PaymentInvoiceFormat].DeletedDate AS [Deleted Date], " & _
                "[dbo].[PaymentInvoiceFormat].ConcurTimeStamp AS [Concur Time Stamp] " & _
                "FROM [dbo].[PaymentInvoiceFormat] "
                ' The default order is empty, so unless orderBySql is given this class supplies no
                ' ORDER BY.
                defaultOrderBySql = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim whereClauseSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, gSQL, whereClauseSQL, orderBySql, defaultOrderBySql)

    End Function

    ''' <summary>
    ''' On direct clients no fetch name is recognised, so every call throws NotImplementedException
    ''' naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForm
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' On direct clients no method name is recognised: errmsg is set and False is returned, rather
    ''' than throwing as FetchDataSet does.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way, reporting the unsupported fetch name through
    ''' errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function


#End Region

#Region " ListAs Methods "
    ''' <summary>
    ''' Passes Nothing as the filter, so no FilterArguments conditions are supplied, unlike
    ''' PaymentInvoiceFormats(), which passes a new filter carrying its default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Function ListAsPaymentInvoiceFormats() As System.Collections.Generic.List(Of PaymentInvoiceFormat)
        Return Me.ListAsPaymentInvoiceFormats(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row-by-row loading as PaymentInvoiceFormats, returning a List instead of a
    ''' queryable.
    ''' </summary>
    Private Function ListAsPaymentInvoiceFormats(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of PaymentInvoiceFormat)
        Dim lisData As New System.Collections.Generic.List(Of PaymentInvoiceFormat)
        Dim dt As DataTable
        Dim sql As String = "SELECT  PaymentInvoiceFormatId, PaymentInvoiceFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
                          "FROM [dbo].[PaymentInvoiceFormat]"

        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, "")
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dr As DataRow In dt.Rows
            Dim obj As New PaymentInvoiceFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            lisData.Add(obj)
        Next

        Return lisData
    End Function

    ''' <summary>
    ''' Fetches only the requested properties through the base and opens an object from each
    ''' returned row; the DirectCast throws if the base returns anything other than a DataTable.
    ''' </summary>
    Public Function ListAsPaymentInvoiceFormatsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As System.Collections.Generic.List(Of PaymentInvoiceFormat)
        Dim lisData As New System.Collections.Generic.List(Of PaymentInvoiceFormat)
        Dim dt As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each dr As DataRow In dt.Rows
            Dim obj As New PaymentInvoiceFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            lisData.Add(obj)
        Next

        Return lisData
    End Function

#End Region

#Region " FetchListByStartWithCriterias "

    ''' <summary>
    ''' These five helpers each set DeletedDate &gt;= value on a new filter and pass it to the
    ''' matching list or count method; the comparison is inclusive, so a row whose DeletedDate
    ''' equals value is included.
    ''' </summary>
    Public Function PaymentInvoiceFormatsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of PaymentInvoiceFormat)
        Dim filterArgs As New PaymentInvoiceFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.PaymentInvoiceFormats(filterArgs)
    End Function

    ''' <summary>
    ''' The same DeletedDate filter returned as the grid table, so Web and WinForm clients still go
    ''' through the provider.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PaymentInvoiceFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentInvoiceFormatsByDeletedDate(ByVal value As Date) As List(Of PaymentInvoiceFormat)
        Dim filterArgs As New PaymentInvoiceFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPaymentInvoiceFormats(filterArgs)
    End Function

    ''' <summary>
    ''' The same DeletedDate filter returned as the ID and Description combo list, ordered by
    ''' description.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PaymentInvoiceFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The same DeletedDate filter passed to the base RecordCount, returning only the number of
    ''' matching rows.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PaymentInvoiceFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#Region " ctor Methods "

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

    ''' <summary>
    ''' Runs the base setup first, then sets ClassNameAsWords, which delete messages use, and sets
    ''' UsesDeletedDate to True.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Column list for opening a record; it matches FieldNames.OpenRecordSelect and the columns
    ''' mDataTableInit defines, so rows read with it fit mDataRow.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentInvoiceFormatId, PaymentInvoiceFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
                "FROM [dbo].[PaymentInvoiceFormat]"
    End Function

#End Region

#Region " Overridable "
    ''' <summary>
    ''' The getter converts mDataRow to a dictionary. The setter creates a row when none exists,
    ''' copies the dictionary in, then derives state from the copied values: OldId takes the
    ''' incoming key, mbIsNew is True only when that key is 0, and RecordIsDeleted is True for any
    ''' DeletedDate other than the empty marker. For example, key 7 with the empty date gives an
    ''' active record that updates row 7 on save.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item("PaymentInvoiceFormatId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Defines the in-memory columns in the same order as FieldNames.ToArray. The key defaults to
    ''' 0, which marks an unsaved record; the description defaults to an empty string so its CStr
    ''' getter works on new rows, and DeletedDate to the empty marker; CreatedDateTime has no
    ''' default and is filled by AddNew.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("PaymentInvoiceFormatId", GetType(Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Builds the filter conditions for this table; each property setter adds a condition on its
    ''' column with the given comparison operator, and each getter returns the stored filter value
    ''' or a default, ignoring the operator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentInvoiceFormat.TABLE_NAME, "PaymentInvoiceFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PaymentInvoiceFormat.TABLE_NAME, "PaymentInvoiceFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PaymentInvoiceFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PaymentInvoiceFormat.TABLE_NAME, PaymentInvoiceFormat.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                ' The description is sent as AnsiString, a non-Unicode parameter type, unlike the
                ' String type used when saving it.
                SetFilter(PaymentInvoiceFormat.TABLE_NAME, PaymentInvoiceFormat.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PaymentInvoiceFormat.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(PaymentInvoiceFormat.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call through the base SetDateRange;
        ''' CreatedDateTimeRangeSet does the same for the creation time.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PaymentInvoiceFormat.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PaymentInvoiceFormat.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(PaymentInvoiceFormat.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PaymentInvoiceFormat.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PaymentInvoiceFormat.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(PaymentInvoiceFormat.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the base's default DeletedDate parameter already added,
        ''' before any caller condition.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(PaymentInvoiceFormat.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Column names as constants; Id and PaymentInvoiceFormatId name the same column, and ToArray
    ''' lists each column once, in table order, for GetFieldNames and InitDataRow.
    ''' </summary>
    Public Class FieldNames
        Inherits Object

        Public Const Id As String = "PaymentInvoiceFormatId"
        Public Const PaymentInvoiceFormatId As String = "PaymentInvoiceFormatId"
        Public Const PaymentInvoiceFormatDescription As String = "PaymentInvoiceFormatDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PaymentInvoiceFormatId, PaymentInvoiceFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
            "FROM [dbo].[PaymentInvoiceFormat]"

        Public Shared Function ToArray() As String()
            Return New String() {PaymentInvoiceFormatId, _
                PaymentInvoiceFormatDescription, _
                DeletedDate, _
                CreatedDateTime, _
                ConcurTimeStamp}
        End Function


        Public Sub New()
            MyBase.New()
        End Sub
    End Class
#End Region


End Class
