' Maps one row of the [dbo].[PaymentGroup] table onto a business object whose field values live in
' a single DataRow (mDataRow), not in backing fields. The row is built from the columns in
' mDataTableInit and filled by AddNew, an open call or the RecordData setter. Most data calls
' branch on mSysArgs.ClientType: Web and WebService clients hand the work to
' mSysArgs.DalvaVanProvider, while other clients build SQL here and run it through the base class
' on mDb and mDbTransaction. Saving validates fields, checks code uniqueness and the
' ConcurTimeStamp, then runs an INSERT, or an UPDATE guarded by the old timestamp, and reads the
' id and new timestamp back. Deleting is refused while PaymentAccount or PaymentAccountPayment
' rows refer to the group, and ReActivateRecord clears DeletedDate and then reactivates those
' child rows.
Option Explicit On

Imports DorleZa.Interfaces
Imports System.Runtime.Serialization
Imports DorleZa.DapperObjects
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Z.BulkOperations
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Models

''' <summary>
''' Every persistent property reads and writes a column of mDataRow, so property access assumes a
''' row already exists from AddNew, an open call or the RecordData setter.
''' </summary>
<DataContract()>
Public Class PaymentGroup
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Serves both as a property name matched in GetPropertysFieldName and as a column name. This
    ''' works only because the PaymentGroupDescription property and column share the same text. It
    ''' is also the DisplayMember and the field that ValidateRecord tags on description errors.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentGroupDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which is the object name shown in the
    ''' reference-check and delete messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Group"
    ''' <summary>
    ''' Bracketed, schema-qualified name returned by TableName. It is also the table key passed to
    ''' every SetFilter and GetFilterValue call in FilterArguments and to each RadPropertyKey
    ''' attribute.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentGroup]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added under the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' This constant is non-empty, so the Length tests in SaveRecord and IsTimeStampCurrent always
    ''' take the timestamp path. An empty value would skip the timestamp read-back and make every
    ''' record count as current.
    ''' </summary>
    Private Const ConcurTimeStampField As String = FieldNames.ConcurTimeStamp

    ''' <summary>
    ''' Desktop list query used by ListAsDataTable. The bracketed aliases become the column captions
    ''' of the returned table, and the text goes to Data.CreateCommand together with the WHERE text
    ''' built from the filter.
    ''' </summary>
    Private Const LIST_SQL As String =
"SELECT PaymentGroupId, " &
"PaymentGroupCode As [Payment Group Code], " &
"PaymentGroupDescription As [Payment Group Description] " &
"FROM [dbo].[PaymentGroup]"

    ''' <summary>
    ''' Sorts the ListAsDataTable result by description, while the combo list sorts by code.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentGroupDescription"

    ''' <summary>
    ''' Create Instance Of Filter Arguments
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the nested FilterArguments, so base-class code receives a filter that already
        ' carries the default DeletedDate parameter added in its constructor.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Returns the field name for a given property (Synchronised with FilterArguments)
    ''' </summary>
    ''' <param name="m">Member info object for property</param>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Translates a property name into the column used in filter SQL. "ID" maps to
        ' FieldNames.Id, which has the same text as PaymentGroupId. Any property not listed, such
        ' as PaymentAccounts, throws NotSupportedException instead of producing a bad column name.
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case "PaymentGroupCode" : Return FieldNames.PaymentGroupCode
            ' Matches the property named PaymentGroupDescription only because DISPLAY_FIELDNAME
            ' has that exact text, so renaming the constant would break this case.
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "Comment" : Return FieldNames.Comment

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " Class Property Declarations "

    ''' <summary>
    '''   When overridden in derived classes, returns a value indicating whether the Generic User Interface
    '''   can be used on the current object. When this value is False, the ShowGenericUI method will refuse
    '''   to run.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    '''     Return Instance As A String (Eg For Combobox Control Display).
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Controls that display objects through ToString show UniqueDescription, which is the
        ' payment group code, not the description.
        Return UniqueDescription
    End Function

    ''' <summary>
    '''     Unique Description To Distiguish Between Records (eg for change popup).
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            ' On a freshly created builder the separator test finds length 0, so the result is
            ' just the code: code "CASH" yields "CASH".
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PaymentGroupCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    '''     Return Name Of Field To Use With Find Instance Window.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Find-instance searches run against the code column, while combo boxes display the
            ' description.
            Return "PaymentGroupCode"
        End Get
    End Property

    ''' <summary>
    '''     Return Name Of Field To Use as the Primary Database Key.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' PrimaryKeyFieldName and ValueMember both return "PaymentGroupId", so combo values
            ' and key lookups carry the numeric id.
            Return FieldNames.Id
        End Get
    End Property

    ''' <summary>
    '''     Fieldname to use as the ValueMember for combo-boxes.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    ''' <summary>
    '''     Fieldname to use as the DisplayMember for combo-boxes.
    ''' </summary>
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

    ''' <summary>
    '''     Return Class ID.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same value a new row gets from its column default.
            ' OpenRecord and DeleteRecord treat 0 as "no record specified".
            If IsDBNull(mDataRow(FieldNames.PaymentGroupId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PaymentGroupId)
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PaymentGroupId) = DBNull.Value
            Else
                mDataRow(FieldNames.PaymentGroupId) = value
            End If
        End Set
    End Property

    ''' <summary>
    '''     Table field [PaymentGroup.PaymentGroupCode]
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, FieldNames.PaymentGroupCode), [Required](ErrorMessage:="Code is required"), StringLength(50)>
    Public Property PaymentGroupCode() As String
        Get
            ' New rows default this column to an empty string, so the cast meets a string rather
            ' than DBNull for records created through AddNew.
            Return CType(mDataRow(FieldNames.PaymentGroupCode), String)
        End Get
        Set(value As String)
            ' The value is trimmed before it is stored, so " CASH " is saved, uniqueness-checked
            ' and compared as "CASH". The Visual Basic Trim function returns an empty string for
            ' Nothing, and ValidateRecord then rejects it.
            mDataRow(FieldNames.PaymentGroupCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    '''     Table field [PaymentGroup.PaymentGroupDescription]
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, FieldNames.PaymentGroupDescription), [Required](ErrorMessage:="Description is required"), StringLength(100)>
    Public Property PaymentGroupDescription() As String
        Get
            Return CType(mDataRow(FieldNames.PaymentGroupDescription), String)
        End Get
        Set(value As String)
            ' Trimmed like the code, so a description of only spaces becomes empty and fails
            ' ValidateRecord.
            mDataRow(FieldNames.PaymentGroupDescription) = Trim(value)
        End Set
    End Property

    ''' <summary>
    '''     Table field [PaymentGroup.DeletedDate]
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' Constants.EmptyDateValue, which is the column default and the value AddNew sets,
            ' marks an active record. Any other date means the record is deleted.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            ' Nothing for a Date is its default value, so a cleared date is normalised to
            ' Constants.EmptyDateValue before it is compared.
            If value = Nothing Then value = Constants.EmptyDateValue
            ' Keeps RecordIsDeleted in step with the stored date. ReActivateRecord relies on this
            ' when it sets EmptyDateValue to undelete a record.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    '''     Table field [PaymentGroup.CreatedDateTime]
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row not stamped by AddNew or loaded from
            ' the database holds DBNull. The getter then returns the Date default instead of
            ' failing on the conversion.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    '''     Table field [PaymentGroup.ConcurTimeStamp]
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing when no timestamp has been read yet, for example on a row that has
            ' never been saved.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(value As Byte())
            ' SaveRecord overwrites this with the value read back after each successful write, so
            ' the next UPDATE compares against the newest timestamp.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    '''     Table field [PaymentGroup.Comment]
    ''' </summary>
    <DisplayName("Comment"), RadPropertyKey(TABLE_NAME, FieldNames.Comment), DataType(DataType.MultilineText)>
    Public Property Comment() As String
        Get
            Return CType(mDataRow(FieldNames.Comment), String)
        End Get
        Set(value As String)
            ' Trimmed like the other text fields. The column defaults to an empty string and no
            ' validation requires a value.
            mDataRow(FieldNames.Comment) = Trim(value)
        End Set
    End Property


    ''' <summary>
    '''     [PaymentGroupId]
    ''' </summary>
    Public ReadOnly Property PaymentAccounts() As List(Of PaymentAccount)
        Get
            ' Each read builds a new PaymentAccount on the same system arguments and transaction
            ' and queries again, so keep the list in a local variable if it is used more than
            ' once. CreatedDateTime is passed as the date argument of the list call.
            Dim oPaymentAccounts As New PaymentAccount(mSysArgs, mDbTransaction)
            Return oPaymentAccounts.ListAsPaymentAccountsByPaymentGroupId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    '''     [PaymentGroupId]
    ''' </summary>
    Public ReadOnly Property PaymentAccountPayments() As List(Of PaymentAccountPayment)
        Get
            ' Like PaymentAccounts, this runs a fresh query on every read, passing the group id
            ' and CreatedDateTime.
            Dim oPaymentAccountPayments As New PaymentAccountPayment(mSysArgs, mDbTransaction)
            Return oPaymentAccountPayments.ListAsPaymentAccountPaymentsByPaymentGroupId(ID, CreatedDateTime)
        End Get
    End Property

#End Region


#Region " Initialisation Procedures "

    ''' <summary>
    ''' Starts an unsaved record: the state flags are reset first, then a new row is created and
    ''' given the values that have no usable column default.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        ' OldId 0 means no stored row yet. CreateUpdateDbCommand and IsTimeStampCurrent use OldId,
        ' not ID, to find the stored row.
        OldId = 0
        RecordIsDeleted = False     'Must be done first since RecordDeleted field also changes default DeletedDate

        mDataRow = CreateDataRow()
        ' Stamped with the local clock because the column has no default. The INSERT statement
        ' does not include this column, so the value stays in the object only.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <exclude/>
    Public Overrides Sub Clone()
        ' Keeps the current field values but marks the object unsaved. Id 0 and OldId 0 make the
        ' next SaveRecord insert a copy instead of updating the source row. The old timestamp
        ' stays in the row, but inserts use that parameter only as output.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PaymentGroupId) = 0
    End Sub


    ''' <summary>
    '''     Check if a record exists that satisfy the filter arguments.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    '''     Check if record exists by Primary Key.
    ''' </summary>
    ''' <param name="value">
    '''     Unique field value for record.
    ''' </param>
    ''' <exclude/>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull key means there is nothing to look up, so no query runs.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' On a freshly built filter, the only earlier condition ClearFilterParameters can
            ' affect is the default DeletedDate one from the constructor. The id condition is
            ' added after it.
            .ClearFilterParameters()
            .Id() = value
        End With
        Return RecordExists(filterArgs)
    End Function


    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A temporary PaymentGroup supplies a blank row with this class's columns and defaults.
        ' The base overload is given that row and the full field list so it can set up the
        ' caller's row, which is passed ByRef.
        Dim newRow As DataRow = New PaymentGroup(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' Typed wrapper over the base lookup by code. The Integer type argument matches the
        ' integer id that the insert reads back from SCOPE_IDENTITY.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Same columns and order as mDataTableInit, GetOpenRecordSelect and FieldNames.ToArray.
        Return FieldNames.ToArray()
    End Function

#End Region


#Region " Open Methods "

    ''' <summary>
    ''' Given an integer id value, open matching database record
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' Rejects id 0 before any query runs. CInt turns Nothing into 0, so Nothing is rejected
        ' here too, and a value CInt cannot convert throws InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Given a filter argument object, open the first matching database record
    ''' </summary>
    ''' <param name="filterArgs"></param>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The argument is not trimmed here, while the PaymentGroupCode setter trims stored codes. Pass
    ''' a trimmed code or it will not match.
    ''' </summary>
    Public Function OpenRecordByPaymentGroupCode(paymentGroupCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentGroupCode() = paymentGroupCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Given filter argument parameters, check if at least one record exists
    ''' </summary>
    ''' <param name="paymentGroupCode"></param>
    Public Function RecordExistsForPaymentGroupCode(paymentGroupCode As String) As Boolean

        ' Builds the same code filter as OpenRecordByPaymentGroupCode but only asks whether any
        ' row matches, without loading one.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentGroupCode() = paymentGroupCode
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region


#Region " Save Procedures "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns a result instead of throwing. Web clients delegate the whole save. Other clients
    ''' validate, skip unchanged records, write with timestamp concurrency and then update local
    ''' state.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim theResult As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction

        Dim objResult As New MethodResult
        Dim errors As List(Of IValidateRecordResult)

        ' The broadcast action is chosen up front because mbIsNew is set to False after a
        ' successful insert.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.RecordAdded
        Else
            action = IObjectEvents.zalbeRexAction.RecordChanged
        End If

        Select Case mSysArgs.ClientType
            ' Web and web service clients hand the save to DalvaVanProvider. The validation, change
            ' check, audit and timestamp read-back below are not run in this process.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Dim result As New MethodResult
                ' Events are broadcast with the current ID only after the provider reports
                ' success.
                If (mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage)) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                theResult = result

            Case Else

                ' Cleared at the start so the flag reflects only this save. It is set again only
                ' when the write changes no rows.
                ReOpenRequired = False
                ' Field checks run first and the database checks add to the same list, so one save
                ' can report a missing code, a duplicate code and a stale timestamp together.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    theResult = New MethodResult(errors)
                    Return theResult

                ElseIf Not HasChanges Then
                    ' Unchanged records return Success without any SQL, audit or broadcast.
                    theResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Return theResult
                End If

                Try
                    Dim myDbCommand As DbCommand
                    ' mbIsNew chooses between INSERT and UPDATE and is also passed as bIsInsert,
                    ' which sets the timestamp parameter direction, so the two stay in agreement.
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows on an update means no row matched both @WhereId and the
                    ' old @ConcurTimeStamp, for example because another session saved the row
                    ' after it was loaded. ReOpenRequired tells the caller to reload before
                    ' retrying.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        theResult = New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyExists)
                        Return theResult
                    Else
                        ' On insert, the identity comes back through the ReturnId output parameter
                        ' and becomes the row's id. Updates keep the id they already had.
                        If mbIsNew Then mDataRow(FieldNames.PaymentGroupId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                        ' The database-generated timestamp replaces the local copy, so the next
                        ' update's WHERE clause matches. Without this, a second save of the same
                        ' object would affect 0 rows and report RecordAlreadyExists.
                        If ConcurTimeStampField.Length > 0 Then mDataRow(ConcurTimeStampField) = mDb.GetParameterValue(myDbCommand, ConcurTimeStampField)
                        ' SaveRecordAudit runs while the DataRow still holds its original version.
                        ' AcceptChanges afterwards commits the current values as the new
                        ' originals.
                        SaveRecordAudit(action)
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then Broadcast(action, ID)
                        ' OldId now equals the saved id, so later updates and timestamp checks
                        ' target this row.
                        OldId = ID
                        mbIsNew = False

                        objResult.Result = IMethodResult.MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' Any exception, including a SqlException raised by the batch, is returned
                    ' inside the result instead of being rethrown.
                    objResult = New MethodResult("Error Saving Payment Group", ex)

                End Try
                theResult = objResult
        End Select


        Return theResult

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim theResult As IMethodResult
        Select Case mSysArgs.ClientType
            ' Web clients pass the parent and both id arrays to the provider in a single call.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Dim result As New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage)) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                theResult = result

            Case Else
                Dim oParentId As Integer = parentId
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For index As Integer = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer
                        checkedValue = checkedValues(index)
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult
                            result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    ' Each unchecked id that still exists is deleted with EnforceDelete set. The
                    ' loop returns the first failing delete result and does not undo earlier
                    ' deletions.
                    For index As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedValue As Integer
                        unCheckedValue = unCheckedValues(index)
                        .ClearFilterParameters()
                        .Id = unCheckedValue
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim result As IMethodResult
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With

                ' Reached only when no save or delete failed. Empty arrays skip both loops and
                ' give Success without touching the database.
                theResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
        Return theResult
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    ''' <summary>
    ''' The SQL is chosen by mbIsNew, while bIsInsert only sets the timestamp parameter direction.
    ''' SaveRecord passes mbIsNew for both arguments, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function


    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[PaymentGroup](")
        sb.Append("PaymentGroupCode")
        sb.Append(", PaymentGroupDescription")
        sb.Append(", DeletedDate")
        sb.Append(", Comment")
        sb.Append(") VALUES(")
        sb.Append(" @PaymentGroupCode")
        sb.Append(", @PaymentGroupDescription")
        sb.Append(", @DeletedDate")
        sb.Append(", @Comment")
        ' SCOPE_IDENTITY returns the identity created in this scope, so identities created by
        ' triggers or other sessions do not end up in @ReturnId.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentGroup] WHERE PaymentGroupId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function


    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. Adding the old timestamp to the
    ''' WHERE clause means a row changed since it was read is left untouched, and ExecuteNonQuery
    ''' then reports 0.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[PaymentGroup] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE PaymentGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT runs whether or not the update matched and copies the current
        ' timestamp into the output parameter. SaveRecord reads that value only when the update
        ' changed a row.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentGroup] WHERE PaymentGroupId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId is OldId rather than ID, so the update targets the row as it was loaded or last
        ' saved.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PaymentGroupCode", DbType.String, PaymentGroupCode)
        myDb.AddInParameter(myDbCommand, "PaymentGroupDescription", DbType.String, PaymentGroupDescription)
        ' DeletedDate is sent on every save, so an active record stores Constants.EmptyDateValue
        ' rather than NULL.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Comment)

        'Concurrency with special handling for timestamp data type.
        Dim param As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The cast above requires the command to be a SqlCommand. On insert the parameter is
        ' output only. On update it carries the old timestamp in for the WHERE test and brings the
        ' new one back out.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' Output only. Inserts set it from SCOPE_IDENTITY() and updates copy @WhereId into it, but
        ' SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Basic Field Validation.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Both checks run on the trimmed stored values, so a code of only spaces is reported as
        ' missing.
        If (String.IsNullOrEmpty(PaymentGroupCode)) Then errors.Add(New ValidateRecordResult(FieldNames.PaymentGroupCode, "Code must be specified."))
        If (String.IsNullOrEmpty(PaymentGroupDescription)) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors
    End Function

    ''' <summary>
    '''   Checks the record against the database (unique code and timestamp concurrency).
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs : .ClearFilterParameters()

            ' The duplicate test counts rows that have the same code and a different id. A new
            ' record has ID 0, so any existing row with the code counts, and an existing record is
            ' never matched against itself. Example: saving id 7 with code "CASH" fails if id 3
            ' already holds "CASH".
            .PaymentGroupCode() = PaymentGroupCode

            'check unique key doesnt conflict with another record in database
            .Id("<>") = ID
            ' Any count above zero adds a single error under the code field. The message tells the
            ' user that deleted rows may be the conflict.
            If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.PaymentGroupCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With

        'Perform Timestamp Concurency Check
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub


    ''' <summary>
    ''' Check if time stamp field for record is still current.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If ConcurTimeStampField.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs : .ClearFilterParameters()
            ' OldId and the in-memory timestamp are matched together, which is the row as it was
            ' loaded or last saved. If another session has saved since then, the stored timestamp
            ' differs and the save stops at validation, before any UPDATE is sent.
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function


#End Region


#Region " Delete Methods "

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) is True only for a boxed Integer 0. A Long 0 or the string "0" passes this
        ' test, and Nothing throws NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where PaymentGroupId has not been specified.")
        End If

        Dim theResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Dim result As New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings and decides the delete
                ' itself. The group is broadcast as deleted only when the provider reports
                ' success.
                If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage)) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                theResult = result

            Case Else
                Try

                    Dim objResult As IMethodResult
                    ' Opening the record loads its DeletedDate, which the next test needs.
                    objResult = OpenRecord(value)

                    'Delete request actually changes DeletedDate on record to force record to save history
                    If objResult.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                        ' If the record opened, already has a DeletedDate earlier than the server
                        ' date and EnforceDelete is False, it counts as already deleted. Success
                        ' is returned with no SQL run.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    ' A failed open, such as an id with no matching row, is returned unchanged.
                    If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

                    'Is record referenced by other tables
                    objResult = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with ignoreWarnings True, so only reference errors
                    ' stop the delete here. The caller's ignoreWarnings is passed on to
                    ' DeleteChildren instead.
                    If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

                    ' The CInt conversion is inside the Try, so an id that cannot be converted
                    ' comes back as an error result.
                    objResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = value

                        ' The Using block disposes the command after it runs inside the current
                        ' transaction.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    ' RecordIsDeleted and the audit entry are set only after the delete command
                    ' ran without throwing.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    theResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as a row that still
                    ' refers to this one. CoreApplication rewrites its message, and any other
                    ' error returns its raw message behind a fixed prefix.
                    If (TypeOf ex Is SqlException) AndAlso (CType(ex, SqlException).Number = 547) Then
                        theResult = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        theResult = New MethodResult("Error Deleting 'Payment Group' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select


        Return theResult
    End Function

    ''' <summary>
    ''' Counts PaymentAccount and PaymentAccountPayment rows for this group as of Date.Now, and each
    ''' non-zero count adds one line to ErrorMessage. Example: 3 accounts and 0 payments give one
    ''' line, "Payment Group is currently assigned to 3 … record(s), cannot delete", and a Fail
    ''' result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim theResult As IMethodResult
        ' Starts as Fail, so returning it because of an error or a warning reports failure without
        ' further changes.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                theResult = result

            Case Else
                Dim objectName = ClassNameAsWords
                Dim oPaymentAccounts As New PaymentAccount(mSysArgs, mDbTransaction)
                Dim iRecordCountPaymentAccounts As Integer
                iRecordCountPaymentAccounts = oPaymentAccounts.RecordCountByPaymentGroupId(value, Date.Now)
                If iRecordCountPaymentAccounts > 0 Then
                    result.ErrorMessage &= objectName & " is currently assigned to " & iRecordCountPaymentAccounts & " " & oPaymentAccounts.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If
                Dim oPaymentAccountPayments As New PaymentAccountPayment(mSysArgs, mDbTransaction)
                Dim iRecordCountPaymentAccountPayments As Integer
                iRecordCountPaymentAccountPayments = oPaymentAccountPayments.RecordCountByPaymentGroupId(value, Date.Now)
                If iRecordCountPaymentAccountPayments > 0 Then
                    result.ErrorMessage &= objectName & " is currently assigned to " & iRecordCountPaymentAccountPayments & " " & oPaymentAccountPayments.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                ' Errors win over ignoreWarnings, and a warning blocks the delete only when
                ' ignoreWarnings is False. With no errors and no warnings, the same object is
                ' turned into a Success result.
                If (Len(result.ErrorMessage) > 0) Then
                    theResult = result
                ElseIf ignoreWarnings Then
                    theResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf (Len(result.WarningMessage) > 0) Then
                    theResult = result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    theResult = result
                End If
        End Select

        Return theResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(),
                                                 broadCastEvents As Boolean,
                                                 ignoreWarnings As Boolean,
                                                 allowEnforcedDelete As Boolean) As IMethodResult

        ' A fresh PaymentGroup built from mSysArgs alone, without mDbTransaction, is handed to the
        ' base routine as the object that does the deleting.
        Return DeleteRecordsByIds(New PaymentGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The filter is fresh, so it holds only the default DeletedDate parameter from the
        ' constructor. Both flags are passed as False.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            ' Nothing is deleted along with a payment group. Dependent PaymentAccount and
            ' PaymentAccountPayment rows block the delete in DeleteRecordOK instead.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Group", ex)
        End Try

    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function


    Public Overrides Sub ReActivateRecord(value As Object)

        ' When UsesDeletedDateField is empty the method does nothing and raises no error.
        If UsesDeletedDateField.Length <> 0 Then
            ' A separate instance does the reload and save, so this object's own row is not
            ' updated by the reactivation.
            Dim dbObject As New PaymentGroup(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = dbObject.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            Dim originalDeletedDate As Date
            ' Read before DeletedDate is cleared on the next line. Example: a group deleted at
            ' 10:30 gives a cut-off of 10:29, which the child queries receive as their date
            ' argument.
            originalDeletedDate = dbObject.DeletedDate.AddMinutes(-1)
            ' Going through the DeletedDate setter also resets RecordIsDeleted on that instance.
            dbObject.DeletedDate = Constants.EmptyDateValue
            ' If the save fails for any reason given in its result, InvalidOperationException is
            ' thrown before any child record is touched.
            result = dbObject.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If


    End Sub

    ''' <summary>
    ''' Lists each child type by group id and cut-off date, then calls ReActivateRecord on every
    ''' listed child. An exception from any child ends the method and leaves the remaining children
    ''' as they were.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'ReActivate all "child tables".
        Dim oPaymentAccounts As New PaymentAccount(mSysArgs, mDbTransaction)
        Dim oPaymentAccountsList As List(Of PaymentAccount)
        oPaymentAccountsList = oPaymentAccounts.ListAsPaymentAccountsByPaymentGroupId(value, originalDeletedDate)
        For Each foundPaymentAccounts As PaymentAccount In oPaymentAccountsList
            foundPaymentAccounts.ReActivateRecord(foundPaymentAccounts.ID)
        Next
        Dim oPaymentAccountPayments As New PaymentAccountPayment(mSysArgs, mDbTransaction)
        Dim oPaymentAccountPaymentsList As List(Of PaymentAccountPayment)
        oPaymentAccountPaymentsList = oPaymentAccountPayments.ListAsPaymentAccountPaymentsByPaymentGroupId(value, originalDeletedDate)
        For Each foundPaymentAccountPayments As PaymentAccountPayment In oPaymentAccountPaymentsList
            foundPaymentAccountPayments.ReActivateRecord(foundPaymentAccountPayments.ID)
        Next

    End Sub

#End Region


#Region " Fetch Data Sets "


    ''' <summary>
    '''     Return all database records
    ''' </summary>
    Public Function PaymentGroups() As IQueryable(Of PaymentGroup)
        ' A new FilterArguments carries only its default DeletedDate parameter, unlike
        ' ListAsPaymentGroups(), which passes Nothing.
        Return PaymentGroups(New FilterArguments)
    End Function

    ''' <summary>
    '''     Return database records based on filter arguments in IFilterArguments object
    ''' </summary>
    Private Function PaymentGroups(filterArgs As IFilterArguments) As IQueryable(Of PaymentGroup)
        ' Runs the full-column select with the filter, then wraps each row in its own PaymentGroup
        ' that shares this object's system arguments and transaction.
        Dim oBusinessObjects As New List(Of PaymentGroup)
        Dim oobject As PaymentGroup

        Dim sqlSelect As String = GetOpenRecordSelect()
        Dim sqlWhere As String = String.Empty
        Dim dataTable As DataTable

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In dataTable.Rows
            oobject = New PaymentGroup(mSysArgs, mDbTransaction)
            oobject.OpenRecordByDataRow(dataRow)
            oBusinessObjects.Add(oobject)
        Next
        ' The objects are already in memory, so LINQ applied to this IQueryable runs in memory,
        ' not as SQL.
        Return (oBusinessObjects.ToArray).AsQueryable

    End Function


    ''' <summary>
    '''   Returns a Data Table of records from database table [PaymentGroup].
    ''' </summary>
    ''' <remarks>Return all database records as a Data Table.</remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    '''   Returns a Data Table of records from database table [PaymentGroup].
    ''' </summary>
    ''' <param name="filterArgs"><see cref="PaymentGroup.FilterArguments">Filter Arguments</see> to choose which records to return.</param>
    ''' <remarks>Return some database records as a Data Table.</remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim listSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is supported, and any other value throws
                ' NotImplementedException. Nothing also matches, because Visual Basic compares
                ' Nothing equal to an empty string.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                'Execute the sql
                whereSql = Data.CreateWhereFromArrayList(filterArgs)
                ' The Return inside the Using block still disposes the command after the table has
                ' been read.
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, whereSql, orderBySql, groupBySql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function


    ''' <summary>
    '''    Returns a Data Table of records (Id, Descriptive) to use as Lookup on Combo Controls [PaymentGroup].
    ''' </summary>
    ''' <remarks>Return all database records as a Data Table.</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    '''   Returns a Data Table of records (Id, Descriptive) to use as Lookup on Combo Controls [PaymentGroup].
    ''' </summary>
    ''' <param name="filterArgs"><see cref="PaymentGroup.FilterArguments">Filter Arguments</see> to choose which records to return.</param>
    ''' <remarks>Return some database records as a Data Table.</remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  [dbo].[PaymentGroup].PaymentGroupId As [ID], [dbo].[PaymentGroup].PaymentGroupCode AS [Code] FROM [dbo].[PaymentGroup]"
                ' This ORDER BY replaces the empty one set two lines above, so combo rows are
                ' sorted by code, not by the description used as DisplayMember.
                sqlOrderBy = " ORDER BY [dbo].[PaymentGroup].PaymentGroupCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload runs the query with this select, WHERE, ORDER BY and empty GROUP BY
        ' text.
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)

    End Function

    ''' <summary>
    ''' Tests whether a row's code is unique within an in-memory DataTable, after the property name
    ''' is passed through GetMappedFieldNames. No database query is involved.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames() As String = New String() {"PaymentGroupCode"}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' Supplies an empty caller ORDER BY to the two-argument overload.
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <remarks>
    '''    Choose some or all records from the Data Base (based on filter arguments) and
    '''    return for use as lookup on combo controls.
    ''' </remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced with a fresh FilterArguments, which carries the default
        ' DeletedDate parameter.
        If (filterArgs Is Nothing) Then filterArgs = New FilterArguments

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [dbo].[PaymentGroup].PaymentGroupId AS [ID], " &
                    "[dbo].[PaymentGroup].PaymentGroupCode AS [Code], " &
                    "[dbo].[PaymentGroup].PaymentGroupDescription AS [Description], " &
                    "[dbo].[PaymentGroup].ConcurTimeStamp AS [Concur Time Stamp], " &
                    "[dbo].[PaymentGroup].Comment AS [Comment], " &
                    "[dbo].[PaymentGroup].DeletedDate AS [Deleted Date] " &
                    "FROM [dbo].[PaymentGroup] "
                sqlOrderBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' Both the caller's orderBySql and the local sqlOrderBy, which is empty, go to the base
        ' FetchList.
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlOrderBy)

    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    ' Non-web clients have no named fetches, so any fetchName throws
                    ' NotImplementedException naming this class.
                    Case Else : Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name)
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    ' Any methodName fails for non-web clients: the method returns False with an
                    ' error message and throws nothing.
                    Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType.Name : Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' The DataSet overload behaves the same way: web clients use the provider, and other clients
    ''' get False with a message naming fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web,
                 ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name : Return False
                End Select
        End Select
    End Function

    '''<summary>
    ''' ListAsPaymentGroups Returns a Shared List(Of PaymentGroup) of records from database table [PaymentGroup].
    '''</summary>
    '''<remarks>Return all database records as a List(Of BusinessObject).</remarks>

    Public Function ListAsPaymentGroups() As List(Of PaymentGroup)
        ' Passes Nothing as the filter, so CreateCommand receives no FilterArguments at all,
        ' unlike PaymentGroups(), which passes a new one.
        Return ListAsPaymentGroups(Nothing)
    End Function

    ''' <summary>
    '''   Returns a Shared List(Of PaymentGroup) of records from database table [PaymentGroup].
    ''' </summary>
    ''' <param name="filterArgs"><see cref="PaymentGroup.FilterArguments">Filter Arguments</see> to choose which records to return.</param>
    ''' <remarks>Return some database records as a List(Of BusinessObject).</remarks>
    Private Function ListAsPaymentGroups(filterArgs As IFilterArguments) As List(Of PaymentGroup)
        ' Same loading steps as the private PaymentGroups, but returns the List itself instead of
        ' an IQueryable.
        Dim oBusinessObjects As New List(Of PaymentGroup)
        Dim oBusinessObject As PaymentGroup

        Dim sqlSelect As String = GetOpenRecordSelect()
        Dim sqlWhere As String = String.Empty
        Dim dataTable As DataTable

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In dataTable.Rows
            oBusinessObject = New PaymentGroup(mSysArgs, mDbTransaction)
            oBusinessObject.OpenRecordByDataRow(dataRow)
            oBusinessObjects.Add(oBusinessObject)
        Next
        Return oBusinessObjects

    End Function

    ''' <summary>
    '''     Returns a subset of data fields.
    ''' </summary>
    Public Function ListAsPaymentGroupsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentGroup)
        Dim oBusinessObjects As New List(Of PaymentGroup)
        Dim oBusinessObject As PaymentGroup
        Dim dataTable As DataTable

        ' propertyList limits the columns fetched by the base method. Each object is then filled
        ' from that narrower row by OpenRecordByDataRow.
        dataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each dataRow As DataRow In dataTable.Rows
            oBusinessObject = New PaymentGroup(mSysArgs, mDbTransaction)
            oBusinessObject.OpenRecordByDataRow(dataRow)
            oBusinessObjects.Add(oBusinessObject)
        Next

        Return oBusinessObjects
    End Function

#End Region


#Region " DeletedDate Filter Shortcuts "

    ''' <summary>
    ''' Returns a list of business objects with a matching [DeletedDate] field.
    ''' </summary>
    Public Function PaymentGroupsByDeletedDate(value As Date) As IQueryable(Of PaymentGroup)
        Dim filterArgs As New FilterArguments
        ' All the DeletedDate shortcuts in this region use ">=", not equality. Example: a value of
        ' 1 March selects groups whose DeletedDate is on or after that moment.
        filterArgs.DeletedDate(">=") = value
        Return PaymentGroups(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a System.Data.DataTable object with a matching [DeletedDate] field.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Same ">=" condition, returned through ListAsDataTable, so web clients still go through
        ' the provider.
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a  Shared list collection of records with a matching [DeletedDate] field.
    ''' </summary>
    Public Function ListAsPaymentGroupsByDeletedDate(value As Date) As List(Of PaymentGroup)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Same ">=" condition, loaded into full PaymentGroup objects.
        Return ListAsPaymentGroups(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a System.Data.DataTable (ie Combo List Data) object with a matching [DeletedDate] field.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Same ">=" condition, applied to the id and code combo list.
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the numeric count of records in table [PaymentGroup] where [DeletedDate] field matches the supplied value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Counts rows whose DeletedDate is on or after the value, not rows that equal it.
        Return RecordCount(filterArgs)
    End Function

#End Region


#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <exclude/>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' After the base setup, sets the readable class name used in messages and sets
        ' UsesDeletedDate to True.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    '''     Return the table.field names and alias for populating class and datatable.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Same text as FieldNames.OpenRecordSelect. When a column changes, keep both,
        ' mDataTableInit and FieldNames.ToArray in the same order.
        Return "SELECT  " & FieldNames.PaymentGroupId & ", " & FieldNames.PaymentGroupCode & ", " & FieldNames.PaymentGroupDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.Comment & " FROM [dbo].[PaymentGroup]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Returns the current row converted to a dictionary by Data.DataRowToRecordData.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row first if there is none, copies the dictionary in, then derives the
            ' state. OldId becomes the loaded id, a zero id marks the record as new, and a
            ' DeletedDate other than EmptyDateValue marks it as deleted. Example: PaymentGroupId
            ' 12 gives OldId 12 and mbIsNew False.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.PaymentGroupId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Each field from table [PaymentGroup] becomes a column in the following order.
    ''' </summary>
    Protected Overloads Overrides Sub mDataTableInit()
        ' The column types and defaults set what a new row holds: id 0, empty strings,
        ' EmptyDateValue for DeletedDate and no default for CreatedDateTime, which is why that
        ' getter tests for DBNull.
        mDataTable = New DataTable
        With mDataTable
            Dim myColumn As DataColumn
            myColumn = New DataColumn(FieldNames.PaymentGroupId, GetType(Integer)) : myColumn.DefaultValue = 0 : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.PaymentGroupCode, GetType(String)) : myColumn.DefaultValue = "" : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.PaymentGroupDescription, GetType(String)) : myColumn.DefaultValue = "" : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date)) : myColumn.DefaultValue = Constants.EmptyDateValue : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date)) : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : myColumn.DefaultValue = Nothing : .Columns.Add(myColumn)
            myColumn = New DataColumn(FieldNames.Comment, GetType(String)) : myColumn.DefaultValue = "" : .Columns.Add(myColumn)
        End With
    End Sub

#End Region


#Region " FilterArguments Class "

    ''' <summary>
    ''' Each typed property stores or reads one condition, keyed by TABLE_NAME and column. The
    ''' optional arithOperator sets the comparison; for example, Id("&lt;&gt;") = 5 selects rows
    ''' whose id is not 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' A default condition on this table's DeletedDate column is added to every new filter
            ' before any caller sets its own conditions.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        '''     Table Field [PaymentGroup].[PaymentGroupId]
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' An id with no condition set reads back as 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentGroupId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        '''     Table Field [PaymentGroup].[PaymentGroupCode]
        ''' </summary>
        Public Property PaymentGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentGroupCode, "")
            End Get
            Set(value As String)
                ' Text conditions use DbType.AnsiString, while the save parameters send the same
                ' columns as DbType.String.
                SetFilter(TABLE_NAME, FieldNames.PaymentGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        '''     Table Field [PaymentGroup].[PaymentGroupDescription]
        ''' </summary>
        Public Property PaymentGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentGroupDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PaymentGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        '''     Table Field [PaymentGroup].[DeletedDate]
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                ' A date with no condition set reads back as Nothing, which is the Date default.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from and to pair on DeletedDate through SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        '''     Table Field [PaymentGroup].[CreatedDateTime]
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        '''     Table Field [PaymentGroup].[ConcurTimeStamp]
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                ' IsTimeStampCurrent fills this with the in-memory timestamp and the default "="
                ' operator.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        '''     Table Field [PaymentGroup].[Comment]
        ''' </summary>
        Public Property Comment(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Comment, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class

#End Region


#Region " FieldNames Class "

    ''' <summary>
    ''' Id and PaymentGroupId hold the same column name, so either constant works for SQL text and
    ''' DataRow indexing.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PaymentGroupId"
        Public Const PaymentGroupId As String = "PaymentGroupId"

        Public Const PaymentGroupCode As String = "PaymentGroupCode"

        Public Const PaymentGroupDescription As String = "PaymentGroupDescription"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const Comment As String = "Comment"

        ''' <summary>
        ''' Duplicates the text built by GetOpenRecordSelect. Both must list the same columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & FieldNames.PaymentGroupId & ", " & FieldNames.PaymentGroupCode & ", " & FieldNames.PaymentGroupDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.Comment & " FROM [dbo].[PaymentGroup]"

        ''' <summary>
        '''   Returns an array of field names from table [PaymentGroup].
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Same column order as mDataTableInit. InitDataRow and GetFieldNames use this array.
            Return New String() {FieldNames.PaymentGroupId, FieldNames.PaymentGroupCode, FieldNames.PaymentGroupDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.Comment}
        End Function

    End Class

#End Region

#Region "Custom Methods"

    ''' <summary>
    ''' Returns a System.Data.DataTable (ie Combo List Data) object with a matching [DeletedDate] field.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateExcludeNa(value As Date) As DataTable
        ' Same as FetchListForComboControlByDeletedDate, plus an id <> -1 condition that leaves a
        ' row stored with id -1 out of the combo list.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        filterArgs.Id("<>") = -1
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

End Class
