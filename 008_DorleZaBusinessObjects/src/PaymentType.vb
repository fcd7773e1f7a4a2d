' Maps one row of the [dbo].[PaymentType] table to a business object built on BaseBusinessClass,
' keeping its values in a single DataRow (mDataRow) whose columns are laid out by mDataTableInit.
' Reads, saves, deletes and lists branch on mSysArgs.ClientType: for Direct and Service clients
' the work is handed to mSysArgs.DalvaVanProvider, otherwise the class builds SQL itself and runs
' it through the base helpers inside mDbTransaction. Saving checks required fields, code
' uniqueness and the row timestamp before issuing an INSERT or a timestamp-guarded UPDATE, then
' reads the new id and timestamp back into the row. The nested FilterArguments class supplies the
' typed filters that the open, existence, delete and list methods build, and FieldNames holds the
' column names.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data
Imports System.Data.Common

<DataContract()>
Public Class PaymentType
    Inherits BaseBusinessClass

#Region "Fields.."
    ''' <summary>
    ''' Used as the description column name by DisplayMember, the PaymentTypeDescription property,
    ''' its filter, its validation error key and its save parameter; the SQL strings spell the
    ''' column out separately, so a rename must touch both.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentTypeDescription" 'used for display only

    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, which is how it also reaches the abort message
    ''' built in DeleteRecord.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Type" 'used to create default window title for the UI

    ''' <summary>
    ''' Bracketed schema-qualified name passed to every RadPropertyKey attribute and to every
    ''' SetFilter, GetFilterValue and SetDateRange call in FilterArguments, so filters are qualified
    ''' with this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentType]"

    ''' <summary>
    ''' Set this to True if DB does not have a Unique Index built to prevent duplicates and no validation exceptio occurs.
    ''' </summary>
    ''' <remarks>by default we provide validation on the object itself instead of the Data Table unique indexes to prevent validation errors on SAVE instead of dialog errors on EDIT (Add New record workflow)
    ''' This therefore requires a unique index on the table to be enforced at the server in case of multiple concurrent users
    ''' </remarks>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added under the ConcurTimeStamp key by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports the stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The aliases here become the column headings of the DataTable returned by the local branch of
    ''' ListAsDataTable, while PaymentTypeId keeps its column name; the order-by fragment below
    ''' sorts that list by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentTypeId, PaymentTypeCode As [Payment Type Code], PaymentTypeDescription As [Payment Type Description] FROM [dbo].[PaymentType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentTypeDescription"
    '--------------------------------------------------------------------------------------------------
#End Region

#Region "Construction.."
    ''' <summary>
    ''' The four constructors only forward to the matching base constructor; helper instances
    ''' created inside this class (InitDataRow, ReActivateRecord, the list builders) are given
    ''' mSysArgs and mDbTransaction so they share this object's settings and transaction.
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
#End Region

#Region "Object Framework overrides.."

    ''' <summary>
    ''' Sets the readable class name used in messages and UsesDeletedDate, telling the base class
    ''' this table carries a DeletedDate marker.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Returns the nested FilterArguments, so base-class code asking for filters gets the typed
    ''' kind whose constructor already adds the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentType.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name into its column for filter expressions; only ID is renamed (to
    ''' PaymentTypeId), the other five pass through unchanged, and any other member, for example
    ''' ToString, throws NotSupportedException naming it.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "PaymentTypeId"
            Case "PaymentTypeCode" : Return "PaymentTypeCode"
            Case "PaymentTypeDescription" : Return "PaymentTypeDescription"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Text form of the object is UniqueDescription, which is the payment type code.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is still empty when its length is tested, so no separator is added and
            ' the result is the code alone; a code of "CSH" yields "CSH".
            Dim sDesc As New System.Text.StringBuilder
            If sDesc.Length > 0 Then sDesc.Append(", ")
            sDesc.Append(PaymentTypeCode)
            Return sDesc.ToString
        End Get
    End Property

    ''' <summary>
    ''' Column used to find a record by its user-facing key, the code.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "PaymentTypeCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PaymentTypeId"
        End Get
    End Property

    ''' <summary>
    ''' Together with DisplayMember, a bound list shows the description text while its selected
    ''' value is PaymentTypeId.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PaymentTypeId"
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
            Dim [myBase] As Boolean = MyBase.ObjectHasBeenUpdated
            Return [myBase]

        End Get
    End Property

#End Region

#Region "Properties..."

    ''' <summary>
    ''' Primary Key
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, which is the value OpenRecord, DeleteRecord and the
            ' RecordData setter treat as "no record" or "new record".
            If IsDBNull(mDataRow!PaymentTypeId) Then
                Return 0
            Else
                Return mDataRow!PaymentTypeId
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow!PaymentTypeId = DBNull.Value
            Else
                mDataRow!PaymentTypeId = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' StringLength(50) and Required feed data-annotation validation in the UI; ValidateRecord
    ''' separately rejects an empty code at save time.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "PaymentTypeCode")> _
    <System.ComponentModel.DisplayName("Code")> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    Public Property PaymentTypeCode() As String
        Get
            Return mDataRow!PaymentTypeCode
        End Get
        Set(ByVal value As String)
            ' VB's Trim removes surrounding spaces and turns Nothing into "", so " CSH " is stored
            ' as "CSH" and a spaces-only value becomes "" and fails ValidateRecord.
            mDataRow!PaymentTypeCode = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <System.ComponentModel.DisplayName("Description")> _
    <System.ComponentModel.DataAnnotations.StringLength(100)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property PaymentTypeDescription() As String
        Get
            ' Reads and writes the DISPLAY_FIELDNAME column, trimmed the same way as the code.
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Date will automatically be set as record is deleted.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' No DBNull check is made here; the column default is Constants.EmptyDateValue and
            ' AddNew writes that value too.
            Return mDataRow!DeletedDate
        End Get
        Set(ByVal value As Date)
            ' A Date assigned Nothing is Date.MinValue, so clearing the date stores EmptyDateValue
            ' instead; RecordIsDeleted then becomes True exactly when the stored date differs from
            ' EmptyDateValue.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow!DeletedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Date will automatically be set when record saves as new
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The CreatedDateTime column has no default in mDataTableInit, so a row may hold
            ' DBNull; that reads back as Nothing, i.e. Date.MinValue. The value is not among the
            ' INSERT or UPDATE parameters.
            If IsDBNull(mDataRow!CreatedDateTime) Then Return Nothing Else Return mDataRow!CreatedDateTime
        End Get
    End Property

    ''' <summary>
    ''' TimeStamp used for Concurrency checking
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull is returned as Nothing so callers can test Is Nothing; SaveRecord overwrites
            ' this column from the @ConcurTimeStamp output after each successful write.
            If IsDBNull(mDataRow!ConcurTimeStamp) Then
                Return Nothing
            Else
                Return mDataRow!ConcurTimeStamp
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow!ConcurTimeStamp = value
        End Set
    End Property

#End Region

#Region "Clone and New Data.."
    ''' <summary>
    ''' Replaces mDataRow with a fresh row; mbIsNew True and OldId 0 make the next SaveRecord build
    ''' an INSERT. CreatedDateTime is set only on the local row, since the INSERT text does not
    ''' include that column.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        'Add code here to initialise a record.. 
        mDataRow!CreatedDateTime = DateTime.Now
        mDataRow!DeletedDate = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Every other value, including the code, is kept, so saving a clone without changing its code
    ''' fails ValidateRecordUsingDatabase with the duplicate-code error, because the source row has
    ''' the same code and a different id.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True      'flag as a new record so it will save as a new new record.
        OldId = 0           'set OldId=0 to force any child rewlationships to also save as new.
        mDataRow.Item("PaymentTypeId") = 0

    End Sub

#End Region

#Region "Fetch.."

    ''' <summary>
    ''' Passes straight to the base implementation with the supplied filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Determines whether record exists already
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull answers False without a query; otherwise the value is cast to Integer, so Nothing
        ' becomes 0 and non-numeric text throws InvalidCastException before any query runs.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New PaymentType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A new instance's table supplies a blank row with this class's columns and defaults,
        ' which the base overload uses as the template together with the six field names.
        Dim row As DataRow = New PaymentType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the generic base lookup with Integer as the id type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the six column names in table order from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt treats Nothing as 0, so both Nothing and 0 abort before any query; any other value
        ' becomes an Id = value filter opened through OpenRecordByFilterArguments.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Abort, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New PaymentType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The code is compared as passed, not trimmed, while stored codes are trimmed by the property
    ''' setter, so " CSH " would not match a stored "CSH".
    ''' </summary>
    Public Function OpenRecordByPaymentTypeCode(ByVal paymentTypeCode As String) As IMethodResult
        Dim filterArgs As New PaymentType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentTypeCode("=") = paymentTypeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Builds the same code-equality filter as OpenRecordByPaymentTypeCode but only reports whether
    ''' a match exists.
    ''' </summary>
    Public Function RecordExistsForPaymentTypeCode(ByVal paymentTypeCode As String) As Boolean
        Dim filterArgs As New PaymentType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentTypeCode("=") = paymentTypeCode
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "SaveRecord.."
    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Insert or update is chosen from mbIsNew; Direct and Service clients hand the whole save to
    ''' the provider, while other clients validate, write with SQL, read back id and timestamp,
    ''' audit and optionally broadcast here.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myMethodResult As IMethodResult = New MethodResult
        Dim eAction As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Insert
        Else
            eAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Provider branch does no local validation; its boolean result alone decides Successful or
        ' Exception, and events are broadcast only after a successful save.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.Service
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result
            Case Else
                ' Reset first so that only a concurrency failure in this call leaves
                ' ReOpenRequired True.
                ReOpenRequired = False
                ' Field checks and database checks fill one list; any entry stops the save before
                ' the HasChanges test, so an invalid but unchanged record still reports its
                ' errors.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record skips the database entirely and leaves OldId and mbIsNew as
                ' they were.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)    'mimic having saved successfully OK.
                End If

                Try
                    Dim insCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' The UPDATE's WHERE also matches the timestamp read earlier, so zero affected
                    ' rows means the row was changed or removed since it was read; the caller gets
                    ' Concurrency and ReOpenRequired tells it to reload.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, insCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                    End If

                    ' New rows take their identity from the ReturnId output; the literal's length
                    ' is never zero, so the timestamp is always refreshed, keeping the next
                    ' UPDATE's WHERE in step with the database.
                    If mbIsNew Then mDataRow!PaymentTypeId = CType(mDb.GetParameterValue(insCmd, "ReturnId"), Integer)
                    If "ConcurTimeStamp".Length > 0 Then mDataRow!ConcurTimeStamp = mDb.GetParameterValue(insCmd, "ConcurTimeStamp")

                    ' Auditing runs before AcceptChanges, so the row's pending changes are still
                    ' present when the audit is written.
                    SaveRecordAudit(eAction)
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If

                    ' Storing the saved id in OldId and clearing mbIsNew makes the next SaveRecord
                    ' build an UPDATE keyed by @WhereId = OldId.
                    OldId = Me.ID
                    mbIsNew = False

                    myMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    myMethodResult = New MethodResult("Error Saving Payment Type", ex)
                End Try
                Return myMethodResult
        End Select

    End Function


    ''' <summary>
    ''' Direct and Service clients hand the checked and unchecked values to the provider; other
    ''' clients walk both arrays here and return the first failing result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.Service
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result
            Case Else
                Dim intParentId As Integer = parentId                    'cast to what ever your parent object is
                Dim result As IMethodResult
                Dim filterArgs As New PaymentType.FilterArguments   'change to class name of current object (parent object is where checked state is toggled)

                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim value As Integer = checkedValues(i)
                        .ClearFilterParameters()
                        ' For each checked value, when RecordExists finds no match for the cleared
                        ' filter, a blank record is added and saved without broadcasting; a failed
                        ' save is returned at once.
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim value As Integer = unCheckedValues(i)
                        ' Each unchecked value becomes an Id = value filter; a matching row is
                        ' removed with EnforceDelete set, and a failure returns immediately, so
                        ' deletions already made in earlier iterations remain.
                        .ClearFilterParameters()
                        .Id("=") = value
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next

                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function
#End Region

#Region "SaveRecordDbCommand.."


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Dim [myBase] As Boolean = MyBase.HasChanges
            Return [myBase]
        End Get
    End Property

    ''' <summary>
    ''' The statement comes from mbIsNew while the parameter directions come from bIsInsert;
    ''' SaveRecord passes mbIsNew for both, pairing an output-only timestamp with INSERT and an
    ''' input-output one with UPDATE.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCmd As DbCommand
        If mbIsNew Then
            myDbCmd = CreateInsertDbCommand(myDb)
        Else
            myDbCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCmd, bIsInsert)
        Return myDbCmd
    End Function


    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim myText As New System.Text.StringBuilder
        myText.Append("INSERT INTO [dbo].[PaymentType](")
        myText.Append("PaymentTypeCode")
        myText.Append(", PaymentTypeDescription")
        myText.Append(", DeletedDate")
        myText.Append(") VALUES(")
        myText.Append(" @PaymentTypeCode")
        myText.Append(", @PaymentTypeDescription")
        myText.Append(", @DeletedDate")
        myText.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentType] WHERE PaymentTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(myText.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet; the trailing SELECT returns the
    ''' unchanged id and the row's new timestamp through the output parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim myText As New System.Text.StringBuilder
        myText.Append("UPDATE [dbo].[PaymentType] SET ")
        myText.Append(SaveRecordUpdateSQLGet)
        myText.Append(" WHERE PaymentTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        myText.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentType] WHERE PaymentTypeId=@WhereId")
        Dim myDbCmd As DbCommand = myDb.GetSqlStringCommand(myText.ToString)
        ' The target row is identified by OldId, the id the record was loaded or last saved with,
        ' not by the current ID column value.
        myDb.AddInParameter(myDbCmd, "WhereId", DbType.Int32, OldId)
        Return myDbCmd
    End Function

    ''' <summary>
    ''' Parameter names match the @ placeholders in both statements; DeletedDate is always sent,
    ''' holding EmptyDateValue when the record is not deleted.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PaymentTypeCode", DbType.String, PaymentTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PaymentTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast needs the command to be a SqlCommand, so this path works only with the
        ' SqlClient provider; any other command type throws InvalidCastException here.
        Dim ConcurTimeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An INSERT only receives the timestamp; an UPDATE also sends the current one for its
        ' WHERE test and receives the new value back.
        If bIsInsert Then
            ConcurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampParameter.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParameter.Value = ConcurTimeStamp
        End If

        ' Both statements assign @ReturnId, though SaveRecord reads it only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "ValidateRecord..."

    ''' <summary>
    ''' Both checks run independently, so a record missing both values returns two results; because
    ''' the setters trim, a code of "   " arrives here as "" and gives "Code must be specified.".
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim results As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PaymentTypeCode) Then
            results.Add(New ValidateRecordResult("PaymentTypeCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(PaymentTypeDescription) Then
            results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return results

    End Function

    ''' <summary>
    ''' Counts other rows with the same code, excluding this record's ID; a new record's ID is 0, so
    ''' any existing row with that code counts. Editing id 7 to code "CSH" while id 3 already has
    ''' "CSH" gives a count of 1 and the duplicate error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New PaymentType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PaymentTypeCode("=") = PaymentTypeCode
            .Id("<>") = Me.ID
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("PaymentTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' The timestamp check joins the same error list, so a stale record is reported together
        ' with any validation errors before anything is written.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' The literal's length is never zero, so the early exit is not taken; the check filters on
    ''' OldId and the current timestamp and leaves the query to the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New PaymentType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region "Delete.."

    ''' <summary>
    ''' Equals(0) matches a boxed Integer zero; Direct and Service clients delegate to the provider,
    ''' others open the record, check it, delete children and then the row, audit and optionally
    ''' broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Abort, "Unable to delete " & ClassNameAsWords & " & record where PaymentTypeId has not been specified.")
        End If
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.Service
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result
            Case Else
                Try
                    ' Opening loads the row into this instance, replacing its current values, so
                    ' afterwards the object holds the record being deleted.
                    result = OpenRecord(value)                                      'we don't need to be informed when record is opened for reading before deleting

                    ' A DeletedDate earlier than the server's current date is taken as already
                    ' deleted and returns Successful without running a command, unless
                    ' EnforceDelete is set; for example a record deleted yesterday is left as it
                    ' is.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)  'already deleted
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result   'problem opening record.
                    End If

                    result = DeleteRecordOK(value, True)                            'allow a child override to broadcast a warning message to the user before proceeding
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    ' The id is cast to Integer here; a value that cannot convert throws and is
                    ' caught below as a general deletion error.
                    result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    Dim filterArgs As PaymentType.FilterArguments = New PaymentType.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' The command is built by the base from an Id = value filter; its affected-row
                    ' count is not examined.
                    Using myCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                    End Using

                    ' RecordIsDeleted and the audit entry are set only after the command ran
                    ' without throwing.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, typically another table still
                    ' referencing this row, and is turned into a readable message; any other
                    ' exception is wrapped with the 'Payment Type' prefix.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Payment Type' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Direct and Service clients ask the provider, starting from Abort; locally, ignoreWarnings
    ''' gives Successful, otherwise the result is Successful unless the new result already carries
    ''' an error or warning message.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.Service
                Dim result As New MethodResult(IMethodResult.MethodResultStatus.Abort)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return result
            Case Else
                Dim sClassName As String = ClassNameAsWords
                Dim outResult As New MethodResult(IMethodResult.MethodResultStatus.Abort)
                If Len(outResult.ErrorMessage) > 0 Then
                    Return outResult
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If Len(outResult.WarningMessage) > 0 Then
                    Return outResult
                End If

                outResult.Result = IMethodResult.MethodResultStatus.Successful

                Return outResult
        End Select
    End Function


    ''' <summary>
    ''' Hands the id list to the base overload together with a fresh PaymentType built from the same
    ''' system arguments.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New PaymentType(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Uses default filter arguments (including their default deleted-date parameter), with no
    ''' broadcast and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PaymentType.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are deleted here, so the result is always Successful.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Type", ex)
        End Try
    End Function


    ''' <summary>
    ''' ClearFilterParameters is called only when EnforceDelete is set; otherwise the filter keeps
    ''' whatever its constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentType.FilterArguments

        Dim filterArgs As New PaymentType.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function

    ''' <summary>
    ''' A separate instance does the open and save, so this object's own row is not touched; an open
    ''' or save failure is thrown as InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub 'there is no delete marker so cannot reactivate Basic deleted record ..
        End If
        Dim o As New PaymentType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = o.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' One minute before the recorded deletion time is passed on as the cut-off; a record
        ' deleted at 14:30 gives 14:29 to ReActivateChildRecords.
        Dim originalDeletedDate As Date = o.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue also clears RecordIsDeleted through the property setter before
        ' the record is saved.
        o.DeletedDate = Constants.EmptyDateValue
        result = o.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub


    ''' <summary>
    ''' Has no body, so reactivating a payment type reactivates no other records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub
#End Region

#Region "List Fetchs.."

    ''' <summary>
    ''' Public entry point using default filter arguments.
    ''' </summary>
    Public Function PaymentTypes() As IQueryable(Of PaymentType)
        Return PaymentTypes(New PaymentType.FilterArguments)
    End Function
    ''' <summary>
    ''' Every matching row is loaded and wrapped in its own PaymentType through OpenRecordByDataRow;
    ''' the array is returned AsQueryable, so further LINQ runs in memory rather than in SQL.
    ''' </summary>
    Private Function PaymentTypes(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PaymentType)

        Dim result As New List(Of PaymentType)
        Dim dt As DataTable
        Dim oRow As PaymentType
        Dim mySQL As String = "SELECT  PaymentTypeId, PaymentTypeCode, PaymentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
                              "FROM [dbo].[PaymentType]"
        Dim orderBy As String = String.Empty
        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, orderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each row As DataRow In dt.Rows
            oRow = New PaymentType(mSysArgs, mDbTransaction)
            oRow.OpenRecordByDataRow(row)
            result.Add(oRow)
        Next
        Return result.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PaymentType.FilterArguments)
    End Function

    ''' <summary>
    ''' Direct and Service clients use the provider; locally only an empty OptionalStringArgument is
    ''' handled, and since VB string comparison treats Nothing as "", an unset argument matches too
    ''' while any other text throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim mySQL, orderBy, mapFields, whereClause As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        mySQL = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        mapFields = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument" & " not supported.")
                End Select

                ' The WHERE text is built from the filter's parameter list and combined by
                ' CreateCommand with the select, order-by and map-field arguments.
                whereClause = CreateWhereFromArrayList(filterArgs)

                Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, whereClause, orderBy, mapFields)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using

        End Select

    End Function
#End Region

#Region "FetchListForComboControl.."

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PaymentType.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID and Description columns ordered by description ascending; the same
    ''' OptionalStringArgument rule applies, and the query runs through the base five-argument
    ''' overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim mySQL, orderBy, mapFields, whereClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                mapFields = ""
                orderBy = ""
                mySQL = "SELECT  [dbo].[PaymentType].PaymentTypeId As [ID], [dbo].[PaymentType].PaymentTypeDescription AS [Description] FROM [dbo].[PaymentType]"
                orderBy = " ORDER BY [dbo].[PaymentType].PaymentTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument" & " not supported.")
        End Select

        whereClause = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, mySQL, whereClause, orderBy, mapFields)

    End Function

    ''' <summary>
    ''' Test whether combobox select statement with a given filter would result in a unique datatable
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' The code column name is translated by GetMappedFieldNames before
        ' IsRecordUniqueInDataTable checks whether the row's code already appears in the table.
        Dim uniqueColumns() As String = {"PaymentTypeCode"}
        uniqueColumns = GetMappedFieldNames(uniqueColumns)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueColumns)
    End Function

#End Region

#Region "DataServices Fetches"

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    ''' <summary>
    ''' A missing filter is replaced by new FilterArguments, which carry their default deleted-date
    ''' parameter; the caller's order-by text is passed through, and the one-argument overload
    ''' passes an empty one.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New PaymentType.FilterArguments
        Dim mySQL, MapFields, whereClause As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySQL = "SELECT [dbo].[PaymentType].PaymentTypeId AS [ID], " &
                        "[dbo].[PaymentType].PaymentTypeCode AS [Code], " &
                        "[dbo].[PaymentType].PaymentTypeDescription AS [Description], " &
                        "[dbo].[PaymentType].DeletedDate AS [Deleted Date], " &
                        "[dbo].[PaymentType].ConcurTimeStamp AS [Concur Time Stamp] " &
                      "FROM [dbo].[PaymentType] "
                MapFields = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument" & " not supported.")
        End Select
        whereClause = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, mySQL, whereClause, orderBySql, MapFields)

    End Function


    ''' <summary>
    ''' The local branch has no named fetches, so every fetch name throws NotImplementedException
    ''' naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no method names are handled: each call sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.Service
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
    ''' Same handling as the string overload, but for a DataSet payload: locally every name sets
    ''' errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.Service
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

#Region "Typed Methods"
    ''' <summary>
    ''' Passes Nothing as the filter, which the private overload hands straight to CreateCommand.
    ''' </summary>
    Public Function ListAsPaymentTypes() As List(Of PaymentType)
        Return ListAsPaymentTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same loading loop as the private PaymentTypes overload, but returns the List itself.
    ''' </summary>
    Private Function ListAsPaymentTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PaymentType)

        Dim result As New List(Of PaymentType)
        Dim dt As DataTable
        Dim oRow As PaymentType
        Dim mySQL As String = "SELECT  PaymentTypeId, PaymentTypeCode, PaymentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
                              "FROM [dbo].[PaymentType]"
        Dim orderBy As String = String.Empty
        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySQL, orderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each row As DataRow In dt.Rows
            oRow = New PaymentType(mSysArgs, mDbTransaction)
            oRow.OpenRecordByDataRow(row)
            result.Add(oRow)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The DataTable comes from the base FetchListWithProperties using the requested property
    ''' names, and each row is wrapped in its own PaymentType.
    ''' </summary>
    Public Function ListAsPaymentTypesWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PaymentType)

        Dim result As New List(Of PaymentType)
        Dim dt As DataTable
        Dim oRow As PaymentType

        dt = FetchListWithProperties(filterArgs, propertyList)

        For Each row As DataRow In dt.Rows
            oRow = New PaymentType(mSysArgs, mDbTransaction)
            oRow.OpenRecordByDataRow(row)
            result.Add(oRow)
        Next
        Return result
    End Function

    ''' <summary>
    ''' This and the four helpers below build the same DeletedDate &gt;= value filter and differ
    ''' only in which fetch they call and the shape of the result.
    ''' </summary>
    Public Function PaymentTypesByDeletedDate(value As Date) As IQueryable(Of PaymentType)
        Dim filterArgs As New PaymentType.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PaymentTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New PaymentType.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentTypesByDeletedDate(value As Date) As List(Of PaymentType)
        Dim filterArgs As New PaymentType.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New PaymentType.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PaymentType.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region "DataTable Init.."
    ''' <summary>
    ''' The six columns follow the same order as FieldNames.ToArray and the select statements;
    ''' defaults make a new row read id 0, empty code and description, and EmptyDateValue, while
    ''' CreatedDateTime has no default.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("PaymentTypeId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("PaymentTypeCode", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("PaymentTypeDescription", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub
#End Region

#Region "FilterArguments.."
    ''' <summary>
    ''' Each property is indexed by a comparison operator defaulting to "="; setting records a
    ''' filter on that column of TABLE_NAME with its DbType, and getting returns the stored value or
    ''' the given default (0, "" or Nothing).
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
        Public Sub New()
            MyBase.New()
            ' The default deleted-date parameter is added before any property is set, so each new
            ' filter starts with it.
            MyBase.AddDefaultDeletedDateParameter(PaymentType.TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        '''  primary key
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PaymentType.TABLE_NAME, "PaymentTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                ' For example .Id("<>") = 5 records a PaymentTypeId <> 5 filter typed Int32.
                MyBase.SetFilter(PaymentType.TABLE_NAME, "PaymentTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Payment Type Code
        ''' </summary>
        Public Property [PaymentTypeCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PaymentType.TABLE_NAME, "PaymentTypeCode", "")
            End Get
            Set(ByVal Value As String)
                ' Code and description filters are sent as AnsiString, a non-Unicode string type.
                MyBase.SetFilter(PaymentType.TABLE_NAME, "PaymentTypeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Payment Type Description
        ''' </summary>
        Public Property [PaymentTypeDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PaymentType.TABLE_NAME, PaymentType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(PaymentType.TABLE_NAME, PaymentType.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date will automatically be set as record is deleted.
        ''' </summary>
        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PaymentType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(PaymentType.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Both ends of the range go to the base SetDateRange against the DeletedDate column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(PaymentType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Date will automatically be set when record saves as new
        ''' </summary>
        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PaymentType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(PaymentType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(PaymentType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' TimeStamp used for Concurrency checking
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(PaymentType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                ' Binary typing lets IsTimeStampCurrent compare the stored timestamp bytes for
                ' equality.
                MyBase.SetFilter(PaymentType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region "Open Record Select for use in data loader to intitialise ClassInfo.."

    ''' <summary>
    ''' Same text as FieldNames.OpenRecordSelect, with columns in mDataTableInit order and no WHERE
    ''' clause.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentTypeId, PaymentTypeCode, PaymentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentType]"
    End Function

#End Region

#Region "RecordData.."

    ''' <summary>
    ''' The getter turns the row into a dictionary; the setter creates a row with NewData if needed,
    ''' copies the values, then derives state: {PaymentTypeId: 5, ...} gives OldId 5 and mbIsNew
    ''' False, so the next save is an UPDATE on id 5.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CType(mDataRow!PaymentTypeId, Integer) = 0)
            RecordIsDeleted = DeletedDate() <> Constants.EmptyDateValue
        End Set
    End Property

#End Region
    '--------------------------------------------------------------------------------------------------
#Region "Class FieldNames and Enumerated Code Types"
    ''' <summary>
    ''' Id and PaymentTypeId hold the same column name; ToArray lists each of the six columns once,
    ''' in table order.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PaymentTypeId"
        Public Const PaymentTypeId As String = "PaymentTypeId"
        Public Const PaymentTypeCode As String = "PaymentTypeCode"
        Public Const PaymentTypeDescription As String = "PaymentTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PaymentTypeId, PaymentTypeCode, PaymentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentType]"

        Public Shared Function ToArray() As String()
            Return New String() {PaymentTypeId, PaymentTypeCode, PaymentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Received shares value 1 with BinAdvance and Sold shares 2 with Progress, so each pair
    ''' compares equal; NotApplicable (-1) is excluded by
    ''' FetchListForComboControlByDeletedDateExcludeNa.
    ''' </summary>
    Public Enum PaymentTypeIndex
        Undefined = 0
        NotApplicable = -1
        BinAdvance = 1
        Progress = 2
        Received = BinAdvance
        Sold = Progress
        WeightedAverage = 3 ' value not given by any caller
        PriceAverage = 4 ' value not given by any caller
    End Enum
#End Region

#Region "Custom Fetches.."
    Public Function FetchListForComboControlByDeletedDateExcludeNa(value As Date) As DataTable
        Dim filterArgs As New PaymentType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' The enum converts to -1, so a row with PaymentTypeId -1 is left out of the combo list
        ' alongside the DeletedDate >= value filter.
        filterArgs.Id("<>") = PaymentTypeIndex.NotApplicable
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region
End Class
