' Holds one row of the dbo.Driver table in mDataRow and reads, saves, soft-deletes, reactivates
' and lists drivers, each of which belongs to one transport company. Most data methods branch on
' mSysArgs.ClientType. The local branch builds SQL from a FilterArguments instance and runs it
' through the Data helpers on mDb and mDbTransaction. A local save runs ValidateRecord, then
' ValidateRecordUsingDatabase, then an insert or a timestamp-guarded update, then audit,
' AcceptChanges and an optional broadcast. The fields mbIsNew, OldId and ConcurTimeStamp carry the
' state that links opening a record to saving it.
Option Strict On
Option Explicit On

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' This is a data contract for remote clients. The web-service and Windows-form client types
''' hand each call to DalvaVanProvider; all others run SQL against mDb, within mDbTransaction
''' when set.
''' </summary>
<DataContract()> _
Public Class Driver
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Serves as the display member and as the value of FieldNames.DriverName.
    ''' GetPropertysFieldName also matches it as a property name, so the DriverName property and
    ''' this constant must keep the same spelling.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DriverName"
    ''' <summary>
    ''' Used in delete error messages, and copied into ClassNameAsWords by NewCommon.
    ''' </summary>
    Public Const ClassNameToText As String = "Driver"
    ''' <summary>
    ''' Passed as the table qualifier to every filter set in FilterArguments, and returned by
    ''' TableName. The SQL strings elsewhere in the class spell the table out in full, so they must
    ''' change together with this constant.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Driver]"

    ''' <summary>
    ''' Company cache filled on demand by the TransportCompany property. It is reloaded whenever its
    ''' ID no longer matches TransportCompanyId.
    ''' </summary>
    Private _transportCompany As TransportCompany
    'when true, new records skip the Db uniqueness test, for clients who reuse driver names in the Webservice Data import process
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base SELECT for the local branch of ListAsDataTable. The where clause built from the filter
    ''' and LIST_SQL_ORDER_BY go to Data.CreateCommand as separate arguments. The aliases containing
    ''' spaces become the column headers callers see.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT " & _
                    "DriverId, DriverCode As [Driver Code], DriverName As [Driver Name] " & _
                    "FROM [dbo].[Driver]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DriverName"

#Region "Filter Arguments"
    ''' <summary>
    ''' Returns this class's own FilterArguments, so base-class code builds filters that are
    ''' qualified with the Driver table and carry the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name to its column for use in filter expressions. With the default binary
    ''' Option Compare the match is case-sensitive, so only "ID", not "Id", maps to DriverId. Any
    ''' property not listed here, TransportCompany included, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ID"
                fieldName = FieldNames.DriverId
            Case "DriverCode"
                fieldName = FieldNames.DriverCode
            ' DISPLAY_FIELDNAME is "DriverName", so the DriverName property maps to the column of
            ' the same name.
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "TransportCompanyId"
                fieldName = FieldNames.TransportCompanyId
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    ''' <summary>
    ''' Typed filter builder for Driver queries. Each setter records a condition on one column with
    ''' the comparison operator it is given. Each getter ignores the operator and reads back the
    ''' stored value, passing 0, an empty string, Date.MinValue or Nothing as the fallback.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Every new instance starts with the base class's default DeletedDate parameter for this
        ''' table. OpenRecord, RecordExists and IsTimeStampCurrent call ClearFilterParameters before
        ''' adding their own conditions. The list methods, DeleteAllRecords and the uniqueness check
        ''' in ValidateRecordUsingDatabase do not clear it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, Driver.FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Example: filtr.Id("&lt;&gt;") = 5 records a DriverId &lt;&gt; 5 condition. The operator
        ''' string goes to SetFilter unchanged.
        ''' </summary>
        Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, Driver.FieldNames.DriverId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Driver.FieldNames.DriverId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' String filters are sent as DbType.AnsiString, whereas the save command sends DriverCode
        ''' and DriverName as DbType.String.
        ''' </summary>
        Property [DriverCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, Driver.FieldNames.DriverCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, Driver.FieldNames.DriverCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property [DriverName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, Driver.FieldNames.DriverName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, Driver.FieldNames.DriverName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property [TransportCompanyId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, Driver.FieldNames.TransportCompanyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Driver.FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The ByDeletedDate and ByTransportCompanyId methods use this with "&gt;=" to keep rows
        ''' whose DeletedDate is on or after a given date.
        ''' </summary>
        Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, Driver.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, Driver.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to range on DeletedDate through the base SetDateRange, instead of a
        ''' single comparison.
        ''' </summary>
        Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, Driver.FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, Driver.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, Driver.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to CreatedDateTime.
        ''' </summary>
        Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, Driver.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Uses the generic GetFilterValue overload because Byte() has no typed fallback.
        ''' IsTimeStampCurrent sets this with "=" next to the Id condition.
        ''' </summary>
        Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, Driver.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, Driver.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names shared by the filters, the SQL text and mDataTableInit. Id and DriverId both
    ''' hold "DriverId". Id is the one used by PrimaryKeyFieldName, ValueMember and the ID property.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "DriverId"
        Public Const DriverId As String = "DriverId"
        Public Const DriverCode As String = "DriverCode"
        Public Const DriverName As String = DISPLAY_FIELDNAME
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The column order here matches ToArray and the order of columns built in mDataTableInit.
        ''' Drivers and ListAsDrivers pass the rows of this SELECT to OpenRecordByDataRow, and
        ''' GetOpenRecordSelect returns it to the base class.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
                                   "DriverId, " & _
                                   "DriverCode, " & _
                                   "DriverName, " & _
                                   "TransportCompanyId, " & _
                                   "DeletedDate, " & _
                                   "CreatedDateTime, " & _
                                   "ConcurTimeStamp " & _
                                   "FROM [dbo].[Driver]"

        ''' <summary>
        ''' Builds a new seven-element array on each call, in table column order. InitDataRow and
        ''' GetFieldNames use it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.DriverId, FieldNames.DriverCode, FieldNames.DriverName, FieldNames.TransportCompanyId, _
            FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds "name, company description". The first length check sees an empty builder and adds
    ''' nothing. The second check adds the separator only when DriverName is non-empty. Example:
    ''' DriverName "Ann" with a company whose UniqueDescription is "North" gives "Ann, North"; an
    ''' empty name gives just "North". Reading TransportCompany here can open a company record or
    ''' throw.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.DriverName)
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.TransportCompany.UniqueDescription)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find looks records up by code. The value member is the id and the display member is the
    ''' name.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.DriverCode
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FieldNames.DriverName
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

    ''' <summary>
    ''' A DBNull id reads as 0, which is the value OpenRecord and DeleteRecord treat as unspecified.
    ''' Assigning Nothing or DBNull stores DBNull, not 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If
        End Set
    End Property

    <DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, FieldNames.DriverCode),
    StringLength(100),
    Required(ErrorMessage:="Code is required")>
    Public Property [DriverCode]() As String
        Get
            ' CStr throws on DBNull. The empty-string column default set in mDataTableInit keeps
            ' new rows readable.
            Return CStr(mDataRow(FieldNames.DriverCode))
        End Get
        Set(ByVal value As String)
            ' Trim of Nothing returns an empty string. Assigning Nothing therefore stores "",
            ' which then fails the required-code check in ValidateRecord.
            mDataRow(FieldNames.DriverCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Name"),
    RadPropertyKey(TABLE_NAME, FieldNames.DriverName),
    StringLength(100),
    Required(ErrorMessage:="Name is required")>
    Public Property [DriverName]() As String
        Get
            Return CStr(mDataRow(FieldNames.DriverName))
        End Get
        Set(ByVal value As String)
            ' Trimmed the same way as DriverCode, so " Ann" and "Ann" both store "Ann" and meet in
            ' the name-and-company uniqueness check.
            mDataRow(FieldNames.DriverName) = Trim(value)
        End Set
    End Property

    <DisplayName("Transport Company"),
     RadPropertyKey(TABLE_NAME, FieldNames.TransportCompanyId),
     Required(ErrorMessage:="Transport Company is required"),
     UIHint("DDLTransportCompanys"),
     RadListFilter(True, 0)>
    Public Property [TransportCompanyId]() As Integer
        Get
            ' CInt of the row value. A new row whose company was never set returns the column
            ' default of -1.
            Return CInt(mDataRow(FieldNames.TransportCompanyId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.TransportCompanyId) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily builds a TransportCompany that shares this object's sysArgs and transaction, then
    ''' keeps it in step with TransportCompanyId. When the ids differ, it calls AddNew for -1 and
    ''' otherwise opens the company by id. A failed open clears the cache before throwing
    ''' ApplicationException, so the next read tries again.
    ''' </summary>
    Public ReadOnly Property TransportCompany() As TransportCompany
        Get
            If _transportCompany Is Nothing Then
                _transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
                _transportCompany.AddNew()
            End If
            With _transportCompany
                If CInt(.ID) <> TransportCompanyId Then
                    If TransportCompanyId = -1 Then
                        .AddNew()
                    Else
                        Dim mthdResult As IMethodResult = .OpenRecord(TransportCompanyId)
                        If mthdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _transportCompany = Nothing
                            ' The With target was captured before _transportCompany was set to
                            ' Nothing, so .ClassNameAsWords still reads from the company that
                            ' failed to open.
                            Throw New ApplicationException( _
                            "Unable to open " & .ClassNameAsWords & " record. " & _
                            mthdResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _transportCompany
        End Get
    End Property
    <DisplayName("Deleted Date"),
     RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue, the value of an unset Date, is stored as EmptyDateValue, so "not
            ' deleted" has a single representation in the row.
            If value = Date.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If               'first because base class checks uses this property
            ' Any date other than EmptyDateValue marks the record as deleted.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
    <DisplayName("Created Date Time"),
     RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull reads as Nothing, which for a Date is Date.MinValue. The INSERT never sends
            ' this column, so the time set in AddNew exists only in memory until the row is loaded
            ' again.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"),
     RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
     UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a row that has never been saved. SaveRecord fills this from the
            ' @ConcurTimeStamp output parameter after every successful insert or update.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Prepares the object for an insert. Setting mbIsNew and OldId to 0 makes SaveRecord build an
    ''' INSERT. The new row then gets a local creation time and EmptyDateValue as its DeletedDate.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now()
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps the current field values but zeroes the id and OldId and marks the object as new, so
    ''' the next SaveRecord inserts a copy. ConcurTimeStamp stays in the row, and the insert treats
    ''' it as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull means no record. Otherwise the id is set on a cleared filter and checked by DriverId
    ''' alone. CInt throws for a value that cannot be converted.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filtrArgs As New FilterArguments
            With filtrArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(filtrArgs)
        End If
    End Function
    ''' <summary>
    ''' Takes a blank row from a separate Driver's mDataTable as the template. It then passes that
    ''' row, the target row and the seven field names to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dr As DataRow = New Driver(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, dr, Driver.FieldNames.ToArray)
    End Sub


    ''' <summary>
    ''' Looks up the id for a code through the base generic helper, typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return Driver.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A value of 0 returns MandatoryFieldNotPresent without running a query. For any other value
    ''' the filter is cleared before DriverId is set, so the id is the only condition added here.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MandatoryFieldNotPresent, _
                "Unable to open record where Id has not been specified.")
        Else
            Dim filtrArgs As New FilterArguments
            With filtrArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filtrArgs)
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens the driver with this exact name in this company, which is the same pair the uniqueness
    ''' check protects. Filter parameters are cleared before the two conditions are set.
    ''' </summary>
    Public Function OpenRecordByDriverNameTransportCompanyId(ByVal driverName As String, ByVal transportCompanyId As Integer) As IMethodResult
        Dim filtrArgs As New FilterArguments
        With filtrArgs
            .ClearFilterParameters()
            .DriverName("=") = driverName
            .TransportCompanyId("=") = transportCompanyId
        End With
        Return OpenRecordByFilterArguments(filtrArgs)
    End Function

    ''' <summary>
    ''' Uses the same name-and-company filter as OpenRecordByDriverNameTransportCompanyId, but only
    ''' reports whether a matching row exists.
    ''' </summary>
    Public Function RecordExistsForDriverNameTransportCompanyId(ByVal driverName As String, ByVal transportCompanyId As Integer) As Boolean

        Dim filtrArgs As New FilterArguments
        With filtrArgs
            .ClearFilterParameters()
            .DriverName("=") = driverName
            .TransportCompanyId("=") = transportCompanyId
        End With

        Return RecordExists(filtrArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Remote client types hand the whole save to DalvaVanProvider. None of the local
    ''' validation, concurrency test or audit below runs in this process for them.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ' Starts from a default MethodResult. The local path sets Successful only after every step
        ' of the save has run.
        Dim mthdResult As IMethodResult = New MethodResult
        Dim vResult As List(Of IValidateRecordResult)
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is chosen before saving because a successful save resets mbIsNew to False at
        ' the end. Audit and broadcast use the value captured here.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.rNew
        Else
            action = IObjectEvents.zalbeRexAction.rUpdate
        End If
        'Dispatch call if required database connection
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RFWebService, ISystemArguments.ClientTypeIndex.RFWindowsForm
                'DISPATCH DIRECT TO DATABASE
                Dim mr As New MethodResult
                ' The provider's Boolean alone decides between Successful and ResultNotSet. On
                ' success, the broadcast uses ID as it stands after the provider call.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ResultNotSet
                End If
                Return mr
            Case Else
                'Connection to Db is local, continue save
                ReOpenRequired = False
                ' ReOpenRequired was cleared just before this and is set again only when the
                ' update matches no row. Both validations add to the same list, so field errors
                ' and database errors come back together. A record with no changes returns
                ' Successful without touching the database.
                vResult = ValidateRecord()
                ValidateRecordUsingDatabase(vResult)
                If vResult.Count > 0 Then
                    Return New MethodResult(vResult)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                Try
                    ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and adds
                    ' parameters whose timestamp direction depends on the same flag.
                    Dim dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' For an update, the WHERE clause also requires the stored ConcurTimeStamp to
                    ' equal the one held here. A zero count therefore means the row was changed or
                    ' removed after it was read, and ReOpenRequired tells the caller to reload it.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' The INSERT batch assigns SCOPE_IDENTITY() to @ReturnId, which gives the
                        ' new DriverId.
                        mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                    End If
                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new timestamp is
                    ' always copied back. The next update has to present this value, or it gets a
                    ' concurrency error.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                    End If

                    ' The steps run in this order: audit, AcceptChanges, broadcast, then OldId and
                    ' mbIsNew are updated. That order makes every later save an UPDATE keyed on
                    ' the id just written.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    ' OldId becomes the @WhereId of the next UPDATE.
                    OldId = ID
                    mbIsNew = False
                    mthdResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception in the Try, including one from audit, becomes an error result.
                    ' Database work that already ran is not undone by this method.
                    mthdResult = New MethodResult("Error Saving Driver", ex)
                End Try
                Return mthdResult
        End Select
    End Function

    ''' <summary>
    ''' Treats checkedValues as ids that should exist and unCheckedValues as ids that should not. On
    ''' the local path, each checked id with no matching row gets AddNew and then SaveRecord(False).
    ''' Each unchecked id that has a row is deleted with EnforceDelete set. The first failure is
    ''' returned at once, and items handled before it stay done.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, _
         ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Dim mResultCode As IMethodResult = Nothing
        Dim filtrArgs As Driver.FilterArguments
        Dim childId As Integer

        'Dispatch call if required database connection
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RFWebService, ISystemArguments.ClientTypeIndex.RFWindowsForm
                'DISPATCH DIRECT TO DATABASE
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ResultNotSet
                End If
                mResultCode = mr
            Case Else
                'Connection to Db is local, continue save
                childId = CInt(parentId)

                filtrArgs = New FilterArguments
                With filtrArgs
                    ' A zero-length array skips its loop. A Nothing array throws when its Length
                    ' is read.
                    For intIndex As Integer = 0 To checkedValues.Length - 1
                        childId = CInt(checkedValues(intIndex))
                        .ClearFilterParameters()
                        .Id("=") = childId

                        If Not RecordExists(filtrArgs) Then
                            AddNew()
                            Dim mthdResult As IMethodResult = SaveRecord(False)
                            If mthdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mthdResult
                            End If
                        End If
                    Next

                    For intIndex As Integer = 0 To unCheckedValues.Length - 1
                        childId = CInt(unCheckedValues(intIndex))
                        .ClearFilterParameters()
                        .Id("=") = childId

                        If RecordExists(filtrArgs) Then
                            ' EnforceDelete is never reset here, so it stays True on this instance
                            ' after the loop and applies to later deletes made through this
                            ' object.
                            EnforceDelete = True
                            ' Deletes with broadcasting off and warnings ignored.
                            Dim mthdResult As IMethodResult = DeleteRecordsByFilterArguments(filtrArgs, False, True)
                            If mthdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mthdResult
                            End If
                        End If
                    Next
                End With

                mResultCode = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
        Return mResultCode
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The SQL text follows mbIsNew, while bIsInsert sets the direction of the timestamp parameter.
    ''' SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim sqlCmd As System.Data.Common.DbCommand
        If mbIsNew Then
            sqlCmd = CreateInsertDbCommand(myDb)
        Else
            sqlCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, sqlCmd, bIsInsert)
        Return sqlCmd
    End Function
    ''' <summary>
    ''' Sends code, name, company and deleted date, and leaves Id, CreatedDateTime and
    ''' ConcurTimeStamp to the database. The SELECT at the end of the same batch reads the new id
    ''' and its timestamp into the output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As StringBuilder = New StringBuilder
        sSQL.Append("INSERT INTO [dbo].[Driver](")
        sSQL.Append(FieldNames.DriverCode)
        sSQL.Append(", " & FieldNames.DriverName)
        sSQL.Append(", " & FieldNames.TransportCompanyId)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @" & FieldNames.DriverCode)
        sSQL.Append(", @" & FieldNames.DriverName)
        sSQL.Append(", @" & FieldNames.TransportCompanyId)
        sSQL.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() returns the identity created in this batch's own scope, so identity
        ' values produced by triggers in other tables do not affect it.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Driver] WHERE DriverId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function
    ''' <summary>
    ''' The SET text comes from the base SaveRecordUpdateSQLGet. The row is matched on OldId, not
    ''' the current ID, and on the held timestamp. The SELECT at the end returns the new timestamp
    ''' and sets ReturnId to the same WhereId.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As StringBuilder = New StringBuilder

        sSQL.Append("UPDATE [dbo].[Driver] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE DriverId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Driver] WHERE DriverId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' Uses OldId. A Clone sets OldId to 0, but it also marks the object as new, so this UPDATE
        ' command is not built after a Clone.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' The parameter names match the @ placeholders in both the INSERT and the UPDATE text. The
    ''' timestamp parameter is added directly to a SqlCommand, so the CType cast throws unless the
    ''' Database object produced a SqlCommand. ReturnId is always an output parameter.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "DriverCode", DbType.String, DriverCode)
        myDb.AddInParameter(myDbCommand, FieldNames.DriverName, DbType.String, DriverName)
        myDb.AddInParameter(myDbCommand, "TransportCompanyId", DbType.Int32, TransportCompanyId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' On insert the parameter is output only, because no timestamp exists yet. On update it is
        ' InputOutput, so the old value is matched in the WHERE clause and the new value is read
        ' back.
        Dim sqlParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            sqlParam.Direction = ParameterDirection.Output
        Else
            sqlParam.Direction = ParameterDirection.InputOutput
            sqlParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks in memory only: an empty code or name, or a company id of 0. Each failing field adds
    ''' its own entry, so up to three errors can come back together.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As System.Collections.Generic.List(Of IValidateRecordResult) = New System.Collections.Generic.List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.DriverCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.DriverCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.DriverName) Then
            errors.Add(New ValidateRecordResult(FieldNames.DriverName, "Name must be specified."))
        End If
        If Me.TransportCompanyId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.TransportCompanyId, "Transport Company must be specified."))
        End If
        Return errors
    End Function
    ''' <summary>
    ''' Counts other rows with the same name and company, excluding this id. A new record has id 0,
    ''' so every match counts. The count is skipped only when SkipDbUniquesness and IsNew are both
    ''' True, so updates are always checked. The filter is not cleared, so the constructor's default
    ''' DeletedDate parameter stays in the query.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As Generic.List(Of IValidateRecordResult))

        If Not (Me.SkipDbUniquesness And IsNew) Then
            'Check for uniqueness in database table
            Dim filtrArgs As New FilterArguments
            With filtrArgs
                .DriverName("=") = Me.DriverName
                .TransportCompanyId("=") = Me.TransportCompanyId
                .Id("<>") = CInt(ID)
                Dim count As Integer
                ' Builds SELECT COUNT(DriverId) AS Tally with the filter's where clause, and
                ' passes 0 as the default to ExecuteScalar.
                Using dbCmd = Data.CreateCommand(mDb, mDbTransaction, filtrArgs, "SELECT COUNT(" & FieldNames.Id & ")" & " AS " & "Tally" & " FROM [dbo].[Driver] ")
                    count = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCmd, 0)
                End Using
                If count > 0 Then
                    errors.Add(New ValidateRecordResult(FieldNames.Id, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With
        End If
        ' Runs on every local save, new records included.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' The constant is non-empty, so this always calls the base check, using a cleared filter on
    ''' OldId and the held timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If (FieldNames.ConcurTimeStamp).Length = 0 Then
            Return True     'no time stamp to check
        Else
            Dim filtrArgs As New FilterArguments
            With filtrArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filtrArgs)
        End If
    End Function
    ''' <summary>
    ''' Equals(0) compares with a boxed Integer, so only an Integer zero is rejected here. A Long or
    ''' String zero gets past this check, and Nothing throws.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MandatoryFieldNotPresent, _
               "Unable to delete " & ClassNameAsWords & " & record where DriverId has not been specified.")
        End If

        Dim mthdResult As IMethodResult
        ' Remote clients pass EnforceDelete and ignoreWarnings to the provider, which decides the
        ' outcome.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RFWebService, ISystemArguments.ClientTypeIndex.RFWindowsForm
                'DISPATCH DIRECT TO DATABASE
                mthdResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mthdResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
                    End If
                    mthdResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mthdResult.Result = IMethodResult.MethodResultStatus.ResultNotSet
                End If
                Return mthdResult
            Case Else
                'Connection to Db is local, continue Delete()
                Try
                    'read the record in
                    'Then delete unless trying to delete a dated deleted record
                    '   => may cause the audit table to get more than one delete record
                    '      - which we don't want           
                    mthdResult = OpenRecord(value)
                    ' The comparison uses the server date, not the local clock. A failed open does
                    ' not pass this test, and the next check returns its result.
                    If mthdResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If mthdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mthdResult
                    End If
                    ' Called with ignoreWarnings True, so only an error message can stop the
                    ' delete at this point.
                    mthdResult = DeleteRecordOK(value, True)
                    If mthdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mthdResult
                    End If
                    ' DeleteChildren runs before the row's own delete statement, so a child
                    ' failure leaves the row untouched.
                    mthdResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mthdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mthdResult
                    End If

                    Dim filtrArgs As New FilterArguments
                    With filtrArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The base CreateDeleteDbCommand builds the statement from the id filter. The
                    ' affected-row count is not checked.
                    Using dbCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filtrArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    End Using
                    ' RecordIsDeleted is set before DeleteRecordAudit and the broadcast.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch sqEx As SqlClient.SqlException
                    ' Only this exact Number gets the message built by
                    ' CreateForeignKeyConstraintErrorMessage. Every other SQL error gets the
                    ' generic delete message.
                    If sqEx.Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(sqEx.Message), sqEx)
                    Else
                        Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & sqEx.Message, sqEx)
                    End If
                Catch ex As Exception
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function
    ''' <summary>
    ''' Remote clients get the provider's verdict and messages. The local path runs no query; it
    ''' inspects only the result built above. It checks the error message first, then
    ''' ignoreWarnings, then the warning message, and otherwise ends with Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mthdResult As New MethodResult(IMethodResult.MethodResultStatus.MandatoryFieldNotPresent)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RFWebService, ISystemArguments.ClientTypeIndex.RFWindowsForm
                'DISPATCH DIRECT TO DATABASE
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mthdResult.ErrorMessage, mthdResult.WarningMessage, ignoreWarnings) Then
                    mthdResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mthdResult.Result = IMethodResult.MethodResultStatus.MandatoryFieldNotPresent
                End If
                Return mthdResult
            Case Else
                'Connection to Db is local
                Dim itemTypeName As String = ClassNameAsWords

                If Len(mthdResult.ErrorMessage) > 0 Then
                    Return mthdResult
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                If Len(mthdResult.WarningMessage) > 0 Then
                    Return mthdResult
                End If

                mthdResult.Result = IMethodResult.MethodResultStatus.Successful
                Return mthdResult
        End Select
    End Function
    ''' <summary>
    ''' Passes a new Driver built from mSysArgs alone to the base overload.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New Driver(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new, uncleared FilterArguments, with broadcasting and warning-skipping both turned
    ''' off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim filtrArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filtrArgs, False, False)

    End Function

    ''' <summary>
    ''' No child deletes are performed, so this returns Successful.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Driver", ex)
        End Try
    End Function
    ''' <summary>
    ''' Clears the filter parameters only for an enforced delete. Otherwise the constructor's
    ''' default DeletedDate parameter is kept.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As Driver.FilterArguments
        Dim filtrArgs As New Driver.FilterArguments

        If EnforceDelete = True Then 'that is a real delete 
            filtrArgs.ClearFilterParameters()
        End If
        Return filtrArgs
    End Function

    ''' <summary>
    ''' Deletes every driver of one company through the base filter delete. EnforceDelete decides
    ''' which starting filter GetDeleteFilterArguments returns.
    ''' </summary>
    Public Function DeleteRecordsByTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filtrArgs As FilterArguments = GetDeleteFilterArguments()
        filtrArgs.TransportCompanyId("=") = value
        Return DeleteRecordsByFilterArguments(filtrArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate Driver opened by id, so this instance's own row is not changed. A
    ''' failure to open or to save throws InvalidOperationException. FieldNames.DeletedDate is
    ''' non-empty, so the outer test always passes.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If (FieldNames.DeletedDate).Length <> 0 Then
            Dim previousDeletedDate As Date
            Dim obj As New Driver(mSysArgs, mDbTransaction)
            Dim mthdResult As IMethodResult = obj.OpenRecord(value)
            If mthdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New InvalidOperationException(mthdResult.ErrorMessage)
            Else
                ' Takes one minute off the old deletion time. Example: a record deleted at 10:30
                ' gives 10:29, which is passed to ReActivateChildRecords.
                previousDeletedDate = obj.DeletedDate.AddMinutes(-1)
                obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue   'mark record as ReActivated
                'Save for audit logging
                mthdResult = obj.SaveRecord()
                If mthdResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New InvalidOperationException(mthdResult.ErrorMessage)
                End If
            End If
            'Also ReActivated child records deleted at same time as parent
            '   therefore we look to match on parent
            ReActivateChildRecords(value, previousDeletedDate)
        End If
    End Sub
    ''' <summary>
    ''' Empty, so Driver reactivates no child records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#Region "List as IQueryable"
    ''' <summary>
    ''' Passes a new FilterArguments, so only the constructor's default DeletedDate parameter
    ''' applies.
    ''' </summary>
    Public Function Drivers() As IQueryable(Of Driver)
        Return Drivers(New FilterArguments())
    End Function
    ''' <summary>
    ''' This runs against mDb for every client type; there is no dispatch to DalvaVanProvider.
    ''' Each row becomes its own Driver sharing this transaction. The query has no ORDER BY.
    ''' </summary>
    Private Function Drivers(ByVal filterArgs As IFilterArguments) As IQueryable(Of Driver)
        Dim items As New List(Of Driver)
        Dim dat As DataTable
        Dim obj As Driver
        Dim SQL As String = FieldNames.OpenRecordSelect
        Dim groupBySQL As String = String.Empty
        Using dbCmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, groupBySQL)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each dr As DataRow In dat.Rows
            obj = New Driver(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            items.Add(obj)
        Next dr

        ' The array is wrapped as an in-memory IQueryable, so further LINQ operators run over the
        ' loaded objects and not in SQL.
        Return items.ToArray.AsQueryable
    End Function
#End Region

#Region "List as DataTable"
    Public Overrides Function ListAsDataTable() As DataTable
        'uses default filter arguments i.e no specified conditions
        Return ListAsDataTable(New FilterArguments())
    End Function
    ''' <summary>
    ''' Remote clients receive the provider's table. Locally, OptionalStringArgument must be empty.
    ''' VB treats Nothing as equal to "" in Select Case, so an unset argument also takes the first
    ''' case; any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim listSQL As String
        Dim listSQLOrderBy As String
        Dim listSQLGroupBy As String
        Dim listSQLWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RFWebService, ISystemArguments.ClientTypeIndex.RFWindowsForm
                'DISPATCH DIRECT TO DATABASE
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                'Connect to Db is local, carry on Listas
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSQL = LIST_SQL
                        listSQLOrderBy = LIST_SQL_ORDER_BY
                        listSQLGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The where text built from the filter goes to CreateCommand together with the
                ' base SQL, the order-by and an empty group-by. Returning inside Using still
                ' disposes the command.
                listSQLWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, listSQLWhere, listSQLOrderBy, listSQLGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using
        End Select
    End Function
#End Region

#Region "List for Combo Control"

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        'uses default filter arguments i.e no specified conditions
        Return FetchListForComboControl(New FilterArguments())
    End Function
    ''' <summary>
    ''' Has no client-type branch; it passes the query parts to the base overload. The LEFT OUTER
    ''' JOIN keeps drivers whose company row is missing, with a null company column. Rows are
    ''' ordered by name, then by company description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim listSQL As String
        Dim listSQLOrderBy As String
        Dim listSQLGroupBy As String
        Dim listSQLWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSQLGroupBy = ""
                listSQLOrderBy = ""
                listSQL = "SELECT  " & _
                    "[dbo].[Driver].DriverId As [ID], " & _
                    "[dbo].[Driver].DriverName AS [Name], " & _
                    "[dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company] " & _
                  "FROM [dbo].[Driver] " & _
                  " LEFT OUTER JOIN [dbo].[TransportCompany] ON [dbo].[Driver].TransportCompanyId = [dbo].[TransportCompany].TransportCompanyId"

                listSQLOrderBy = " ORDER BY [dbo].[Driver].DriverName ASC, " & _
                "dbo.TransportCompany.TransportCompanyDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        listSQLWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return (FetchListForComboControl(filterArgs, listSQL, listSQLWhere, listSQLOrderBy, listSQLGroupBy))
    End Function

    ''' <summary>
    ''' Checks the name-and-company pair, the same pair used by the database uniqueness test,
    ''' against the other rows of an in-memory table. GetMappedFieldNames translates the column
    ''' names first.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable _
    , ByVal row As DataRow) As Boolean

        Dim fldNames() As String = {FieldNames.DriverName, FieldNames.TransportCompanyId}
        fldNames = GetMappedFieldNames(fldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fldNames)

    End Function
#End Region

#Region "List with properties"
    ''' <summary>
    ''' Passes an empty order-by, so rows come back in whatever order the query produces.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments. The INNER JOIN drops drivers whose
    ''' company row is missing, unlike the combo lists. The result comes from the base FetchList and
    ''' is typed as Object.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim listSQL As String
        Dim listGroupBySQL As String
        Dim listWhereSQL As String
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSQL = "SELECT " & _
                   "[dbo].[Driver].DriverId AS [ID], " & _
                   "[dbo].[Driver].DriverCode AS [Code], " & _
                   "[dbo].[Driver].DriverName AS [Name], " & _
                   "dbo.TransportCompany.TransportCompanyId, " & _
                   "dbo.TransportCompany.TransportCompanyDescription AS [" & "Transport Company" & "], " & _
                   "[dbo].[Driver].DeletedDate AS [Deleted Date], " & _
                   "[dbo].[Driver].ConcurTimeStamp AS [Concur Time Stamp] " & _
                "FROM [dbo].[Driver] " & _
                " INNER JOIN dbo.TransportCompany ON [dbo].[Driver].[TransportCompanyId] = " & _
            "dbo.TransportCompany.[TransportCompanyId]"

                listGroupBySQL = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        listWhereSQL = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, listSQL, listWhereSQL, orderBySql, listGroupBySQL)
    End Function
#End Region

    ''' <summary>
    ''' Remote clients have every fetchName passed to the provider. Locally no names are defined, so
    ''' every call throws NotImplementedException naming this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RFWebService, ISystemArguments.ClientTypeIndex.RFWindowsForm
                'DISPATCH DIRECT TO DATABASE
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                'Connection to Db is local, return error
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally the only branch is Case Else, so every methodName sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RFWebService, _
            ISystemArguments.ClientTypeIndex.RFWindowsForm
                'DISPATCH DIRECT TO DATABASE
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                'Connection to Db is local, return error
                'only the return argument is relevant, this one free method is handled in concrete class
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' The DataSet overload follows the same pattern: remote calls pass through, and locally every
    ''' fetchName is rejected.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RFWebService, _
            ISystemArguments.ClientTypeIndex.RFWindowsForm
                'DISPATCH DIRECT TO DATABASE
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                'Connection to Db is local, return error
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
#Region "List as List(Of Object)"
    ''' <summary>
    ''' Passes Nothing as the filter, unlike Drivers(), which passes a new FilterArguments carrying
    ''' its default parameter.
    ''' </summary>
    Public Function ListAsDrivers() As List(Of Driver)
        Return ListAsDrivers(Nothing)
    End Function
    ''' <summary>
    ''' Loads the same way as Drivers(filter) and returns the List itself. It creates one Driver per
    ''' row, each on this object's transaction, and has no client-type dispatch.
    ''' </summary>
    Private Function ListAsDrivers(ByVal filterArgs As IFilterArguments) As List(Of Driver)
        Dim items As New List(Of Driver)
        Dim dat As DataTable
        Dim obj As Driver
        Dim SQL As String = FieldNames.OpenRecordSelect
        Dim groupBySQL As String = String.Empty
        Using dbCmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, groupBySQL)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each dr As DataRow In dat.Rows
            obj = New Driver(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            items.Add(obj)
        Next dr

        Return items
    End Function
    ''' <summary>
    ''' The base FetchListWithProperties result is cast to DataTable, so the cast throws if it
    ''' returns anything else. Each row fills a new Driver on this transaction.
    ''' </summary>
    Public Function ListAsDriversWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of Driver)
        Dim items As New List(Of Driver)
        Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim obj As Driver
        For Each dr As DataRow In dat.Rows
            obj = New Driver(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            items.Add(obj)
        Next dr
        Return items
    End Function
#End Region
#Region "List By transportCompanyId and deletedDate>="
    ''' <summary>
    ''' Returns drivers of one company deleted on or after deletedDate, as an IQueryable. The same
    ''' two conditions feed the three methods that follow, which differ only in the shape of their
    ''' result.
    ''' </summary>
    Public Function DriversByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Driver)
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = deletedDate
        filrArgs.TransportCompanyId("=") = value
        Return Drivers(filrArgs)
    End Function
    ''' <summary>
    ''' Goes through ListAsDataTable, so remote clients get the provider's table.
    ''' </summary>
    Public Function ListAsDataTableByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = deletedDate
        filrArgs.TransportCompanyId("=") = value
        Return ListAsDataTable(filrArgs)
    End Function
    Public Function ListAsDriversByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Driver)
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = deletedDate
        filrArgs.TransportCompanyId("=") = value
        Return ListAsDrivers(filrArgs)
    End Function
    ''' <summary>
    ''' Goes through FetchListForComboControl, so the company description column and the name
    ''' ordering apply.
    ''' </summary>
    Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = deletedDate
        filrArgs.TransportCompanyId("=") = value
        Return FetchListForComboControl(filrArgs)
    End Function
#End Region
#Region "List By deletedDate>="
    ''' <summary>
    ''' Filters on DeletedDate alone with "&gt;=", and comes in the same four result shapes as the
    ''' company group above.
    ''' </summary>
    Public Function DriversByDeletedDate(ByVal value As Date) As IQueryable(Of Driver)
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = value
        Return Drivers(filrArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filrArgs)
    End Function
    Public Function ListAsDriversByDeletedDate(ByVal value As Date) As List(Of Driver)
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = value
        Return ListAsDrivers(filrArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filrArgs)
    End Function
#End Region

    ''' <summary>
    ''' Counts with the same two conditions through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = deletedDate
        filrArgs.TransportCompanyId("=") = value
        Return MyBase.RecordCount(filrArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filrArgs As New FilterArguments
        filrArgs.DeletedDate(">=") = value
        Return MyBase.RecordCount(filrArgs)
    End Function


#Region " New()"
    ''' <summary>
    ''' The four constructors forward to the matching base constructor without adding anything.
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
    ''' After the base setup, sets the name used in messages and turns on deleted-date handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' Base-class record loads use the same SELECT as Drivers and ListAsDrivers.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
    ''' <summary>
    ''' The getter converts the row to a dictionary. The setter copies a dictionary into the row,
    ''' calling NewData if no row exists yet, and then rebuilds the save state. Example: an incoming
    ''' DriverId of 42 sets OldId to 42 and mbIsNew to False, so the next save updates row 42; a
    ''' DriverId of 0 makes the next save an insert.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)

            ' Follows the same rule as the DeletedDate setter.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' The column order matches FieldNames.ToArray and OpenRecordSelect. Defaults: Id 0, empty code
    ''' and name, company -1 and DeletedDate EmptyDateValue. CreatedDateTime gets no default, and
    ''' ConcurTimeStamp is set to Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            'IMPORTANT: COLUMN.PROPERTIES SET TO NOTHING ARE LEFT WITH THE DEFAULTS
            Dim dtCol As New DataColumn(FieldNames.Id, GetType(Integer))
            dtCol.DefaultValue = 0
            .Columns.Add(dtCol)
            dtCol = New DataColumn(FieldNames.DriverCode, GetType(String))
            dtCol.DefaultValue = ""
            .Columns.Add(dtCol)
            dtCol = New DataColumn(FieldNames.DriverName, GetType(String))
            dtCol.DefaultValue = ""
            .Columns.Add(dtCol)
            dtCol = New DataColumn(FieldNames.TransportCompanyId, GetType(Integer))
            ' The TransportCompany property treats -1 as a signal to call AddNew instead of
            ' looking up a company.
            dtCol.DefaultValue = -1
            .Columns.Add(dtCol)
            dtCol = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            dtCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dtCol)
            dtCol = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(dtCol)
            dtCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dtCol.DefaultValue = Nothing
            .Columns.Add(dtCol)
        End With
    End Sub

    ''' <summary>
    ''' Uses the same query and ordering as FetchListForComboControl, with a negative-id exception
    ''' added to the where clause. An unsupported OptionalStringArgument throws SystemException
    ''' here, not NotImplementedException.
    ''' </summary>
    Function FetchListForComboControlInclNa(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim listSQL As String = String.Empty
        Dim listSQLOrderBy As String = String.Empty
        Dim listSQLGroupBy As String = String.Empty
        Dim listSQLWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                listSQL = "SELECT  " & _
                  "[dbo].[Driver].DriverId As [ID], " & _
                  "[dbo].[Driver].DriverName AS [Name], " & _
                  "[dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company] " & _
                                                   "FROM [dbo].[Driver] " & _
                      " LEFT OUTER JOIN [dbo].[TransportCompany] ON [dbo].[Driver].TransportCompanyId = [dbo].[TransportCompany].TransportCompanyId"

                listSQLOrderBy = " ORDER BY [dbo].[Driver].DriverName ASC, " & _
                "dbo.TransportCompany.TransportCompanyDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        listSQLWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' The clause is extended only when the filter produced one. Example: "A AND B" becomes "A
        ' AND B OR DriverId < 0". Because AND binds tighter than OR, a row with DriverId -1
        ' matches whatever A and B are.
        If listSQLWhere.Length > 0 Then listSQLWhere &= (" OR " & FieldNames.Id & " < 0")
        Return (FetchListForComboControl(filterArgs, listSQL, listSQLWhere, listSQLOrderBy, listSQLGroupBy))
    End Function

End Class
