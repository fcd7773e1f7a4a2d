Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection


<DataContract()>
Public Class InvoiceType
    Inherits BaseBusinessClass

#Region " Constants "
    ''' <summary>
    ''' This is the description's column name. It also serves as the display member and is used
    ''' for filters, the data row and validation errors, so it must stay equal to the database
    ''' column name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InvoiceTypeDescription"
    Public Const ClassNameToText As String = "Invoice Type"
    ''' <summary>
    ''' This is reported when IsTimeStampCurrent finds the record has changed since it was read.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT InvoiceTypeId, InvoiceTypeCode As [Invoice Type Code], InvoiceTypeDescription As [Invoice Type Description] FROM [dbo].[InvoiceType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InvoiceTypeDescription"
#End Region

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Values are explicit and have gaps, so do not treat them as a contiguous range or as
    ''' array indexes.
    ''' </summary>
    Public Enum InvoiceTypeIndex
        Undefined = 0
        NotApplicable = -1
        SalesInvoice = 1
        CreditNote = 2
        ServiceInvoice = 3
        PurchaseOrder = 4
        Bcti = 5
        PurchaseOrderGroup = 7
        DebitNote = 9
        PaymentAdvice = 11
        SalesCredit = CreditNote
        SelfBilledPayment = Bcti
        GrowerPayment = 10 ' as Util.InvoiceType.GrowerPaymentInvoice
        ' Values not given by any caller, the same as in Util.InvoiceType.
        RestockingFee = 12
        FreightCharge = 13
        StatementInvoice = 14
        LabourChargeInvoice = 15
        LabourPayment = 16
    End Enum

#Region " Table Definition "

    Public Const TABLE_NAME As String = "[dbo].[InvoiceType]"

    Public Class FilterArguments : Inherits BaseFilterArguments

        ''' <summary>
        ''' arithOperator is the comparison used, "=" by default. For example, Id("&lt;&gt;") =
        ''' 5 selects every other key, as ValidateRecordUsingDatabase does.
        ''' </summary>
        Public Property Id(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(InvoiceType.TABLE_NAME, "InvoiceTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(InvoiceType.TABLE_NAME, "InvoiceTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceTypeCode(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(InvoiceType.TABLE_NAME, "InvoiceTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(InvoiceType.TABLE_NAME, "InvoiceTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceTypeDescription(ByVal Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(InvoiceType.TABLE_NAME, InvoiceType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(InvoiceType.TABLE_NAME, InvoiceType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(ByVal Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(InvoiceType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(InvoiceType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(InvoiceType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(ByVal Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(InvoiceType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(InvoiceType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(InvoiceType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(ByVal Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(InvoiceType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(InvoiceType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new filter set starts with the default deleted-date condition, described
            ' in FetchListForComboControl's remarks as deleted date = none.
            AddDefaultDeletedDateParameter(InvoiceType.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' CreateInstanceOfFilterArguments() - create an instance of IFilterArguments 
    ''' specific to this class.
    ''' </summary>
    ''' <returns>IFilterArguments</returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New InvoiceType.FilterArguments()
    End Function

    ''' <summary>
    ''' This maps property names used in filter expressions to column names. Any property not
    ''' listed throws NotSupportedException, so a new filterable property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "InvoiceTypeId"
            Case "InvoiceTypeCode"
                Return "InvoiceTypeCode"
            Case "InvoiceTypeDescription"
                Return InvoiceType.DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    ''' <summary>
    ''' GenericUIEnabled 
    ''' </summary>
    ''' <value></value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns a suitable description of this instance
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' This returns the code, so two records with the same code print the same.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns suitable description to uniquely identify this instance.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder()

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.InvoiceTypeCode)

            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "InvoiceTypeCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "InvoiceTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "InvoiceTypeId"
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

#Region " DataColumn Properties "
    ''' <summary>
    ''' Property ID (ReadWrite) 
    ''' </summary>
    ''' <value>Object</value>
    ''' <returns>Object</returns>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value a new unsaved record carries.
            If IsDBNull(mDataRow("InvoiceTypeId")) Then
                Return 0
            Else
                Return mDataRow("InvoiceTypeId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing is stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("InvoiceTypeId") = System.DBNull.Value
            Else
                mDataRow("InvoiceTypeId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Property InvoiceTypeCode (ReadWrite) 
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "InvoiceTypeCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property InvoiceTypeCode() As String
        Get
            ' The column default of "" keeps this cast from meeting DBNull on a new row.
            Return CType(mDataRow("InvoiceTypeCode"), String)
        End Get
        Set(ByVal Value As String)
            ' VB Trim turns Nothing into an empty string, so a missing code is stored as ""
            ' and then rejected by ValidateRecord. Surrounding spaces never reach the database
            ' or the duplicate check.
            mDataRow("InvoiceTypeCode") = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Property InvoiceTypeDescription (ReadWrite) 
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, "InvoiceTypeDescription")>
    <StringLength(100)>
    <Required(ErrorMessage:="Description is required")>
    Public Property InvoiceTypeDescription() As String
        Get
            Return CType(mDataRow(InvoiceType.DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' This trims the same way as the code, so a description of only spaces is stored
            ' as "" and fails validation.
            mDataRow(InvoiceType.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Property DeletedDate (ReadWrite) 
    ''' </summary>
    ''' <value>DateTime</value>
    ''' <returns>DateTime</returns>
    ''' <remarks></remarks>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            ' Nothing (Date.MinValue) is stored as the empty date marker, so the column never
            ' holds DBNull. RecordIsDeleted is kept in step: any other date marks the record
            ' deleted.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Property CreatedDateTime (ReadOnly) 
    ''' </summary>
    ''' <value>DateTime</value>
    ''' <returns>DateTime</returns>
    ''' <remarks></remarks>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A missing creation time reads as Nothing (Date.MinValue) rather than throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Property ConcurTimeStamp (ReadWrite) 
    ''' </summary>
    ''' <value>Byte[]</value>
    ''' <returns>Byte[]</returns>
    ''' <remarks></remarks>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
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

#Region " AddNew "
    ''' <summary>
    ''' This method will add a new row to the internal data table and populate with 
    ''' default values where required.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' A new record starts with OldId 0 and not deleted. mbIsNew makes the next save an
        ' insert.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        'initialise values which cannot be DBNull - e.g. Booleans, Integers, Strings, Dates
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

#End Region

    ''' <summary>
    ''' Clone - make the current record appear to be new (in preparation for saving a new row)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Every field except the key is kept, so the next save inserts a copy. The held
        ' ConcurTimeStamp is ignored because the insert treats it as output only. With ID 0
        ' the copy fails the duplicate-code check against its source unless the code is
        ' changed first.
        mbIsNew = True
        OldId = 0
        mDataRow("InvoiceTypeId") = 0
    End Sub

#Region " RecordExists "
    ''' <summary>
    ''' Check for existence of record(s) on DB that match the specified filter arguments
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Check for existence of a record by ID
    ''' </summary>
    ''' <param name="value">The value to test for</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' A DBNull key cannot match a record, so no query is made.
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New InvoiceType.FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " InitDataRow "
    ''' <summary>
    ''' InitDataRow  - populate the specified DataRow with a default value from the DB table.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' The template row comes from a fresh instance's table, so its defaults are the ones
        ' set in mDataTableInit.
        InitDataRow(dataRow, (New InvoiceType(mSysArgs, mDbTransaction)).mDataTable.NewRow(), InvoiceType.FieldNames.ToArray)
    End Sub

#End Region

#Region " GetIdByCode "
    ''' <summary>
    ''' Attempts to locate the InvoiceTypeId by the record Code.
    ''' </summary>
    ''' <param name="value">The record Code</param>
    ''' <returns>An ID (integer) if successful</returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region " GetFieldNames "
    ''' <summary>
    ''' GetFieldNames - returns and array of field names, override if required for business rules
    ''' </summary>
    ''' <returns>String array</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return InvoiceType.FieldNames.ToArray()
    End Function
#End Region

#Region " OpenRecord "
    ''' <summary>
    ''' Open a record in the DB, and populate the internal datarow for the current instance.
    ''' </summary>
    ''' <param name="value">The record Id to open</param>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CType turns Nothing into 0, so Nothing is refused here as well. A value that cannot
        ' convert to Integer throws instead of returning a result.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Abort, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New InvoiceType.FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens record according to the filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">Optional Filter Arguments</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Open the first Record according to the values passed as parameters to this function.
    ''' </summary>
    ''' <param name="invoiceTypeCode">The Code of the required record.</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Function OpenRecordByInvoiceTypeCode(ByVal invoiceTypeCode As String) As IMethodResult

        Dim filterArgs As New InvoiceType.FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .InvoiceTypeCode() = invoiceTypeCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Check for existence of a record by CheckCode
    ''' </summary>
    ''' <param name="invoiceTypeCode">The value to test for</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForInvoiceTypeCode(ByVal invoiceTypeCode As String) As Boolean

        Dim filterArgs As New InvoiceType.FilterArguments()

        With filterArgs
            .ClearFilterParameters()
            .InvoiceTypeCode() = invoiceTypeCode
        End With

        Return RecordExists(filterArgs)

    End Function
#End Region

#Region " SaveRecord "
    ''' <summary>
    ''' Save the record - adds a new record if this is a new instance.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Save the record - adds a new record if this is a new instance.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            ' For remote clients the data provider does the whole save. The local validation
            ' and concurrency checks below do not run in this process, and events are
            ' broadcast only after the provider reports success.
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Jquery
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return methodResult

            Case Else

                ' Field checks and database checks both run before anything is written. All
                ' errors are returned together rather than stopping at the first one.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record reports success without a write. The validation above
                ' still runs first, so an unchanged record with a duplicate code still fails.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    Dim ms As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero rows affected means no row had both OldId and the held timestamp.
                    ' ReOpenRequired tells the caller to reload before trying again.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, ms) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.DbConcurrencyError)
                    End If

                    If mbIsNew Then
                        mDataRow("InvoiceTypeId") = CInt(mDb.GetParameterValue(ms, "ReturnId"))
                    End If
                    If Len("ConcurTimeStamp") > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(ms, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(action)
                    ' AcceptChanges makes the current values the row's original values.
                    ' Anything that compares old and new values, such as the audit above, must
                    ' run before it.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If

                    ' Later updates locate the row by OldId, so OldId takes the saved key
                    ' here, including a key just issued by an insert.
                    OldId = ID
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As System.Exception

                    ' On failure, mbIsNew and the row's pending changes stay as they were, so
                    ' a retry repeats the same insert or update.
                    result = New MethodResult("Error Saving Invoice Type", ex)

                End Try

                Return result
        End Select


    End Function

#End Region

#Region " SaveCheckedListData "
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Jquery
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return methodResult
            Case Else
                Dim cId As Integer = parentId
                Dim filterArgs As FilterArguments
                Dim cv As Integer
                Dim methodResult As IMethodResult


                filterArgs = New FilterArguments
                With filterArgs
                    For idx As Integer = 0 To checkedValues.Length - 1
                        cv = CType(checkedValues(idx), Integer)
                        .ClearFilterParameters()

                        If Not RecordExists(filterArgs) Then
                            AddNew()

                            methodResult = SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResult
                            End If
                        End If
                    Next
                    For idx As Integer = 0 To unCheckedValues.Length - 1

                        cv = CType(unCheckedValues(idx), Integer)

                        .ClearFilterParameters()
                        .Id = cv

                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            methodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResult
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function
#End Region

    ''' <summary>
    ''' Broadcast updates to this object?
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region " SaveRecordDbCommandCreate "
    ''' <summary>
    ''' Creates and returns a DbCommand object for saving the current record
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim ms As DbCommand
        If mbIsNew Then
            ms = CreateInsertDbCommand(myDb)
        Else
            ms = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, ms, bIsInsert)
        Return ms
    End Function


    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sb As New System.Text.StringBuilder()

        sb.Append("INSERT INTO [dbo].[InvoiceType](")
        sb.Append("InvoiceTypeCode")
        sb.Append(", InvoiceTypeDescription")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @InvoiceTypeCode")
        sb.Append(", @InvoiceTypeDescription")
        sb.Append(", @DeletedDate")
        ' After the insert, the same batch reads back the new key and the row's
        ' ConcurTimeStamp. SCOPE_IDENTITY returns the identity created in this scope, so an
        ' identity generated by a trigger on another table does not end up in ReturnId.
        ' CreatedDateTime and ConcurTimeStamp are not inserted; the database supplies them.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InvoiceType] WHERE InvoiceTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString())

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sb As New System.Text.StringBuilder()

        sb.Append("UPDATE [dbo].[InvoiceType] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' Matching on both the old key and the timestamp read when the record was opened means
        ' the update touches no row if another user has changed or removed it since.
        ' SaveRecord turns that zero count into DbConcurrencyError.
        sb.Append(" WHERE InvoiceTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The timestamp is read after the update so the row in memory carries the value the
        ' next save must match.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InvoiceType] WHERE InvoiceTypeId=@WhereId")

        Dim ms As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' OldId, not ID, identifies the row on the database. Changing ID in the row therefore
        ' never redirects the update to another record.
        myDb.AddInParameter(ms, "WhereId", DbType.Int32, OldId)

        Return ms
    End Function
#End Region

#Region " SaveRecordDbCommandCreateAddParameters "

    ''' <summary>
    ''' Adds parameters to the DbCommand object for saving the current record
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "InvoiceTypeCode", DbType.String, Me.InvoiceTypeCode)
        myDb.AddInParameter(myDbCommand, "InvoiceTypeDescription", DbType.String, Me.InvoiceTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The timestamp parameter is output only on insert, because a new row has no timestamp
        ' to compare. On update it is in-out: it carries the value read on open into the WHERE
        ' clause and brings back the new one. bIsInsert must agree with mbIsNew, which chose
        ' the SQL text.
        Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region " ValidateRecord "
    ''' <summary>
    ''' Validates field entries for this record. 
    ''' </summary>
    ''' <returns>List(Of IValidateRecordResult)</returns>
    ''' <remarks>When validation error occurs, an error is returned.
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim validateResult As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.InvoiceTypeCode) Then
            validateResult.Add(New ValidateRecordResult("InvoiceTypeCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.InvoiceTypeDescription) Then
            validateResult.Add(New ValidateRecordResult(InvoiceType.DISPLAY_FIELDNAME, "Description must be specified."))
        End If


        Return validateResult
    End Function
#End Region

#Region " ValidateRecordUsingDatabase "
    ''' <summary>
    ''' Performs additional validation tests that require access to the database
    ''' </summary>
    ''' <param name="errors">List of results that can be modified during validation.</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New InvoiceType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .InvoiceTypeCode() = Me.InvoiceTypeCode
            ' The record itself is excluded so that re-saving it is not a duplicate. For a new
            ' record ID is 0, so every row with the same code counts. Example: saving code
            ' "SI" under ID 3 fails only if a row other than 3 holds "SI".
            .Id("<>") = Me.ID()
        End With

        If Me.RecordCount(CType(filterArgs, IFilterArguments)) > 0 Then
            ' The message points users at deleted records as a possible source of the
            ' conflict.
            errors.Add(New ValidateRecordResult("InvoiceTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' This adds a concurrency error before any write. It is separate from the zero-row
        ' check SaveRecord makes on the update itself.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
#End Region

#Region " IsTimeStampCurrent "
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If Len("ConcurTimeStamp") = 0 Then
            Return True
        End If

        Dim filterArgs As New InvoiceType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' The comparison is against the row stored under OldId, the key the update will
            ' use.
            .Id() = Me.OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(CType(filterArgs, IFilterArguments))

    End Function
#End Region

#Region " DeleteRecord "
    ''' <summary>
    ''' Delete the Record identified by the primary key.  Deletes rows from all child tables.
    ''' </summary>
    ''' <param name="value">Value of the ID to Delete</param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Only a boxed Integer 0 is equal here. Zero held as another numeric type goes on to
        ' the delete.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Abort, "Unable to delete " & ClassNameAsWords & " & record where InvoiceTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Jquery
                Dim methodResult As New MethodResult

                ' The provider receives EnforceDelete and ignoreWarnings and makes the
                ' decision. The event is broadcast only when it reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings,
                    EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failure
                End If

                Return methodResult

            Case Else

                Dim methodResult As IMethodResult

                Try

                    ' If record has already been marked for deletion then 
                    ' delete the record; otherwise, physically remove the record

                    methodResult = OpenRecord(value)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If
                    If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not (EnforceDelete) Then
                        '---  already deleted so can't be deleted again
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    '---  Check if the record is being used by other records. Give developer the
                    '     opportunity to override deletion or provide a warning

                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then

                        Return methodResult

                    End If

                    '---  Delete Child records
                    methodResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    '---  Delete object
                    Dim filterArgs As New InvoiceType.FilterArguments()

                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    ' The delete command is built from a filter on the key alone.
                    Using dbcd = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbcd)
                    End Using

                    ' State and audit are updated only after the command has run. The
                    ' broadcast uses the passed value rather than ID.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then

                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If

                    End If

                    Return New MethodResult("Error Deleting 'Invoice Type' Record: " & ex.Message, ex)

                End Try
        End Select

    End Function

#End Region

#Region " DeleteRecordOK "
    ''' <summary>
    ''' Determine whether the record identified by the PrimaryKey can be deleted
    ''' </summary>
    ''' <param name="value">Value of the PrimaryKey to Delete</param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Jquery
                ' The result starts as Abort. The provider fills the error and warning
                ' messages, and only its True result turns the result into success.
                Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Abort)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage,
                    ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return methodResult
            Case Else
                Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Abort)
                Dim s As String = ClassNameAsWords

                If Len(methodResult.ErrorMessage) > 0 Then
                    ' error message is popoulated by child object(s)
                    ' a warning may be present, but it is hidden by the error returned by the
                    ' child object(s)
                    Return methodResult
                Else
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If Len(methodResult.WarningMessage) > 0 Then
                        Return methodResult
                    End If
                End If

                With methodResult
                    .Result = IMethodResult.MethodResultStatus.Success
                End With

                Return methodResult
        End Select


    End Function

#End Region

#Region " DeleteRecordsByIds "

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New InvoiceType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New InvoiceType.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region " DeleteChildren "
    ''' <summary>
    ''' Delete child records owned by this record.
    ''' </summary>
    ''' <param name="value">The ID of the record in the base table being deleted.</param>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            ' This class owns no child rows, so nothing is deleted and success is always
            ' returned.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Invoice Type", ex)

        End Try

    End Function

#End Region

#Region " GetDeleteFilterArguments "
    Private Function GetDeleteFilterArguments() As InvoiceType.FilterArguments

        Dim filterArgs As New InvoiceType.FilterArguments()

        If Me.EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function
#End Region

#Region " ReActivateRecord "
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If Len("DeletedDate") = 0 Then
            Exit Sub
        End If

        ' A separate instance reopens and saves the record, so this object's own row and state
        ' are untouched.
        Dim sInvoiceType As New InvoiceType(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult = sInvoiceType.OpenRecord(value)

        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            ' Failures are thrown as InvalidOperationException rather than returned as a
            ' result.
            Throw New InvalidOperationException(methodResult.ErrorMessage)
        End If

        ' One minute before the deletion time is kept and passed to child reactivation.
        ' Example: a record deleted at 10:30 passes 10:29.
        Dim originalDeletedDate As Date = sInvoiceType.DeletedDate.AddMinutes(-1)

        With sInvoiceType
            ' Clearing the deleted date goes through the full SaveRecord path, including the
            ' duplicate-code check. Reactivation therefore fails and throws if another record
            ' now holds the same code.
            .DeletedDate = Constants.EmptyDateValue
            methodResult = .SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(methodResult.ErrorMessage)
            End If
        End With

        With methodResult
            ' ReActivateChildRecords is empty in this class, so only the main record is
            ' restored.
            ReActivateChildRecords(value, originalDeletedDate)
        End With

    End Sub

    ''' <summary>
    ''' ReActivateChildRecords() provides the minimun amount of functionality required to recover the
    ''' record(s) before the deletion.  Once the mainm record is returned, child records and all 
    ''' dependants(or possible ypnsed object) should be re-opened and re-saved.  This will trigger
    ''' the generatiojn of ececption events on dependant objects to ensure data validity. For example,
    ''' if a client uses this object as a check box list, tthat obect should be re-opened and re-saved
    ''' s that the ListItem and associated forms are exectured on saving that checklist object.
    ''' </summary>
    ''' <param name="value">System value - primary key value of the main record(s) being reactivated.  
    ''' Signature varies with object being inherited.</param>
    ''' <param name="originalDeletedDate">Will be the value returned if the record is deleted again.</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

    ''' <summary>
    ''' This method will Opens all InvoiceType as a List of InvoiceType.
    ''' </summary>
    ''' <param name="filterArgs">Filter argunents to apply to the List.  The CheckCode filer defaults to not deleted.</param>
    ''' <remarks></remarks>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of InvoiceType)

        Dim result As New List(Of InvoiceType)
        Dim dr As DataRow
        Dim record As InvoiceType

        Dim fields As String = "SELECT " & " InvoiceTypeId, InvoiceTypeCode, InvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceType]"

        Dim orderBy As String = String.Empty

        Dim datT As DataTable
        ' The order is empty, so rows come back in whatever order the database returns.
        Using dbCmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fields, orderBy)
            datT = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dr In datT.Rows
            record = New InvoiceType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            result.Add(record)
        Next

        Return result

    End Function

    ''' <summary>
    ''' This method will Opens all InvoiceType sorted by Display Field(s).
    ''' </summary>
    ''' <remarks></remarks>
    Public Function InvoiceTypes() As IQueryable(Of InvoiceType)
        Return InvoiceTypes(CType(New InvoiceType.FilterArguments(), IFilterArguments))
    End Function

    ''' <summary>
    ''' This method will Opens all InvoiceType as a List of InvoiceType.
    ''' </summary>
    ''' <param name="filterArgs">Filter argunents to apply to the List.  The CheckCode filer defaults to not deleted.</param>
    ''' <remarks></remarks>
    Private Function InvoiceTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of InvoiceType)

        Dim result As New List(Of InvoiceType)
        Dim dr As DataRow
        Dim record As InvoiceType

        Dim fields As String = "SELECT " & " InvoiceTypeId, InvoiceTypeCode, InvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceType]"

        Dim orderBy As String = String.Empty

        Dim datT As DataTable
        Using dbCmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fields, orderBy)
            datT = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dr In datT.Rows
            record = New InvoiceType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            result.Add(record)
        Next

        ' The list is fully loaded before it is returned. Any LINQ applied to this IQueryable
        ' runs in memory, not as SQL.
        Return result.ToArray.AsQueryable

    End Function


#Region " ListAsDataTable "
    ''' <summary>
    ''' Get a list of this object as a DataTable (all fields)
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New InvoiceType.FilterArguments())

    End Function

    ''' <summary>
    ''' Get a list of this object as a DataTable (all fields)
    ''' </summary>
    ''' <param name="filterArgs">Optional Filter to apply to the Fetch</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Jquery
                'Note: this is the database, or business layer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' Only the general list is supported; any other OptionalStringArgument throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        'Continue processing - general list
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Column aliases with spaces become grid headers. InvoiceTypeId keeps its
                ' column name, and rows are sorted by description.
                Dim fields As String = LIST_SQL
                Dim sort As String = LIST_SQL_ORDER_BY
                Dim sWhere As String = ""

                Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbcom = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fields, where, sort, sWhere)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcom)
                End Using

        End Select


    End Function

    ''' <summary>
    ''' Retrieves a list for a combo box control using the default values of filter arguments
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>The default filter args include deleted date = none.</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New InvoiceType.FilterArguments())
    End Function

    ''' <summary>
    ''' Retrieves a list for a combo box control using filter arguments
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sSql As String
        Dim sOrderBy As String
        Dim sDefaultCodeSortOrder As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sDefaultCodeSortOrder = ""
                sOrderBy = ""

                sSql = "SELECT " &
                        " [dbo].[InvoiceType].InvoiceTypeId As [ID], [dbo].[InvoiceType].InvoiceTypeCode AS [Code]" &
                        " FROM [dbo].[InvoiceType]"

                sOrderBy = " ORDER BY [dbo].[InvoiceType].InvoiceTypeCode ASC"

                sSql = "SELECT " &
                        " [dbo].[InvoiceType].InvoiceTypeId As [ID], [dbo].[InvoiceType].InvoiceTypeDescription AS [Description]" &
                        " FROM [dbo].[InvoiceType]"

                sOrderBy = " ORDER BY [dbo].[InvoiceType].InvoiceTypeDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim WHERE As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSql, WHERE, sOrderBy, sDefaultCodeSortOrder)


    End Function

#End Region

#Region " FetchListTestUnique "
    ''' <summary>
    ''' Status of the current record is set to changes pending if this test = true.
    ''' </summary>
    ''' <param name="datTable">The list to test against (normally the current dataview in BindingSource</param>
    ''' <param name="row">The record to test</param>
    ''' <returns>True if the record is unique; otherwise returns false</returns>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Uniqueness within the given table is judged on the code alone, after mapping to the
        ' names that table uses.
        Dim fieldNames() As String = New String() {"InvoiceTypeCode"}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

    End Function
#End Region

#Region " FetchList "
    ''' <summary>
    ''' Fetches a list given the filter arguments.  Fetch is customised for the InvoiceType class
    ''' and returns a list suitable for passing to a user control or web form to populate a detaiils GridView.
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments used to Filter returned rows</param>
    ''' <returns>DataTable of returned rows</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty

        ' An empty ORDER BY leaves row order to the database.
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' Fetches a list given the filter arguments.  Fetch is customised for the InvoiceType class
    ''' and returns a list suitable for passing to a user control or web form to populate a detaiils GridView.
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments used to Filter returned rows</param>
    ''' <param name="orderBySql">SQL suitable for constructing an ORDER BY clause for sorting of rows.</param>
    ''' <returns>DataTable of returned rows</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A missing filter is replaced with new default arguments, which carry the default
        ' DeletedDate condition from the constructor.
        If filterArgs Is Nothing Then
            filterArgs = New InvoiceType.FilterArguments
        End If

        Dim sSql As String
        Dim sHaving As String
        Select Case filterArgs.OptionalStringArgument

            Case ""
                sSql = "SELECT " &
                             "[dbo].[InvoiceType].InvoiceTypeId AS [ID], " &
                             "[dbo].[InvoiceType].InvoiceTypeCode AS [Code], " &
                             "[dbo].[InvoiceType].InvoiceTypeDescription AS [Description], " &
                             "[dbo].[InvoiceType].DeletedDate AS [Deleted Date], " &
                             "[dbo].[InvoiceType].ConcurTimeStamp AS [Concur Time Stamp] " &
                         "FROM [dbo].[InvoiceType] "

                sHaving = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim WHERE As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSql, WHERE, orderBySql, sHaving)

    End Function
#End Region

#Region " PerformGenericOperation "
    ''' <summary>
    ''' Fetches a named dataset.  The fetchName is handcrafted to perform specfic DB operation.
    ''' For example a dataset may combine two or more channel SP calls combining the returns 
    ''' into a single dataset. PerformGenericOperation is stubbed and should be implemmented or
    ''' overwridden in the inheritor.
    ''' </summary>
    ''' <param name="fetchName">Name of the fetch to be performed</param>
    ''' <param name="filterArgs">Filter arguments passed to the DB method which accets FilterArgs</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Jquery
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' No named fetch exists locally, so every name throws NotImplementedException.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select


    End Function

    ''' <summary>
    ''' Performs a named operation on the database and returns a boolean indicaqting success or failure 
    ''' of the operation. PerformGenericOperation sends and returns strings in any format). The convention is 
    ''' that any class based on this one can implement overrides to extend the operation to allow the class 
    ''' to perform operations specific its own and related tables.
    ''' </summary>
    ''' <param name="methodName">Name of the method to be performed</param>
    ''' <param name="szData">Data being sent to the method</param>
    ''' <param name="errmsg">Any error message (only used for returning errors)</param>
    ''' <returns>A boolean indicating success or failure</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Jquery
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' Every method name fails locally, with the reason placed in errmsg.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' PerformGenericOperation stubbed and should be implemmented or overwridden in the Inheritor.
    ''' </summary>
    ''' <param name="fetchName">A string that identifies the data fetch to be performed.  
    ''' The calling method must anticipate the return dataset.  This overload is specfic to class 
    ''' and the named fetch.  Each class and each fetch name can return a different combination of 
    ''' tables.</param>
    ''' <param name="dsData">The argements that define what records to fetch.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Jquery
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                ' Every fetch name fails locally, with the reason placed in errMsg.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select



    End Function
#End Region

#Region " ListAsInvoiceTypes "
    Public Overloads Function ListAsInvoiceTypes() As List(Of InvoiceType)
        Return ListAsInvoiceTypes(Nothing)
    End Function

    Private Overloads Function ListAsInvoiceTypes(ByVal filterArgs As IFilterArguments) As List(Of InvoiceType)

        Dim result As New List(Of InvoiceType)
        Dim dr As DataRow
        Dim record As InvoiceType

        Dim fields As String = "SELECT " & " InvoiceTypeId, InvoiceTypeCode, InvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceType]"

        Dim orderBy As String = String.Empty

        Dim datT As DataTable
        Using dbCmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fields, orderBy)
            datT = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dr In datT.Rows
            record = New InvoiceType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            result.Add(record)
        Next

        Return result

    End Function

    Public Overloads Function ListAsInvoiceTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of InvoiceType)

        Dim result As New List(Of InvoiceType)
        Dim datT As DataTable = FetchListWithProperties(filterArgs, propertyList)

        Dim record As InvoiceType

        For Each dr As DataRow In datT.Rows
            record = New InvoiceType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            result.Add(record)
        Next

        Return result

    End Function
#End Region

#Region " InvoiceTypesByDeletedDate "
    Public Overloads Function InvoiceTypesByDeletedDate(ByVal value As Date) As IQueryable(Of InvoiceType)
        Dim filterArgs As New InvoiceType.FilterArguments
        ' This adds a ">=" condition on DeletedDate on top of whatever the default filter
        ' arguments already hold.
        filterArgs.DeletedDate(">=") = value
        Return Me.InvoiceTypes(filterArgs)
    End Function
    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New InvoiceType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Overloads Function ListAsInvoiceTypesByDeletedDate(ByVal value As Date) As List(Of InvoiceType)
        Dim filterArgs As New InvoiceType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsInvoiceTypes(filterArgs)
    End Function
    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New InvoiceType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Rows with a key of 0 or below are also excluded.
        filterArgs.Id(">") = 0
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New InvoiceType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function
#End Region


#Region "  New  "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds messages such as the delete abort text. UsesDeletedDate marks
        ' this class as recording deletion through DeletedDate.
        Me.ClassNameAsWords = InvoiceType.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region " GetOpenRecordSelect "
    ''' <summary>
    ''' Select Sql used when opening a record.  Can be appended by a Where clause, or used as 
    ''' the basis for other SELECT queries.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOpenRecordSelect() As String

        ' Keep this in step with FieldNames.OpenRecordSelect and the list queries that open
        ' records from rows.
        Return "SELECT " & " InvoiceTypeId, InvoiceTypeCode, InvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceType]"

    End Function

#End Region

#Region " RecordData "
    ''' <summary>
    ''' RecordData - an ability to get or set record data using a transient object. 
    ''' The Get returns null if the record has previously been deleted
    ''' The Set will set all fields including mark for deletion attribute. Where deleted is true (non null DeletedDate), then
    ''' the record will be deleted.</summary>
    ''' <value>Dictionary (of Object, Object)</value>
    ''' <returns>Dictionary (of Object, Object)</returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' The row is created first when no record has been opened or added.
                Call NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId follows the key in the supplied data, which is what the update WHERE will
            ' match.
            OldId = ID
            ' A key of 0 marks the record as new. Applying data that carries an existing key
            ' makes the next save an update of that key.
            mbIsNew = (CInt(mDataRow("InvoiceTypeId")) = 0)
            ' This uses the same rule as the DeletedDate setter: anything but the empty date
            ' marker means deleted.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " mDataTableInit "

    Protected Overrides Sub mDataTableInit()

        'Called by the constructor to initialise the DataTable.  In most cases, it
        'is unlikely that developers will need to modify this procedure.

        mDataTable = New DataTable()
        ' Every column except CreatedDateTime and ConcurTimeStamp gets a default, so the
        ' property casts never meet DBNull on a new row. The getters of those two columns
        ' handle DBNull themselves.
        With mDataTable

            Dim c As DataColumn

            c = New DataColumn("InvoiceTypeId", GetType(Integer))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn("InvoiceTypeCode", GetType(String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn(InvoiceType.DISPLAY_FIELDNAME, GetType(String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn("DeletedDate", GetType(System.DateTime))
            c.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(c)

            c = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(c)

            c = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)
        End With

    End Sub
#End Region

    Public Class FieldNames
        Public Const Id As String = "InvoiceTypeId"
        Public Const InvoiceTypeId As String = "InvoiceTypeId"
        Public Const InvoiceTypeCode As String = "InvoiceTypeCode"
        Public Const InvoiceTypeDescription As String = "InvoiceTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' This is the same column list as GetOpenRecordSelect; change both together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & " InvoiceTypeId, InvoiceTypeCode, InvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InvoiceType]"


        Public Shared Function ToArray() As String()
            ' Keep these names in step with the columns in mDataTableInit and the SELECT lists
            ' in this file. InitDataRow and GetFieldNames both use this array.
            Return {InvoiceType.FieldNames.InvoiceTypeId, InvoiceType.FieldNames.InvoiceTypeCode, InvoiceType.FieldNames.InvoiceTypeDescription, InvoiceType.FieldNames.DeletedDate, InvoiceType.FieldNames.CreatedDateTime, InvoiceType.FieldNames.ConcurTimeStamp}
        End Function
    End Class

End Class 'InvoiceType
