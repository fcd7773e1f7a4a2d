' Maps one row of the [dbo].[Promotion] table onto a business object. The row holds a key, a code,
' a description, a soft-delete date, a creation time and a concurrency stamp, and it lives in a
' single DataRow, mDataRow, that all the data properties read and write. Most save, delete, list
' and fetch methods first check mSysArgs.ClientType: the two remote web client types hand the work
' to mSysArgs.DalvaVanProvider, and the other client types build SQL here and run it through
' Torvovia.Core.Data. A record is created with AddNew or loaded with OpenRecord, its properties
' are changed, and then SaveRecord validates it, writes an INSERT or a stamp-guarded UPDATE, and
' reads the new key and stamp back. The nested FilterArguments class supplies the typed conditions
' behind the open, exists, count, list and delete queries, and FieldNames holds the column names.
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract>
Partial	 Public Class Promotion
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Properties"

    ''' <summary>
    ''' Returns the nested Promotion.FilterArguments, so base-class code that asks for filter
    ''' arguments gets the Promotion-specific type, whose constructor already adds the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New Promotion.FilterArguments
    End Function

#End Region

#Region "Generated Code"

    Public Const DISPLAY_FIELDNAME As String = "PromotionDescription"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Turns a property of this class into the database column a filter expression should use; for
    ''' example the ID property maps to "PromotionId", while the other listed properties keep their
    ''' own names. Any other member, including members that exist on the class but are not listed,
    ''' raises NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PromotionId"
            Case "PromotionCode"
                Return "PromotionCode"
            Case "PromotionDescription"
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


#Region " Properties"

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text from PromotionCode alone. The StringBuilder starts empty, so the separator
    ''' branch is skipped and the result equals the code: "SUMMER" gives "SUMMER". ToString returns
    ''' this same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim buf As New System.Text.StringBuilder
            If buf.Length > 0 Then
                buf.Append(", ")
            End If
            buf.Append(PromotionCode)
            Return buf.ToString
        End Get
    End Property

    ''' <summary>
    ''' The find member, the duplicate-code check in ValidateRecordUsingDatabase and
    ''' FetchListTestUnique all work on PromotionCode.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "PromotionCode"
        End Get
    End Property

    ''' <summary>
    ''' Key column name, also returned as the value member. It has to stay "PromotionId" to match
    ''' the INSERT and UPDATE SQL and the DataTable column defined in mDataTableInit.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PromotionId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PromotionId"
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

    'ID, PromotionId
    Public Overrides Property ID() As Object
        Get
            ' Reads the key straight from the row. DBNull is reported as 0, which is also the
            ' column default from mDataTableInit and the value OpenRecord and DeleteRecord refuse
            ' as "no record".
            If IsDBNull(mDataRow("PromotionId")) Then
                Return 0
            Else
                Return mDataRow("PromotionId")
            End If
        End Get
        Set(ByVal myValue As Object)
            ' Nothing and DBNull both store DBNull, so a later read returns 0. Any other value is
            ' stored as given and converted to the Int32 column type by the DataRow.
            If myValue Is Nothing OrElse IsDBNull(myValue) Then
                mDataRow("PromotionId") = DBNull.Value
            Else
                mDataRow("PromotionId") = myValue
            End If
        End Set
    End Property


    'PromotionId AS ID, VARCHAR
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, "PromotionCode"), StringLength(20), Required(ErrorMessage:="Code is required")>
    Public Property PromotionCode() As String
        Get
            Return mDataRow("PromotionCode")
        End Get
        Set(ByVal Value As String)
            ' Strings.Trim removes leading and trailing spaces and turns Nothing into an empty
            ' string, so "  ABC " is stored as "ABC". The 20-character limit applies to the
            ' trimmed text.
            mDataRow("PromotionCode") = Trim(Value)
        End Set
    End Property

    'PromotionId AS ID, VARCHAR
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property PromotionDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Trimmed the same way as PromotionCode. The attribute limits the description to 50
            ' characters, and ValidateRecord rejects an empty result.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    'PromotionId AS ID, DATETIME
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' A default Date (Nothing) is replaced by EmptyDateValue before it is stored, so "not
            ' deleted" has a single stored form. RecordIsDeleted is then derived from the final
            ' value: any other date marks the object deleted, and Nothing or EmptyDateValue clears
            ' the flag.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If

            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue

            mDataRow("DeletedDate") = Value
        End Set
    End Property

    'CreatedDateTime, DATETIME
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' mDataTableInit gives this column no default, so a row that never went through AddNew
            ' may hold DBNull; that case returns the default Date instead of failing the
            ' conversion. The property is read-only: AddNew is the only place here that writes the
            ' column, and the INSERT statement does not include it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get

    End Property

    ' ConcurTimeStamp, TIMESTAMP
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' The stamp is DBNull on a row that was never saved, and Nothing is returned then.
            ' SaveRecord overwrites it with the database value after every successful write, and
            ' the UPDATE only matches a row whose stored stamp equals this value.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get

        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


#End Region

#Region " Methods"

    ''' <summary>
    ''' Replaces mDataRow with a fresh row from CreateDataRow, so any previously loaded values are
    ''' dropped. The flags are reset first: mbIsNew makes the next SaveRecord insert, and OldId 0
    ''' with RecordIsDeleted False describe a record that has no database row yet. CreatedDateTime
    ''' takes the local clock and DeletedDate the empty marker, so the new record counts as active.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now()

        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every value of the current row but sets the key and OldId to 0 and mbIsNew to True, so
    ''' the next SaveRecord inserts a copy as a new record. The copy keeps the old ConcurTimeStamp,
    ''' but on insert the stamp parameter is output only, so that value is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PromotionId") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Returns true if a record exists with the primary key of value
    ''' </summary>
    ''' <param name="value">The primary key of the record to search for</param>
    ''' <returns>True if a record exists</returns>
    ''' <remarks>Uses RecordExists(BaseFilterArguments) so can be overridden</remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value goes into an Id "=" condition,
        ' which takes an Integer, so it has to convert to Int32. The check runs through the
        ' overridable RecordExists(IFilterArguments) overload.
        If IsDBNull(value) Then
            Return False
        End If
        Dim args As New Promotion.FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.RecordExists(args)

    End Function

#Region " Init DataRow methods "

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway Promotion that shares mSysArgs and mDbTransaction supplies a blank row
        ' carrying the column defaults from mDataTableInit. The base overload receives that row
        ' together with the column list from FieldNames.ToArray.
        Dim oTempDataRow As System.Data.DataRow = New Promotion(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, oTempDataRow, Promotion.FieldNames.ToArray)
    End Sub


#End Region

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Uses the base lookup typed as Integer, to match the Int32 key column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' An array of field names as specified in the FieldNames.ToArray method
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return Promotion.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' CInt turns both Nothing and 0 into 0, so both are refused without touching the database.
        ' Any other value becomes a single Id "=" condition after ClearFilterParameters. The read
        ' goes through OpenRecordByFilterArguments, so overrides of that method also apply here.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure_DeletingWarning, "Unable to open record where Id has not been specified.")
        End If

        'Create filter arguments
        Dim args As New Promotion.FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = value
        End With

        Return OpenRecordByFilterArguments(args)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByPromotionCode(ByVal promotionCode As String) As Torvovia.Interfaces.IMethodResult

        'Create filter arguments
        Dim args As New Promotion.FilterArguments
        ' Opens by an exact code match, because the setter is called with its default "="
        ' operator.
        With args
            .ClearFilterParameters()
            .PromotionCode() = promotionCode
        End With

        Return OpenRecordByFilterArguments(args)

    End Function

    Public Function RecordExistsForPromotionCode(ByVal promotionCode As String) As Boolean
        'Create filter arguments
        Dim args As New Promotion.FilterArguments
        ' Builds the same code filter as OpenRecordByPromotionCode but only asks whether a
        ' matching record exists.
        With args
            .ClearFilterParameters()
            .PromotionCode() = promotionCode
        End With

        Return Me.RecordExists(args)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The action used for audit and broadcast is fixed before anything is written: Create
        ' while mbIsNew is set, Update otherwise. A successful insert clears mbIsNew, so the next
        ' save of the same object is an Update.
        Dim eAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Dim oMethodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult

        If mbIsNew Then
            eAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Create
        Else
            eAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If

        Dim lValidation As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_ReportServer
                Dim oCSMethodResult As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult

                ' Remote clients hand the whole save to DalvaVanProvider. This branch runs no local
                ' validation, HasChanges check or audit, and Broadcast fires only when the
                ' provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oCSMethodResult.ErrorMessage) = True Then
                    If broadCastEvents = True Then Broadcast(eAction, ID)
                    oCSMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    oCSMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure_Saving
                End If

                Return oCSMethodResult

            Case Else

                ' ReOpenRequired is cleared on every local attempt and set again only when the
                ' guarded write affects no rows.
                ReOpenRequired = False

                'Validate local business rules
                lValidation = ValidateRecord()
                'Validate db level business rules
                Me.ValidateRecordUsingDatabase(lValidation)

                If lValidation.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(lValidation)
                End If

                ' With valid data and no changes, Success is returned without a command, audit or
                ' broadcast.
                If Not HasChanges Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    ' Passing mbIsNew as bIsInsert keeps the command type and the direction of the
                    ' stamp parameter in step: both are insert or both are update.
                    Dim cmdInsert As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows means the UPDATE found no row with key OldId and the
                    ' stamp this object holds, so the stored stamp has changed since the object
                    ' read it. The caller gets a concurrency failure, and ReOpenRequired asks it
                    ' to reload.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdInsert) = 0 Then
                        ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure_Saving_Concurrency_Exception)
                    End If

                    ' Set primary key on AddNew
                    If mbIsNew Then mDataRow("PromotionId") = CInt(mDb.GetParameterValue(cmdInsert, "ReturnId"))

                    'Set any audit columns here e.g. LastEditDate
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The literal test is always true, so after every insert and update the
                        ' stamp produced by the statement's trailing SELECT is copied into the
                        ' row. The next UPDATE sends this value.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdInsert, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges. AcceptChanges then commits the current
                    ' values as the row's original values.
                    SaveRecordAudit(eAction)

                    mDataRow.AcceptChanges()

                    ' On an insert, ID already holds the key read from ReturnId, so the broadcast
                    ' carries the new key. OldId moves only after a successful write, and it
                    ' supplies @WhereId for the next UPDATE and the key for IsTimeStampCurrent.
                    If broadCastEvents = True Then Broadcast(eAction, ID)
                    OldId = ID
                    mbIsNew = False

                    oMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception becomes a failure result that carries it. mbIsNew and OldId
                    ' keep their values from before the attempt.
                    oMethodResult = New Torvovia.Core.MethodResult("Error Saving Promotion", ex)
                End Try

                Return oMethodResult

        End Select

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Dim intIdx As Integer

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_ReportServer
                Dim oMethodResult As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oMethodResult.ErrorMessage) Then
                    oMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    oMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure_Saving
                End If
                Return oMethodResult
            Case Else
                ' The local branch works in two passes over the arrays it receives. Empty arrays
                ' skip both loops and give Success, and passing Nothing for either array throws.
                Dim liId As Integer = parentId

                Dim args As New Promotion.FilterArguments
                With args

                    'For each of values in the checked list check if record exists for parentId and id. If not create it.

                    For intIdx = 0 To CInt(checkedValues.Length - 1)
                        ' Each checked value is cast to Integer and looked up by key. When no row
                        ' has that key, a blank record is created with AddNew and saved without a
                        ' broadcast. The first failed save returns its result at once, and later
                        ' values are not processed.
                        Dim iId As Integer = checkedValues(intIdx)
                        .ClearFilterParameters()
                        .Id("=") = iId
                        If RecordExists(args) = False Then
                            AddNew()
                            Dim oResult As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return oResult
                            End If
                        End If
                    Next


                    ' Each unchecked key that still exists is removed through
                    ' DeleteRecordsByFilterArguments, using the same args instance cleared on
                    ' every pass. EnforceDelete is set to True for this and stays True on the
                    ' object after the loop.
                    For intIdx = 0 To CInt(unCheckedValues.Length - 1)
                        Dim iId As Integer = unCheckedValues(intIdx)
                        .ClearFilterParameters()
                        .Id("=") = iId
                        If RecordExists(args) = True Then
                            Me.EnforceDelete = True
                            Dim oResult As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return oResult
                            End If
                        End If
                    Next

                End With
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    '''' <summary>
    '''' {CreateAll} Creates and configures a 'Insert' DbCommand object ready for saving a new 'Promotion' record
    '''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        ' The command type follows mbIsNew, not bIsInsert; bIsInsert only sets the direction of
        ' the stamp parameter. SaveRecord passes mbIsNew for both, which keeps the two in
        ' agreement.
        If mbIsNew Then
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            'Creates and configures a 'Update' DbCommand object ready for saving a new 'Promotion' record
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
    End Function

    ''' <summary>
    ''' {CreateInsert} Creates and configures a 'Insert' DbCommand object ready for saving a new 'Promotion' record
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        ' Only the code, description and DeletedDate are sent. The trailing SELECT puts the
        ' identity from SCOPE_IDENTITY() into @ReturnId and reads that same row's fresh
        ' ConcurTimeStamp. Both are output parameters added in
        ' SaveRecordDbCommandCreateAddParameters, and SaveRecord reads them back.
        Dim strSql As New System.Text.StringBuilder

        strSql.Append("INSERT INTO [dbo].[Promotion](")

        strSql.Append("PromotionCode")
        strSql.Append(", PromotionDescription")
        strSql.Append(", DeletedDate")

        strSql.Append(") VALUES(")

        strSql.Append(" @PromotionCode")
        strSql.Append(", @PromotionDescription")
        strSql.Append(", @DeletedDate")

        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Promotion] WHERE PromotionId= SCOPE_IDENTITY()")

        'Alter the insert sql above as required

        'Create the InsertDbCommand object from the SQL
        CreateInsertDbCommand = myDb.GetSqlStringCommand(strSql.ToString)

    End Function


    ''' <summary>
    ''' {CreateUpdate} Creates and configures a 'Update' DbCommand object ready for saving a new 'Promotion' record
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        ' The WHERE clause pairs the key in @WhereId, which is OldId rather than the row's current
        ' key, with the stamp the object holds. A row changed elsewhere therefore matches nothing,
        ' and SaveRecord sees zero affected rows. The trailing SELECT returns the new stamp and
        ' echoes the key into @ReturnId. The SET list comes from SaveRecordUpdateSQLGet, so its
        ' placeholders have to match the parameter names added afterwards.
        Dim strSql As New System.Text.StringBuilder

        strSql.Append("UPDATE [dbo].[Promotion] SET ")

        strSql.Append(Me.SaveRecordUpdateSQLGet())

        strSql.Append(" WHERE PromotionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Promotion] WHERE PromotionId=@WhereId")

        'Create the UpdateDbCommand object from the SQL
        CreateUpdateDbCommand = myDb.GetSqlStringCommand(strSql.ToString)

        'Add the SQL parameters
        myDb.AddInParameter(CreateUpdateDbCommand, "WhereId", System.Data.DbType.Int32, OldId)

    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' The three value parameters serve both INSERT and UPDATE, so their names have to equal
        ' the placeholders in both statements.
        myDb.AddInParameter(myDbCommand, "PromotionCode", System.Data.DbType.String, PromotionCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, PromotionDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)

        ' The stamp parameter is added on the SqlCommand directly, which needs the command to be a
        ' SqlCommand; DirectCast throws InvalidCastException otherwise. On insert the parameter is
        ' output only. On update it sends the held stamp in and brings the new stamp out.
        Dim myParam As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            myParam.Direction = ParameterDirection.Output
        Else
            myParam.Direction = ParameterDirection.InputOutput
            myParam.Value = ConcurTimeStamp
        End If


        ' ReturnId is an output parameter in both cases; SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Returns an empty list when both texts have content. A code that is Nothing or empty and
        ' a description that is Nothing or empty each add one entry keyed by column name, so both
        ' can be reported together.
        Dim lValidation As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult) = New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(PromotionCode) Then
            lValidation.Add(New Torvovia.Core.ValidateRecordResult("PromotionCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(PromotionDescription) Then
            lValidation.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return lValidation

    End Function

    ''' <summary>
    ''' Message attached to the ConcurTimeStamp entry when IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Validate the Promotion business object record using the database
    ''' </summary>
    ''' <param name="errors">List of errors</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        'Check for code duplicates
        Dim args As New Promotion.FilterArguments
        ' Counts other rows that have the same code. The Id "<>" condition excludes this object's
        ' own row, so keeping the code unchanged on update is not a duplicate, while a new object
        ' with ID 0 is compared with every row. Example: saving code "A" with ID 5 while row 9
        ' also holds "A" gives a count of 1 and one error.
        With args
            .ClearFilterParameters()
            .PromotionCode("=") = PromotionCode
            .Id("<>") = ID
            If Me.RecordCount(args) > 0 Then
                errors.Add(New Torvovia.Core.ValidateRecordResult("PromotionCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' The stamp check runs for new and existing objects alike. Its result joins the same list,
        ' so SaveRecord reports a stale stamp as a validation failure before it attempts the
        ' write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal test is always false, so the database comparison always runs. It looks,
        ' through the base overload, for a row whose key is OldId and whose stamp equals the one
        ' held.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            'Compare current Concur stamp to that in the database
            Dim args As New Promotion.FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return Me.IsTimeStampCurrent(args)
        End If
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim methodResult As Torvovia.Interfaces.IMethodResult

        ' Equals compares both type and value, so this check refuses only an Integer 0. Anything
        ' else that CInt turns into 0 is refused later by OpenRecord.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure_DeletingWarning, "Unable to delete " & Me.ClassNameAsWords & " & record where PromotionId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_ReportServer
                methodResult = New Torvovia.Core.MethodResult
                ' The remote provider receives EnforceDelete and ignoreWarnings itself. The
                ' broadcast uses the key that was passed in.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure_Saving
                End If

                Return methodResult

            Case Else

                Try

                    ' The record is loaded first so that its DeletedDate can be checked. If it
                    ' opened and its DeletedDate is before the server date while EnforceDelete is
                    ' False, it counts as already soft-deleted: Success is returned with no
                    ' delete, audit or broadcast. A failed open is returned as it is.
                    methodResult = OpenRecord(value)

                    If methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If

                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                    ' passed, so only errors block here. Child processing then runs before the row
                    ' itself is touched.
                    methodResult = DeleteRecordOK(value, True)

                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    Dim args As New Promotion.FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With

                    ' The delete command is built from a single key condition, and the Using block
                    ' disposes it after execution.
                    Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)

                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    End Using

                    ' The deleted flag and the audit follow the command, and the broadcast comes
                    ' last.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Removed, value)

                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    ' A SqlException with this Number is turned into the message from
                    ' CreateForeignKeyConstraintErrorMessage. Any other exception gets the generic
                    ' text with ex.Message appended.
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        If DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New Torvovia.Core.MethodResult("Error Deleting 'Promotion' Record: " & ex.Message, ex)

                End Try

        End Select

    End Function
    ''' <summary>
    ''' Return a methodresult stating whether this item can be deleted.  Does not actually delete the object.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_ReportServer
                Dim methodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure_DeletingWarning)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) = True Then
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure_DeletingWarning
                End If
                Return methodResult
            Case Else
                ' The local branch reads the ErrorMessage and WarningMessage of a freshly built
                ' result. An error text returns the warning status. With ignoreWarnings, Success
                ' follows as soon as there is no error text. Otherwise any warning text blocks,
                ' and with neither text the status becomes Success.
                Dim methodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure_DeletingWarning)
                Dim sName As String = Me.ClassNameAsWords

                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult
                End If
                
                If ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If
                If Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                End If

                methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Return methodResult
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Uses the base overload, with a new Promotion built from mSysArgs only, without
        ' mDbTransaction, as the instance that does the work.
        Return DeleteRecordsByIds(New Promotion(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        'Create filter arguments to match all records for the branch 
        Dim args As New Promotion.FilterArguments
        ' A fresh FilterArguments adds no condition beyond the default DeletedDate parameter from
        ' its constructor, so that parameter alone sets the scope. No broadcast is sent and
        ' warnings are not ignored.
        Return DeleteRecordsByFilterArguments(args, False, False)

    End Function

    ''' <summary>
    ''' Processing carried out before the Promotion record is deleted
    ''' </summary>
    ''' <param name="value">The id of the record to delete</param>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' No child records are handled here: the Try always returns Success, so DeleteRecord goes
        ' straight on to the row delete. Exceptions from any work placed inside the Try are
        ' wrapped into a failure result.
        Try


            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Promotion", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As Promotion.FilterArguments
        ' ClearFilterParameters is called on the fresh instance only when EnforceDelete is True.
        ' Otherwise the instance comes back exactly as its constructor left it.
        Dim args As New Promotion.FilterArguments
        If Me.EnforceDelete = True Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    ''' <summary>
    ''' Reverses the soft delete process
    ''' </summary>
    ''' <param name="value">Id of parent record that is to be reactivated</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' The literal test is always false, so reactivation always goes ahead.
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        ' A separate instance does the work, so this object's own row is left as it is. A failed
        ' open or save becomes an ApplicationException with the result's message. The save takes
        ' the full SaveRecord path, including validation and the stamp check.
        Dim parentRecord As Promotion = New Promotion(mSysArgs, mDbTransaction) ' Need the original date
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim originalDeletedDate As Date

        'Reactivate self
        result = parentRecord.OpenRecord(value)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        ' The date handed to the children is taken before the clear and set one minute earlier: a
        ' parent deleted at 10:30 passes 10:29. Setting EmptyDateValue through the property also
        ' clears RecordIsDeleted on that instance.
        originalDeletedDate = parentRecord.DeletedDate.AddMinutes(-1)
        parentRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = parentRecord.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        'Reactivate children
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Reactivates cild records that were soft delete with the parent record
    ''' </summary>
    ''' <param name="value">Id of parent record</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Returns all Promotions
    ''' </summary>
    ''' <remarks>This method assumes the total number of records will not be excessive.  Consider using an alternate method with filter and paging arguments to limit the number of records found</remarks>
    Public Function Promotions() As IQueryable(Of Promotion)
        ' Passes a fresh FilterArguments, so the default DeletedDate parameter from its
        ' constructor applies.
        Return Promotions(New Promotion.FilterArguments)
    End Function

    Private Function Promotions(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of Promotion)
        Dim buf As New List(Of Promotion)
        Dim dat As DataTable

        Dim sSelect As String = "SELECT  PromotionId, PromotionCode, PromotionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Promotion]"
        Dim sWhere As String = String.Empty
        ' sWhere is empty here; the conditions reach CreateCommand through filterArgs.
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim obj As Promotion
        ' Each result row becomes its own Promotion, sharing mSysArgs and mDbTransaction and
        ' filled by OpenRecordByDataRow. The IQueryable wraps an array copy in memory, so any
        ' further LINQ runs in memory and not in SQL.
        For Each row As DataRow In dat.Rows
            obj = New Promotion(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            buf.Add(obj)
        Next
        Return buf.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New Promotion.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_ReportServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sList As String
                Dim sListOrderBy As String
                Dim sListGroupBy As String

                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' SystemException before a query runs. The list uses LIST_SQL with its display
                ' aliases and description ordering, and CreateWhereFromArrayList builds the WHERE
                ' text from filterArgs.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sList = LIST_SQL
                        sListOrderBy = LIST_SQL_ORDER_BY
                        sListGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sList, sWhere, sListOrderBy, sListGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select

    End Function

    ''' <summary>Friendly version of lists, usually named or ordered, suitable for binding to say a UI combo list or a report.</summary>
    ''' <returns>A hardcoded dataTable representing this item. Might look something like [ID, Code].</returns>
    ''' <remarks>
    ''' The returned data is usually ordered by something logical like Last Name.  Use FetchListForComboControl for combo and list boxes. 
    ''' If an ORDER BY is supplied, it is created manually in the FetchListForComboControl method.  
    ''' </remarks>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New Promotion.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        ' Produces two columns, ID and Code, ordered by code. Any OptionalStringArgument other
        ' than the empty one throws before a query runs.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSelect = "SELECT  [dbo].[Promotion].PromotionId As [ID], [dbo].[Promotion].PromotionCode AS [Code] FROM [dbo].[Promotion]"
                sOrderBy = " ORDER BY [dbo].[Promotion].PromotionCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        'Create Where clause
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        'Get a list of the unique fields for this data objects DataTable
        Dim asUnique() As String = New String() {"PromotionCode"}

        'Get the corresponding database field names
        asUnique = GetMappedFieldNames(asUnique)

        'Test uniqueness using these fields
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, asUnique)

    End Function

    '''' <summary>
    '''' Returns a Promotion specific list.  Implement using an alternative local sql statement.
    '''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        'Create filter arguments if we do not have them
        If filterArgs Is Nothing Then
            ' Nothing is replaced by a fresh instance, which brings the default DeletedDate
            ' parameter.
            filterArgs = New Promotion.FilterArguments
        End If

        'Create the SQL
        Dim sSelect As String
        Dim sGroupBy As String
        ' The columns carry display aliases such as [Deleted Date]. orderBySql is passed through
        ' unchanged, and the one-argument overload sends an empty one.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = "SELECT [dbo].[Promotion].PromotionId AS [ID], [dbo].[Promotion].PromotionCode AS [Code], [dbo].[Promotion].PromotionDescription AS [Description], [dbo].[Promotion].DeletedDate AS [Deleted Date], [dbo].[Promotion].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[Promotion] "
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Create Where clause
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sGroupBy)


    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_ReportServer
                Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))
            Case Else
                ' For local clients no fetch name is recognised: every name reaches Case Else and
                ' throws SystemException naming it and the type. Remote clients forward to the
                ' provider.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function


    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_ReportServer
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
            Case Else
                ' For local clients no method name is recognised: errmsg is filled in and False is
                ' returned for every name.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Remote_Web_ReportServer
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
            Case Else
                ' Same as the string overload: locally every name fails through errMsg, and remote
                ' clients forward the DataSet to the provider.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Function ListAsPromotions() As List(Of Promotion)
        ' Passes Nothing as the filter arguments to the private overload, whereas Promotions()
        ' passes a fresh FilterArguments. The result is a List rather than an IQueryable.
        Return ListAsPromotions(Nothing)
    End Function

    Private Function ListAsPromotions(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of Promotion)
        ' Same query and row-by-row loading as the private Promotions overload, returned as the
        ' list itself.
        Dim buf As New List(Of Promotion)
        Dim dat As DataTable

        Dim sSelect As String = "SELECT  PromotionId, PromotionCode, PromotionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Promotion]"
        Dim sWhere As String = String.Empty
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim obj As Promotion
        For Each row As DataRow In dat.Rows
            obj = New Promotion(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            buf.Add(obj)
        Next
        Return buf
    End Function
#End Region

#End Region
#Region " Property based List Filter variations "

    ''' <summary>
    ''' Each ByDeletedDate variant puts DeletedDate "&gt;=" value on a fresh FilterArguments, next
    ''' to the default DeletedDate parameter from its constructor. It then sends the arguments to
    ''' the matching query, list, combo or count method.
    ''' </summary>
    Public Function PromotionsByDeletedDate(ByVal value As Date) As IQueryable(Of Promotion)
        Dim args As New Promotion.FilterArguments
        args.DeletedDate(">=") = value
        Return Me.Promotions(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim args As New Promotion.FilterArguments
        args.DeletedDate(">=") = value
        Return Me.ListAsDataTable(args)
    End Function

    Public Function ListAsPromotionsByDeletedDate(ByVal value As Date) As List(Of Promotion)
        Dim args As New Promotion.FilterArguments
        args.DeletedDate(">=") = value
        Return Me.ListAsPromotions(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim args As New Promotion.FilterArguments
        args.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(args)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New Promotion.FilterArguments
        args.DeletedDate(">=") = value
        Return Me.RecordCount(args)
    End Function

#End Region

#Region " Construction and destruction "

    ''' <summary>
    ''' The constructors differ only in what they forward. The overloads that take a transaction let
    ''' helper instances, as in Promotions and InitDataRow, share mDbTransaction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' ClassNameAsWords feeds the delete error text in DeleteRecord, and UsesDeletedDate is
        ' switched on for this table.
        MyBase.NewCommon(sysArgs, transaction)

        'Set Misc. BaseBusinessClass properties
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Const ClassNameToText As String = "Promotion"

#End Region

#Region " Properties "

    ''' <summary>
    ''' Schema-qualified table name used by the property attributes and by every FilterArguments
    ''' member.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Promotion]"

    Public Overrides Function GetOpenRecordSelect() As String
        ' Selects the same six columns that mDataTableInit defines. The same text is repeated in
        ' FieldNames.OpenRecordSelect and in both object-list methods.
        Return "SELECT  PromotionId, PromotionCode, PromotionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Promotion]"
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is first created by NewData. After the copy, the flags are rebuilt
            ' from the data: OldId takes the incoming key, a key of 0 marks the object new, and
            ' any DeletedDate other than EmptyDateValue marks it deleted. Example: a dictionary
            ' with PromotionId 7 gives OldId 7 and mbIsNew False, so the next SaveRecord updates
            ' row 7.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("PromotionId")) = 0
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Add Promotion columns based on mDataObject which may contain NewData plus possibly other properties
    ''' </summary>
    ''' <remarks>Sets the mDataTable property</remarks>
    ''' <example>Dim obj as New Promotion</example>
    Protected Overrides Sub mDataTableInit()
        ' Defines the in-memory row shape. The key defaults to 0 and both texts to "", so a new
        ' row reads as ID 0 and ValidateRecord catches the empty texts. DeletedDate defaults to
        ' EmptyDateValue, which is active. CreatedDateTime has no default and starts as DBNull,
        ' which its getter handles. The column names are the same as in GetOpenRecordSelect.
        mDataTable = New System.Data.DataTable

        With mDataTable ' OR "With ObjectName.DataTable",

            'ID, PromotionId AS PromotionId, INT
            .Columns.Add(New System.Data.DataColumn("PromotionId", GetType(System.Int32)) With {.DefaultValue = 0})

            'PromotionCode AS PromotionCode, VARCHAR
            .Columns.Add(New System.Data.DataColumn("PromotionCode", GetType(System.String)) With {.DefaultValue = ""})

            'PromotionDescription AS PromotionDescription, VARCHAR
            .Columns.Add(New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(System.String)) With {.DefaultValue = ""})

            'DeletedDate AS DeletedDate, DATETIME
            .Columns.Add(New System.Data.DataColumn("DeletedDate", GetType(System.DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})

            'CreatedDateTime AS CreatedDateTime, DATETIME
            .Columns.Add(New System.Data.DataColumn("CreatedDateTime", GetType(System.DateTime)))

            'Concurrency control column ConcurTimeStamp, TIMESTAMP
            .Columns.Add(New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {.DefaultValue = Nothing})

        End With
    End Sub

#Region "Filter Arguments"

    ''' <summary>
    ''' Object specific filter arguments class with named filter parameters and magic date handling
    ''' </summary>
    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()

            ' Every new instance registers this table's default DeletedDate parameter, so each
            ' filter built in this class starts with it.
            Me.AddDefaultDeletedDateParameter(Promotion.TABLE_NAME, "DeletedDate")
        End Sub

            'ID, PromotionId AS PromotionId, INT
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
        Get
            ' The optional argument picks the comparison used when a value is set: Id("<>") = 5
            ' passes "<>" and 5 for PromotionId to SetFilter. The getter ignores the argument and
            ' returns the stored value, or 0 when there is no Id filter.
            Return GetFilterValue(Of Integer)(Promotion.TABLE_NAME, "PromotionId", 0)
        End Get
        Set(ByVal value As Integer)
            SetFilter(Promotion.TABLE_NAME, "PromotionId", System.Data.DbType.Int32, value, arithOperator)
        End Set
    End Property


            'PromotionCode AS PromotionCode, VARCHAR
    Public Property PromotionCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(Promotion.TABLE_NAME, "PromotionCode", "")
        End Get
        Set(ByVal value As String)
            SetFilter(Promotion.TABLE_NAME, "PromotionCode", System.Data.DbType.String, value, arithOperator)
        End Set
    End Property

            'PromotionDescription AS PromotionDescription, VARCHAR
    Public Property PromotionDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(Promotion.TABLE_NAME, Promotion.DISPLAY_FIELDNAME, "")
        End Get
        Set(ByVal value As String)
            SetFilter(Promotion.TABLE_NAME, Promotion.DISPLAY_FIELDNAME, System.Data.DbType.String, value, arithOperator)
        End Set
    End Property

            'DeletedDate AS DeletedDate, DATETIME
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
        Get
            ' Without a DeletedDate filter the getter returns the default Date.
            Return GetFilterValue(Of Date)(Promotion.TABLE_NAME, "DeletedDate", Nothing)
        End Get
        Set(ByVal value As Date)
            SetFilter(Promotion.TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
        End Set
    End Property

    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
        ' Sets both bounds on DeletedDate in one call through SetDateRange.
        SetDateRange(Promotion.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

            'CreatedDateTime AS CreatedDateTime, DATETIME
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
        Get
            Return GetFilterValue(Of Date)(Promotion.TABLE_NAME, "CreatedDateTime", Nothing)
        End Get
        Set(ByVal value As Date)
            SetFilter(Promotion.TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
        End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
        SetDateRange(Promotion.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

            ' ConcurTimeStamp, TIMESTAMP
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' The stamp filter is bound as DbType.Binary. IsTimeStampCurrent sets it with "="
                ' to compare the held stamp against the stored one.
                Return GetFilterValue(Of Byte())(Promotion.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(Promotion.TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property



    End Class

#End Region

    ''' <summary>
    ''' Static class of Promotion table columns to reduce risk of error when specifying field names
    ''' </summary>
    ''' <remarks>Add additional fields to returned list if required</remarks>
    Partial Public Class FieldNames

        ' Alter as required

        Public Const Id As String = "PromotionId"

        ' Alter as required
        Public Shared Function ToArray() As String()
            ' This column order is what InitDataRow and GetFieldNames pass on. The names come from
            ' the constants below, and Id repeats the value of PromotionId.
            Return New String() {PromotionId, PromotionCode, PromotionDescription , DeletedDate, CreatedDateTime, ConcurTimeStamp }
        End Function


            'ID, PromotionId AS PromotionId, INT
    Public Const PromotionId As String = "PromotionId"

            'PromotionCode AS PromotionCode, VARCHAR
    Public Const PromotionCode As String = "PromotionCode"

            'PromotionDescription AS PromotionDescription, VARCHAR
    Public Const PromotionDescription As String = "PromotionDescription"

            'DeletedDate AS DeletedDate, DATETIME
    Public Const DeletedDate As String = "DeletedDate"

            'CreatedDateTime AS CreatedDateTime, DATETIME
    Public Const CreatedDateTime As String = "CreatedDateTime"

        'ConcurTimeStamp, TIMESTAMP
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same SELECT text as GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PromotionId, PromotionCode, PromotionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Promotion]"


    End Class
#End Region

#Region " Lists "

    ''' <summary>
    ''' The aliases with spaces become the column names that ListAsDataTable returns. This list is
    ''' ordered by description, while the combo list is ordered by code.
    ''' </summary>
    Const LIST_SQL As String = "SELECT PromotionId, PromotionCode As [Promotion Code], PromotionDescription As [Promotion Description] FROM [dbo].[Promotion]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY PromotionDescription"

#End Region

End Class
