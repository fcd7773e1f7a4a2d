Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports DorleZa.DapperObjects

<DataContract()> _
Public Class DeductionType

    Inherits BaseBusinessClass

#Region "ClassVariables"

    ''' <summary>
    ''' This is also the column name used by the property, the DataTable and GetPropertysFieldName.
    ''' Changing it renames the column everywhere.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DeductionTypeDescription"
    Public Const ClassNameToText As String = "Deduction Type"
    Public Const TABLE_NAME As String = "[dbo].[DeductionType]"
    Private _chargeMethod As ChargeMethod

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "FilterArguments"

#End Region

    ' SQL Select statement used to populate a datatable via both FetchList and ListAsDataTable functions.
    Private Const LIST_SQL As String = "SELECT DeductionTypeID, DeductionTypeCode As [Deduction Type Code], DeductionTypeDescription As [Deduction Type Description] FROM [dbo].[DeductionType]"
    ''' <summary>
    ''' The leading space is needed because this text is appended straight after the SELECT.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DeductionTypeDescription"

#Region "Properties"
    ''' <summary>
    ''' The nested FilterArguments is returned so base-class queries also start with the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function
#End Region

#Region "Overrides"
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Provide Description for this instance of a record
    ''' </summary>
    ''' <returns>String - Description based on data record values</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        Return UniqueDescription()
    End Function
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim _sb As New Text.StringBuilder
            If _sb.Length > 0 Then _sb.Append(", ")
            _sb.Append(DeductionTypeCode)
            Return _sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "DeductionTypeCode"
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "DeductionTypeID"
        End Get
    End Property
    ''' <summary>
    ''' Field used by controls including Combo Boxes to store the ID of item selected OR to set the item selected in a combo.
    ''' </summary>
    ''' <value>String</value>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DeductionTypeID"
        End Get
    End Property

    ''' <summary>
    ''' Name of field displayed in a ComboBox list
    ''' </summary>
    ''' <value>String</value>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' Name of SQL table
    ''' </summary>
    ''' <value>String</value>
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
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the value the rest of the class treats as unsaved.
            If IsDBNull(mDataRow.Item("DeductionTypeID")) Then
                Return 0
            Else
                Return mDataRow("DeductionTypeID")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("DeductionTypeID") = DBNull.Value
            Else
                mDataRow("DeductionTypeID") = value
            End If
        End Set
    End Property

    <DisplayName("Code"), _
    RadPropertyKey(TABLE_NAME, "DeductionTypeCode"), _
    StringLength(10), _
    Required(ErrorMessage:="Code is required")> _
    Public Property DeductionTypeCode() As String
        Get
            ' This relies on the "" column default set in mDataTableInit. CStr of a DBNull value
            ' throws.
            Return CStr(mDataRow.Item("DeductionTypeCode"))
        End Get
        Set(ByVal Value As String)
            ' Values are trimmed before storing, so the length limit and the duplicate-code check
            ' apply to the trimmed code.
            mDataRow("DeductionTypeCode") = Trim(Value)
        End Set
    End Property
    <DisplayName("Description"), _
    RadPropertyKey(TABLE_NAME, "DeductionTypeDescription"), _
    StringLength(50), _
    Required(ErrorMessage:="Description is required")> _
    Public Property DeductionTypeDescription() As String
        Get
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    <DisplayName("Default Rate"), _
    RadPropertyKey(TABLE_NAME, "DefaultRate"), _
    StringLength(12), _
    Required(ErrorMessage:="Default Rate is required")> _
    Public Property DefaultRate() As Decimal
        Get
            Return CDec(mDataRow.Item("DefaultRate"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("DefaultRate") = Value
        End Set
    End Property
    <DisplayName("Charge Method"), _
    RadPropertyKey(TABLE_NAME, "ChargeMethodID"), _
    Required(ErrorMessage:="Charge Method is required"), _
    UIHint("DDLChargeMethods"), _
    RadListFilter(True, 0)> _
    Public Property ChargeMethodId() As Integer
        Get
            Return CInt(mDataRow.Item("ChargeMethodID"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ChargeMethodID") = Value
        End Set
    End Property
    Public ReadOnly Property ChargeMethod() As ChargeMethod
        Get
            ' The ChargeMethod is created once and then reloaded only when ChargeMethodId no
            ' longer matches its ID. A ChargeMethodId of -1 gives a blank record.
            If _chargeMethod Is Nothing Then
                _chargeMethod = New ChargeMethod(mSysArgs, mDbTransaction)
                _chargeMethod.AddNew()
            End If
            With _chargeMethod
                If CInt(.ID) <> ChargeMethodId Then
                    If ChargeMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ChargeMethodId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read tries the
                            ' open again instead of returning a half-loaded object.
                            _chargeMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _chargeMethod
        End Get
    End Property

    <DisplayName("GLCode"), _
    RadPropertyKey(TABLE_NAME, "GLCode"), _
    StringLength(10)> _
    Public Property GlCode() As String
        Get
            Return CStr(mDataRow.Item("GLCode"))
        End Get
        Set(ByVal Value As String)
            mDataRow("GLCode") = Trim(Value)
        End Set
    End Property
    <DisplayName("GSTExempt"), _
    RadPropertyKey(TABLE_NAME, "GSTExempt"), _
    UIHint("CheckBox")> _
    Public Property GstExempt() As Boolean
        Get
            Return CBool(mDataRow.Item("GSTExempt"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("GSTExempt") = Value
        End Set
    End Property
    <DisplayName("Deleted Date"), _
    RadPropertyKey(TABLE_NAME, "DeletedDate"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Nothing, the default Date, is stored as EmptyDateValue. RecordIsDeleted is true for
            ' any other value, so assigning a real date marks the record as deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    <DisplayName("Created Date Time"), _
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default and is not part of the INSERT. A row read from
            ' the database carries the database's value; AddNew only sets a local Date.Now until
            ' the record is reopened.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return Nothing
            Return CDate(mDataRow.Item("CreatedDateTime"))
        End Get
    End Property
    <DisplayName("Concur Time Stamp"), _
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), _
    UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Until a record has been saved or opened the column holds DBNull, which is returned
            ' as Nothing.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    <DisplayName("Reduce From Total Frieght"), _
    RadPropertyKey(TABLE_NAME, "ReduceFromTotalFrieght"), _
    UIHint("CheckBox")> _
    Public Property ReduceFromTotalFrieght() As Boolean
        Get
            Return CBool(mDataRow.Item("ReduceFromTotalFrieght"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ReduceFromTotalFrieght") = Value
        End Set
    End Property
#End Region

#Region "ChildRelationships"
    Public ReadOnly Property GrowerPaymentDeductionLines() As List(Of GrowerPaymentDeductionLine)
        Get

            Dim _Obj As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
            Return _Obj.ListAsGrowerPaymentDeductionLinesByDeductionTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property SupplierProductDeductionDefaults() As List(Of SupplierProductDeductionDefault)
        Get

            Dim _Obj As New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
            Return _Obj.ListAsSupplierProductDeductionDefaultsByDeductionTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property
#End Region

#Region "Subs"

    ''' <summary>
    ''' Create a new record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()

        ' OldId 0 makes sure the UPDATE path can never target an existing row from a new record.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = Date.Now

        ' EmptyDateValue marks the new record as active.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' CLone the current records data into a new record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()

        ' Every other value is kept, including DeletedDate and the code. Saving the clone
        ' unchanged fails the duplicate-code check until DeductionTypeCode is changed.
        mbIsNew = True
        OldId = 0

        mDataRow("DeductionTypeID") = 0
    End Sub

    ''' <summary>
    ''' Test if record exists using filter arguments.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Test if record exists using value of primary key.
    ''' </summary>
    ''' <param name="value">Primary key of record</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no record without querying. Nothing converts to 0 through CInt.
        If IsDBNull(value) Then Return False
        Dim _fa As New FilterArguments
        With _fa
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(_fa)
    End Function

    ''' <summary>
    ''' Create a blank DataRow
    ''' </summary>
    ''' <param name="dataRow">New blank DataRow based on this object</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a row with this table's schema for the base InitDataRow.
        Dim _dataObject As New DeductionType(mSysArgs, mDbTransaction)
        Dim _dataTable As DataTable = _dataObject.mDataTable
        Dim _extraDataRow As DataRow = _dataTable.NewRow

        InitDataRow(dataRow, _extraDataRow, FieldNames.ToArray())
    End Sub
    ''' <summary>
    ''' Using a Code, populate the object (as opposed to using the record's primary key or filter parameters)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Primary key of record</returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Return a string array of this object's field names
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return (FieldNames.ToArray)
    End Function
    ''' <summary>
    ''' Open record based on the value of the records's primary key field.
    ''' </summary>
    ''' <param name="value">Primary key field</param>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt(Nothing) is also 0, so a missing ID is rejected here as well.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim _fa As New FilterArguments

        With _fa
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(_fa)
    End Function

    ''' <summary>
    ''' Open record based on filter arguments provided
    ''' </summary>
    ''' <param name="filterArgs">Instance of filter arguments</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Open record based on the value of a field
    ''' </summary>
    ''' <param name="deductionTypeCode">DeductionTypeCode field</param>
    ''' <remarks></remarks>
    Public Function OpenRecordByDeductionTypeCode(ByVal deductionTypeCode As String) As IMethodResult

        Dim _fa As New FilterArguments

        With _fa
            .ClearFilterParameters()
            .DeductionTypeCode("=") = deductionTypeCode
        End With
        Return OpenRecordByFilterArguments(_fa)
    End Function

    ''' <summary>
    ''' Tests for a record which has the field values specified.
    ''' </summary>
    ''' <param name="deductionTypeCode">DeductionTypeCode field</param>
    ''' <returns>Does record exist?</returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForDeductionTypeCode(ByVal deductionTypeCode As String) As Boolean

        Dim _fa As New FilterArguments

        With _fa
            .ClearFilterParameters()
            .DeductionTypeCode("=") = deductionTypeCode
        End With
        Return RecordExists(_fa)
    End Function

    ''' <summary>
    ''' Save the record to the DB
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Worker method used by SaveRecord() - Save the record to the DB
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Added
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Updated
        End If
        ' On Server and Standalone clients the save is handed whole to DalvaVanProvider and returns
        ' here. The local validation, change test, SQL and audit below run only for the other
        ' client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Standalone
                Dim rtnResult As New MethodResult
                ' Events are broadcast only after the provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rtnResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)

                    rtnResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtnResult.Result = IMethodResult.MethodResultStatus.ErrorOccurred

                End If
                Return rtnResult
        End Select

        ReOpenRequired = False
        'Test any mandatory fields or other rules before saving the record
        Dim _errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' Database rules go into the same list as the required-field errors. One result then
        ' reports every problem at once, and nothing is written while any error is present.
        ValidateRecordUsingDatabase(_errors)
        If _errors.Count > 0 Then
            Return New MethodResult(_errors)
        End If

        'Test if record has any changes - if not return with success result
        If HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try

            Dim comm As DbCommand

            comm = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero rows affected means the ConcurTimeStamp guard in the UPDATE did not match.
            ' ReOpenRequired tells the caller to reload the record before trying again. The audit
            ' and broadcast below are skipped on this path.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, comm) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrentUpdate)
            End If

            If mbIsNew Then
                ' For inserts the new key comes from the ReturnId output set by SCOPE_IDENTITY.
                ' Before this line the row still holds 0.
                mDataRow("DeductionTypeID") = CType(mDb.GetParameterValue(comm, "ReturnId"), Integer)
            End If
            If "ConcurTimeStamp".Length > 0 Then
                ' The timestamp returned by the command must be kept. Otherwise the next update
                ' sends the old value, matches no row and is reported as a concurrent update.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(comm, "ConcurTimeStamp")
            End If

            SaveRecordAudit(zalbeRexAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(zalbeRexAction, ID)
            ' OldId must follow the saved ID. A further save on this object updates the same row
            ' instead of the old OldId, which is 0 for a record that was new.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success
        Catch _ex As Exception
            result = New MethodResult("Error Saving Deduction Type", _ex)
        End Try

        Return result
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Standalone
                Dim rtnResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rtnResult.ErrorMessage) Then
                    rtnResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtnResult.Result = IMethodResult.MethodResultStatus.ErrorOccurred
                End If
                Return rtnResult
        End Select
        Dim _parentId As Integer = CInt(parentId)
        Dim fa As New FilterArguments
        Dim _Id As Integer

        For idx As Integer = 0 To checkedValues.Length - 1
            _Id = CInt(checkedValues(idx))
            With fa
                .ClearFilterParameters()
                If Not RecordExists(fa) Then
                    AddNew()
                    Dim rtnResult As IMethodResult = SaveRecord(False)
                    If rtnResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rtnResult
                    End If

                End If
            End With
        Next

        For idx As Integer = 0 To unCheckedValues.Length - 1
            _Id = CInt(unCheckedValues(idx))
            With fa
                .ClearFilterParameters()
                .Id("=") = _Id
                If RecordExists(fa) Then
                    EnforceDelete = True
                    Dim rtnResult As IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
                    If rtnResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rtnResult
                    End If
                End If
            End With

        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function


    ''' <summary>
    ''' Identifies that the last open record has already been updated
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get

            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Create a DB command object
    ''' </summary>
    ''' <param name="myDb">Database object for connection including transaction</param>
    ''' <param name="bIsInsert">Is this record new</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim _comm As DbCommand
        ' The command type follows mbIsNew, while the timestamp parameter direction follows
        ' bIsInsert. SaveRecord passes mbIsNew for both, so they agree; keep them in step if
        ' either is called on its own.
        If mbIsNew Then
            _comm = CreateInsertDbCommand(myDb)
        Else
            _comm = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, _comm, bIsInsert)

        Return _comm
    End Function

    ''' <summary>
    ''' Create a DbCommand for a INSERT
    ''' </summary>
    ''' <param name="myDb">Database object for connection including transaction</param>
    ''' <returns>A DbCommand to be used with executing the command </returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim _sb As New Text.StringBuilder

        _sb.Append("INSERT INTO [dbo].[DeductionType](")
        _sb.Append("DeductionTypeCode")
        _sb.Append(", DeductionTypeDescription")
        _sb.Append(", DefaultRate")
        _sb.Append(", ChargeMethodID")
        _sb.Append(", GLCode")
        _sb.Append(", GSTExempt")
        _sb.Append(", DeletedDate")
        _sb.Append(", ReduceFromTotalFrieght")
        _sb.Append(") VALUES(")

        _sb.Append(" @DeductionTypeCode")
        _sb.Append(", @DeductionTypeDescription")
        _sb.Append(", @DefaultRate")
        _sb.Append(", @ChargeMethodID")
        _sb.Append(", @GLCode")
        _sb.Append(", @GSTExempt")
        _sb.Append(", @DeletedDate")
        _sb.Append(", @ReduceFromTotalFrieght")
        ' The identity and the server-generated ConcurTimeStamp are read back in the same batch.
        ' SCOPE_IDENTITY limits this to the row inserted by this statement, so the object can be
        ' updated next without reopening it.
        _sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DeductionType] WHERE DeductionTypeID= SCOPE_IDENTITY()")

        Dim _comm As DbCommand
        _comm = myDb.GetSqlStringCommand(_sb.ToString)
        Return _comm
    End Function

    ''' <summary>
    ''' Create a DbCommand for an UPDATE
    ''' </summary>
    ''' <param name="myDb">Database object for connection including transaction</param>
    ''' <returns>A DbCommand to be used with executing the command </returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim _sb As New Text.StringBuilder

        _sb.Append("UPDATE [dbo].[DeductionType] SET ")
        _sb.Append(SaveRecordUpdateSQLGet())
        ' The update only matches while the stored ConcurTimeStamp still equals the one read at
        ' open. If another user has saved since then, no row matches and SaveRecord reports
        ' ConcurrentUpdate instead of overwriting their change.
        _sb.Append(" WHERE DeductionTypeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT returns the new ConcurTimeStamp through the InputOutput parameter.
        ' The next update from this object then carries the value the database now holds.
        _sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DeductionType] WHERE DeductionTypeID=@WhereId")

        Dim _comm As DbCommand
        _comm = myDb.GetSqlStringCommand(_sb.ToString)

        ' WhereId comes from OldId, not ID. The row updated is the one last opened or saved, which
        ' is why AddNew and Clone reset OldId to 0 and a successful save copies ID back into
        ' OldId.
        myDb.AddInParameter(_comm, "WhereId", DbType.Int32, OldId)
        Return _comm
    End Function

    ''' <summary>
    ''' Assign the paramater values for INSERT/SELECT/UPDATE commands
    ''' </summary>
    ''' <param name="myDb">Database object for connection including transaction</param>
    ''' <param name="myDbCommand">DbCommand object to which the variables will be addded </param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must match the placeholders in the INSERT text and the columns produced
        ' by SaveRecordUpdateSQLGet.
        myDb.AddInParameter(myDbCommand, "DeductionTypeCode", DbType.String, DeductionTypeCode)
        myDb.AddInParameter(myDbCommand, "DeductionTypeDescription", DbType.String, DeductionTypeDescription)
        myDb.AddInParameter(myDbCommand, "DefaultRate", DbType.Decimal, DefaultRate)
        myDb.AddInParameter(myDbCommand, "ChargeMethodID", DbType.Int32, ChargeMethodId)
        myDb.AddInParameter(myDbCommand, "GLCode", DbType.String, GlCode)
        myDb.AddInParameter(myDbCommand, "GSTExempt", DbType.Boolean, GstExempt)
        ' DeletedDate is always written. Active records store EmptyDateValue rather than NULL.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ReduceFromTotalFrieght", DbType.Boolean, ReduceFromTotalFrieght)


        ' The timestamp parameter is added as a SqlParameter, so this command must be a SqlCommand
        ' or the cast throws. It is Output on insert, where the database creates the value, and
        ' InputOutput on update, where it carries the value read at open.
        Dim _p As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            _p.Direction = System.Data.ParameterDirection.Output
        Else
            _p.Direction = System.Data.ParameterDirection.InputOutput
            _p.Value = ConcurTimeStamp
        End If
        ' ReturnId is filled by both the INSERT and the UPDATE batches.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Validate the contents of the record including rules within the database
    ''' </summary>
    ''' <param name="errors">List of errors identified</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim _fa As New FilterArguments

        With _fa
            ' Clearing first drops the default DeletedDate parameter the constructor adds, so
            ' soft-deleted rows also count as duplicates. The message therefore points the user at
            ' reactivating them.
            .ClearFilterParameters()
            .DeductionTypeCode("=") = DeductionTypeCode
            ' The record's own ID is excluded so re-saving an unchanged code passes. A new record
            ' has ID 0 and is compared against every row.
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(_fa) > 0 Then
            errors.Add(New ValidateRecordResult("DeductionTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale timestamp is reported as a validation error before any SQL runs, so the user
        ' sees ConcurrencyErrorMessage instead of a failed update.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub


    ''' <summary>
    ''' Test if the ConcurTimeStamp value in the database is equal to the last opened record.
    ''' </summary>
    ''' <returns>Yes if record is current, no if inquire</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim _fa As New FilterArguments

        With _fa
            .ClearFilterParameters()
            ' The check uses OldId together with the held timestamp. It asks whether the row last
            ' opened still has the same ConcurTimeStamp in the database.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(_fa)
    End Function

    ''' <summary>
    ''' Delete the record - IObjectEvents.Broadcast() - is executed if successfull and no errors occur.
    ''' </summary>
    ''' <param name="value">Record identifier of record to be deleted</param>
    ''' <param name="broadCastEvents">Should this delete action be reported to other applications that may be connected</param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' An ID of 0 means the record was never saved, so there is nothing to delete.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where DeductionTypeID has not been specified.")
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Standalone
                result = New MethodResult
                ' EnforceDelete is passed through, so the provider gets the same choice between
                ' soft and forced delete as the local path.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ErrorOccurred

                End If
                Return result

            Case Else
                Try
                    result = OpenRecord(value)
                    ' A DeletedDate earlier than the server date counts as already deleted. Unless
                    ' EnforceDelete is set, the call returns Success without doing anything, so
                    ' deleting the same record twice is harmless.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    With result
                        If .Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                    End With
                    ' Warnings are always ignored on this path, whatever ignoreWarnings the caller
                    ' passed. Only errors from child records stop the delete.
                    result = DeleteRecordOK(value, True)
                    With result
                        If .Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                    End With

                    ' DeleteChildren removes nothing, but this step must still succeed before the
                    ' row itself is deleted.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    With result
                        If .Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                    End With

                    Dim fa As New FilterArguments
                    With fa
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    Using _dbComm As DbCommand = CreateDeleteDbCommand(fa)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, _dbComm)
                    End Using
                    RecordIsDeleted = True

                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch _ex As Exception
                    If TypeOf _ex Is SqlException Then
                        If CType(_ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(_ex.Message), _ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Deduction Type' Record: " & _ex.Message, _ex)
                End Try

        End Select
    End Function
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Test if record can be deleted
        Dim _result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Standalone
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, _result.ErrorMessage, _result.WarningMessage, ignoreWarnings) Then

                    _result.Result = IMethodResult.MethodResultStatus.Success

                Else
                    _result.Result = IMethodResult.MethodResultStatus.Failed

                End If
                Return _result


            Case Else
                Dim _className As String = ClassNameAsWords
                Dim _GrowerPaymentDeductionLine As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)
                ' Date.Now is passed as the deleted-date bound, the same way the DeletedDate >=
                ' filters in this class are used to select rows still in use.
                Dim _GrowerPaymentDeductionLines As Integer = _GrowerPaymentDeductionLine.RecordCountByDeductionTypeId(CInt(value), Date.Now)
                If _GrowerPaymentDeductionLines > 0 Then
                    With _result
                        ' Messages from both child types are appended, each ending in a new line.
                        ' Any non-empty ErrorMessage blocks the delete.
                        .ErrorMessage &= _className & " is currently assigned to " & _GrowerPaymentDeductionLines & " " & _GrowerPaymentDeductionLine.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                    End With
                End If
                Dim _SupplierProductDeductionDefault As New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
                Dim _SupplierProductDeductionDefaults As Integer = _SupplierProductDeductionDefault.RecordCountByDeductionTypeId(CInt(value), Date.Now)
                If _SupplierProductDeductionDefaults > 0 Then
                    With _result
                        .ErrorMessage &= _className & " is currently assigned to " & _SupplierProductDeductionDefaults & " " & _SupplierProductDeductionDefault.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                    End With
                End If
                If Len(_result.ErrorMessage) > 0 Then
                    Return _result
                Else
                    ' With ignoreWarnings a record with no errors is reported deletable even if
                    ' warnings exist.
                    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    If Len(_result.WarningMessage) > 0 Then Return _result

                    With _result
                        .Result = IMethodResult.MethodResultStatus.Success
                    End With

                    Return _result
                End If
        End Select


    End Function

    ''' <summary>
    ''' Delete multiple records identified by their id's
    ''' </summary>
    ''' <param name="ids">Array of id's to be deleted</param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New DeductionType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete all records in [dbo].[DeductionType]
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim fa As New FilterArguments

        ' Only the constructor's default DeletedDate parameter applies, with no other filter.
        Return DeleteRecordsByFilterArguments(fa, False, False)

    End Function

    ''' <summary>
    ''' Delete all child records
    ''' </summary>
    ''' <param name="value">Record identifier of parent record</param>
    ''' <param name="broadCastEvents">Should this delete action be reported to other applications that may be connected</param>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            ' No child rows are removed here. DeleteRecordOK already refuses the delete while any
            ' GrowerPaymentDeductionLine or SupplierProductDeductionDefault records are counted
            ' for this type.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch _ex As Exception
            Return New MethodResult("Error deleting child records for Deduction Type", _ex)
        End Try
    End Function

    ''' <summary>
    ''' Create filter arguments for delete by filter arguments.  If EnforceDelete is TRUE then all found will be deleted otherwise only non deleted records are removed
    ''' </summary>
    ''' <returns>FilterArguments</returns>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim _fa As New FilterArguments
        ' Without EnforceDelete the constructor's default DeletedDate parameter stays in place, so
        ' only records not yet deleted are matched. With it, that parameter is cleared and all
        ' matches are deleted.
        If EnforceDelete Then _fa.ClearFilterParameters()
        Return _fa
    End Function

#Region "DeleteRecordsByFilterArguments"
    ''' <summary>
    ''' This goes through GetDeleteFilterArguments, so EnforceDelete decides whether rows already
    ''' soft-deleted are included.
    ''' </summary>
    Public Function DeleteRecordsByChargeMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim _fa As FilterArguments = GetDeleteFilterArguments()
        _fa.ChargeMethodId("=") = value
        Return DeleteRecordsByFilterArguments(_fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region
    ''' <summary>
    ''' Reactivate a soft deleted record by setting the deleted date to null and reactivate any child records
    ''' </summary>
    ''' <param name="value">Record identifier of record to be re-activated</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate instance is used so the row currently held by this object is left as it is.
        Dim _dataObject As New DeductionType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = _dataObject.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' The date must be read before DeletedDate is reset on the next line. The one-minute
        ' margin lets the child lists also catch children stamped slightly before the parent. For
        ' example, a parent deleted at 10:15:30 gives a bound of 10:14:30.
        Dim originalDeletedDate As Date = _dataObject.DeletedDate.AddMinutes(-1)
        _dataObject.DeletedDate = Constants.EmptyDateValue
        ' This save runs the normal validation, including the duplicate-code check. Reactivation
        ' throws if another active record now uses the same code.
        result = _dataObject.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        'Re-Activate Children
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Reactivate a soft deleted child records by setting the deleted date to null
    ''' </summary>
    ''' <param name="value">Record identifier of primary object record</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim _Obj As New GrowerPaymentDeductionLine(mSysArgs, mDbTransaction)


        Dim _list As List(Of GrowerPaymentDeductionLine) = _Obj.ListAsGrowerPaymentDeductionLinesByDeductionTypeId(CInt(value), originalDeletedDate)
        For Each _childObject2 As GrowerPaymentDeductionLine In _list
            ' Each child goes through its own ReActivateRecord, so it also reactivates its own
            ' children.
            _childObject2.ReActivateRecord(_childObject2.ID)

        Next

        Dim _Obj2 As New SupplierProductDeductionDefault(mSysArgs, mDbTransaction)
        Dim _list2 As List(Of SupplierProductDeductionDefault) = _Obj2.ListAsSupplierProductDeductionDefaultsByDeductionTypeId(CInt(value), originalDeletedDate)
        For Each _childObject2 As SupplierProductDeductionDefault In _list2
            _childObject2.ReActivateRecord(_childObject2.ID)

        Next
    End Sub

    ''' <summary>
    ''' Return an IQueryable collection based on filter arguments including filter & sort parameters 
    ''' </summary>
    ''' <returns>IQueryable</returns>
    ''' <remarks></remarks>
    Public Function DeductionTypes() As IQueryable(Of DeductionType)
        Return DeductionTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Return an IQueryable collection based on filter arguments including filter & sort parameters - worker method
    ''' </summary>
    ''' <param name="filterArgs">Instance of filter arguments</param>
    ''' <returns>IQueryable</returns>
    ''' <remarks></remarks>
    Private Function DeductionTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of DeductionType)

        Dim _list As New List(Of DeductionType)

        ' No ORDER BY is applied, so the order of the rows is whatever SQL Server returns.
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        Dim _dt As DataTable
        Using _dbComm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            _dt = ExecuteDataTable(mSysArgs, mDbTransaction, _dbComm)
        End Using

        For Each _dr As DataRow In _dt.Rows

            Dim obj As New DeductionType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(_dr)

            _list.Add(obj)
        Next

        ' The result is an in-memory queryable over objects already loaded. Further LINQ filtering
        ' runs on the client, not in SQL.
        Return _list.ToArray.AsQueryable

    End Function

#End Region
#Region "ListAsDataTable"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Allow the ability to return a filtered & sorted DataTable with filter arguments or a string argument (normally an agreed value)
    ''' </summary>
    ''' <param name="filterArgs">Only filter arguments of type String or a Instance of data bound filter arguments</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Standalone
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim _sql As String
        Dim _orderBy As String
        Dim _optionalSql As String
        Dim _whereSql As String

        ' Only an empty OptionalStringArgument is handled; any other value throws. A Nothing
        ' string compares equal to "" in Visual Basic and takes the first branch.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                _sql = LIST_SQL
                _orderBy = LIST_SQL_ORDER_BY
                _optionalSql = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        _whereSql = CreateWhereFromArrayList(filterArgs)


        Dim _dt As DataTable
        Using _dbComm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, _sql, _whereSql, _orderBy, _optionalSql)
            _dt = ExecuteDataTable(mSysArgs, mDbTransaction, _dbComm)
        End Using

        Return _dt
    End Function

    ''' <summary>
    ''' Populate a datatable for a Combo Control
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Populate a datatable for a Combo Control
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim _sql As String
        Dim _orderBy As String
        Dim _optionalJoinSqlFrom As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                _optionalJoinSqlFrom = String.Empty
                _sql = "SELECT  [dbo].[DeductionType].DeductionTypeID As [ID], [dbo].[DeductionType].DeductionTypeCode AS [Code], [dbo].[DeductionType].DeductionTypeDescription AS [Description] " & _
                "FROM [dbo].[DeductionType]"

                ' The drop-down is sorted by code first, then by description.
                _orderBy = " ORDER BY .[dbo].[DeductionType].DeductionTypeCode ASC, .[dbo].[DeductionType].DeductionTypeDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim _whereSql As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, _sql, _whereSql, _orderBy, _optionalJoinSqlFrom)
    End Function


    ''' <summary>
    ''' Test that the Value field in datTable is unique for the selected row. Only primary and unique fields in the database need to be tested.  Records which may have been soft deleted must also be considered. Return TRUE if category does not have any records which potenitally jeoprodise uniquness.
    ''' </summary>
    ''' <param name="datTable">Datatable generated by FetchListForComboControl sub</param>
    ''' <param name="row">DataRow being tested</param>
    ''' <returns>Test if Value field is unique in datTable</returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Only the code is tested for uniqueness in the combo table. Descriptions may repeat.
        Dim _fieldNames() As String = New String() {FieldNames.DeductionTypeCode}
        _fieldNames = GetMappedFieldNames(_fieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, _fieldNames)

    End Function

    ''' <summary>
    ''' Populate a datatable with a set of columns representing data in this record
    ''' </summary>
    ''' <param name="filterArgs">Instance of filter arguments</param>
    ''' <returns>DataTable as Object</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderSql As String = String.Empty
        Return FetchList(filterArgs, orderSql)
    End Function

    ''' <summary>
    ''' Populate a datatable with a set of columns representing data in this record
    ''' </summary>
    ''' <param name="filterArgs">Instance of filter arguments</param>
    ''' <returns>DataTable as Object</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter is replaced by a new FilterArguments, which brings the default
        ' DeletedDate parameter with it.
        If IsNothing(filterArgs) Then filterArgs = New FilterArguments

        Dim _sql As String
        Dim _whereSql As String
        Dim _orderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN drops any deduction type whose ChargeMethodID has no matching
                ' ChargeMethod row.
                _sql = "SELECT [dbo].[DeductionType].DeductionTypeID AS [ID], [dbo].[DeductionType].DeductionTypeCode AS [Code], [dbo].[DeductionType].DeductionTypeDescription AS [Description], [dbo].[DeductionType].DefaultRate AS [Default Rate], [dbo].[ChargeMethod].ChargeMethodID, [dbo].[ChargeMethod].ChargeMethodDescription AS [Charge Method], [dbo].[DeductionType].GLCode AS [GLCode], [dbo].[DeductionType].GSTExempt AS [GSTExempt], [dbo].[DeductionType].DeletedDate AS [Deleted Date], [dbo].[DeductionType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[DeductionType].ReduceFromTotalFrieght AS [Reduce From Total Frieght] " & _
                     "FROM [dbo].[DeductionType] " & _
                     " INNER JOIN dbo.[ChargeMethod] " & _
                        "ON [dbo].[DeductionType].[ChargeMethodID] = dbo.[ChargeMethod].[ChargeMethodID]"

                _orderBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        _whereSql = CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is passed ahead of the local _orderBy, which is empty for this
        ' list.
        Return FetchList(filterArgs, _sql, _whereSql, orderBySql, _orderBy)
    End Function

    ''' <summary>
    ''' Populate a dataset
    ''' </summary>
    ''' <param name="fetchName">Name of dataset</param>
    ''' <param name="filterArgs">Instance of filter arguments</param>
    ''' <returns>DataSet</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Standalone
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are handled locally, so every name throws on clients other than
                ' Server and Standalone.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Perform non standard action by Name with argument
    ''' </summary>
    ''' <param name="methodName">Name of action</param>
    ''' <param name="szData">Delimetered arguments</param>
    ''' <returns>Action completed successfully</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Standalone
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are handled locally. Any name returns False with errmsg set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Perform non standard action by passing a DataSet
    ''' </summary>
    ''' <param name="fetchName">Name of action</param>
    ''' <param name="dsData">Instance of DataSet</param>
    ''' <returns>errMsg Action completed successfully</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Standalone
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region "IListObject"
#Region "List of Objects"

    ''' <summary>
    ''' Return a generic list based on filter arguments including filter & sort parameters 
    ''' </summary>
    ''' <returns>Generic List of Object</returns>
    ''' <remarks></remarks>
    Public Function ListAsDeductionTypes() As List(Of DeductionType)
        ' Nothing is passed instead of a new FilterArguments, so the constructor's default
        ' DeletedDate parameter is not added. DeductionTypes() behaves differently here because it
        ' creates one.
        Return ListAsDeductionTypes(Nothing)
    End Function

    ''' <summary>
    ''' Return a generic list based on filter arguments including filter & sort parameters - worker method
    ''' </summary>
    ''' <param name="filterArgs">Instance of filter arguments</param>
    ''' <returns>Generic List of Object</returns>
    ''' <remarks></remarks>
    Private Function ListAsDeductionTypes(ByVal filterArgs As IFilterArguments) As List(Of DeductionType)

        Dim _list As New List(Of DeductionType)

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        Dim _dt As DataTable
        Using _dbComm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            _dt = ExecuteDataTable(mSysArgs, mDbTransaction, _dbComm)
        End Using

        For Each _dr As DataRow In _dt.Rows

            Dim obj As New DeductionType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(_dr)

            _list.Add(obj)
        Next

        Return _list

    End Function

    ''' <summary>
    ''' Return an IQueryable collection based on filter arguments including filter & sort parameters 
    ''' </summary>
    ''' <param name="value">Value for ChargeMethodId to be used for filtering</param><param name="deletedDate">Value for DeletedDate to be used for filtering</param>
    ''' <returns>IQueryable</returns>
    ''' <remarks></remarks>
    Public Function DeductionTypesByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DeductionType)
        Dim _fa As New FilterArguments

        With _fa
            ' Only rows whose DeletedDate is on or after the given date are returned. The same
            ' rule applies to the other ...ByDeletedDate and ...ByChargeMethodId helpers below.
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId("=") = value

        End With
        Return DeductionTypes(_fa)
    End Function

    ''' <summary>
    ''' Fetch list of objects for binding or reporting. 
    ''' </summary>
    ''' <param name="value">Value for ChargeMethodId to be used for filtering</param><param name="deletedDate">Value for DeletedDate to be used for filtering</param>
    ''' <returns>Unsorted DataTable based all fields in the database and filtered by the value passed as argument.</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim _fa As New FilterArguments

        With _fa
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId("=") = value

        End With
        Return ListAsDataTable(_fa)
    End Function

    ''' <summary>
    ''' Return a generic list based on filter arguments including filter & sort parameters 
    ''' </summary>
    ''' <param name="value">Value for ChargeMethodId to be used for filtering</param><param name="deletedDate">Value for DeletedDate to be used for filtering</param>
    ''' <returns>Generic List of Object</returns>
    ''' <remarks></remarks>
    Public Function ListAsDeductionTypesByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DeductionType)
        Dim _fa As New FilterArguments
        With _fa
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId("=") = value
        End With
        Return ListAsDeductionTypes(_fa)
    End Function

    ''' <summary>
    ''' Populate a datatable for a Combo Control
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim _fa As New FilterArguments

        With _fa
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId("=") = value

        End With
        Return MyClass.FetchListForComboControl(_fa)
    End Function

    ''' <summary>
    ''' Return an IQueryable collection based on filter arguments including filter & sort parameters 
    ''' </summary>
    ''' <param name="value">Value for DeletedDate to be used for filtering</param>
    ''' <returns>IQueryable</returns>
    ''' <remarks></remarks>
    Public Function DeductionTypesByDeletedDate(ByVal value As Date) As IQueryable(Of DeductionType)
        Dim _fa As New FilterArguments

        With _fa
            .DeletedDate(">=") = value

        End With
        Return DeductionTypes(_fa)
    End Function

    ''' <summary>
    ''' Fetch list of objects for binding or reporting. 
    ''' </summary>
    ''' <param name="value">Value for DeletedDate to be used for filtering</param>
    ''' <returns>Unsorted DataTable based all fields in the database and filtered by the value passed as argument.</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim _fa As New FilterArguments

        With _fa
            .DeletedDate(">=") = value

        End With
        Return ListAsDataTable(_fa)
    End Function

    ''' <summary>
    ''' Return a generic list based on filter arguments including filter & sort parameters 
    ''' </summary>
    ''' <param name="value">Value for DeletedDate to be used for filtering</param>
    ''' <returns>Generic List of Object</returns>
    ''' <remarks></remarks>
    Public Function ListAsDeductionTypesByDeletedDate(ByVal value As Date) As List(Of DeductionType)
        Dim _fa As New FilterArguments
        With _fa
            .DeletedDate(">=") = value
        End With
        Return ListAsDeductionTypes(_fa)
    End Function

    ''' <summary>
    ''' Populate a datatable for a Combo Control
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim _fa As New FilterArguments

        With _fa
            .DeletedDate(">=") = value

        End With
        Return MyClass.FetchListForComboControl(_fa)
    End Function

    ''' <summary>
    ''' Return the RecordCount based on filter arguments including filter & sort parameters 
    ''' </summary>
    ''' <param name="value">Value for ChargeMethodId to be used for filtering</param><param name="deletedDate">Value for DeletedDate to be used for filtering</param>
    ''' <returns>Record count</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim _fa As New FilterArguments

        With _fa
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId("=") = value

        End With
        Return RecordCount(_fa)
    End Function

    ''' <summary>
    ''' Return the RecordCount based on filter arguments including filter & sort parameters 
    ''' </summary>
    ''' <param name="value">Value for DeletedDate to be used for filtering</param>
    ''' <returns>Record count</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim _fa As New FilterArguments

        With _fa
            .DeletedDate(">=") = value

        End With
        Return RecordCount(_fa)
    End Function


#End Region

#End Region

#Region "Constructs"

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Create a new instance of type DeductionType
    ''' </summary>
    ''' <param name="sysArgs">Instance of Core.SystemArguments</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Create a new instance of type DeductionType
    ''' </summary>
    ''' <param name="transaction">For including in database transaction</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Create a new instance of type DeductionType
    ''' </summary>
    ''' <param name="sysArgs">Instance of Core.SystemArguments</param>
    ''' <param name="transaction">For including in database transaction</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Set the transaction and system arguments for this instance
    ''' </summary>
    ''' <param name="sysArgs">Instance of Core.SystemArguments</param>
    ''' <param name="transaction">For including in database transaction</param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' This tells the base class that records here are soft-deleted through DeletedDate.
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String

        Return FieldNames.OpenRecordSelect

    End Function

    ''' <summary>
    ''' Dictionary collection representing the data of this record
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Assigning RecordData to an empty object creates the row first. OldId, mbIsNew and
            ' RecordIsDeleted are then rebuilt from the data, and an ID of 0 means new.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = CType(mDataRow.Item("DeductionTypeID"), Integer) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' The column defaults let the typed property getters read a new row without DBNull errors.
    ''' CreatedDateTime and ConcurTimeStamp have no usable default, so their getters test for
    ''' DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn("DeductionTypeID", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("DeductionTypeCode", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("DefaultRate", GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("ChargeMethodID", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("GLCode", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("GSTExempt", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("DeletedDate", GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(dc)

            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

            dc = New DataColumn("ReduceFromTotalFrieght", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

        End With
    End Sub

    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim result As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        'CHECK IF ANY FIELD(S) ARE REQUIRED
        If String.IsNullOrEmpty(DeductionTypeCode) Then result.Add(New ValidateRecordResult("DeductionTypeCode", "Code must be specified."))
        If String.IsNullOrEmpty(DeductionTypeDescription) Then result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        ' A ChargeMethodId of 0 counts as unset, which is also the column default for a new row.
        If ChargeMethodId = 0 Then result.Add(New ValidateRecordResult("ChargeMethodID", "Charge Method must be specified."))


        Return result
    End Function

    ''' <summary>
    ''' Populate a datatable for a Deduction Combo Control
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date, ByVal hideOoTCalculation As Boolean) As DataTable
        Dim _fa As New FilterArguments
        With _fa
            .DeletedDate(">=") = value
            ' When hideOoTCalculation is set, deduction types using the OutOfTransitCalculation
            ' charge method are left out of the drop-down.
            If hideOoTCalculation Then .ChargeMethodId("<>") = Global.DorleZa.BusinessObjects.ChargeMethod.ChargeMethodIndex.OoTCalculation
        End With
        Return MyClass.FetchListForComboControl(_fa)
    End Function


#End Region

    ''' <summary>
    ''' Dedicated Class for Filter and Sort Arguments of BusinessObjects
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Properties"
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' When no ID filter is set, 0 is returned.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DeductionTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DeductionTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeductionTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeductionTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DeductionTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeductionTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeductionTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DeductionTypeDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DefaultRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "DefaultRate", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "DefaultRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ChargeMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ChargeMethodID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ChargeMethodID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GLCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GLCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property GstExempt(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTExempt", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "GSTExempt", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The date range is applied to the DeletedDate column of this table.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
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
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property ReduceFromTotalFrieght(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ReduceFromTotalFrieght", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ReduceFromTotalFrieght", DbType.Boolean, value, arithOperator)
            End Set
        End Property
#End Region

#Region "Constructs"
        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with a default DeletedDate parameter. Methods that
            ' must see deleted rows as well call ClearFilterParameters before setting their own
            ' filters.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' The column names here must match OpenRecordSelect and mDataTableInit. ToArray drives
    ''' InitDataRow and GetFieldNames.
    ''' </summary>
    Public Class FieldNames
#Region "FieldNames"
        Public Const Id As String = "DeductionTypeID"
        Public Const DeductionTypeId As String = "DeductionTypeID"
        Public Const DeductionTypeCode As String = "DeductionTypeCode"
        Public Const DeductionTypeDescription As String = "DeductionTypeDescription"
        Public Const DefaultRate As String = "DefaultRate"
        Public Const ChargeMethodId As String = "ChargeMethodID"
        Public Const GlCode As String = "GLCode"
        Public Const GstExempt As String = "GSTExempt"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ReduceFromTotalFrieght As String = "ReduceFromTotalFrieght"

        Public Const OpenRecordSelect As String = "SELECT  DeductionTypeID, DeductionTypeCode, DeductionTypeDescription, DefaultRate, ChargeMethodID, GLCode, GSTExempt, DeletedDate, CreatedDateTime, ConcurTimeStamp, ReduceFromTotalFrieght FROM [dbo].[DeductionType]"
#End Region

#Region "Contructs"
#End Region

#Region "Functions"
        Public Shared Function ToArray() As String()
            ' Id and DeductionTypeId hold the same column, so only Id is listed to avoid a
            ' duplicate.
            Return New String() {Id, DeductionTypeCode, DeductionTypeDescription, DefaultRate, ChargeMethodId, GlCode, GstExempt, DeletedDate, CreatedDateTime, ConcurTimeStamp, ReduceFromTotalFrieght}
        End Function
#End Region
    End Class

    ''' <summary>
    ''' This maps property names to column names for filter expressions. Any property not listed
    ''' throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "DeductionTypeID"
            Case "DeductionTypeCode" : Return "DeductionTypeCode"
            ' The display constant works as a Case label only because it equals the property name
            ' DeductionTypeDescription.
            Case DeductionType.DISPLAY_FIELDNAME : Return DeductionType.DISPLAY_FIELDNAME
            Case "DefaultRate" : Return "DefaultRate"
            Case "ChargeMethodId" : Return "ChargeMethodID"
            Case "GlCode" : Return "GLCode"
            Case "GstExempt" : Return "GSTExempt"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "ReduceFromTotalFrieght" : Return "ReduceFromTotalFrieght"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
End Class
