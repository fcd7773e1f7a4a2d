' Keeps queued outgoing e-mails in [Core].[EmailBacklog] through a business object whose single
' DataRow holds one record at a time. Records come in through CreateRecord, CreateFromMailMessage,
' RecordData or the property setters. SaveRecord checks them with ValidateRecord and a timestamp
' lookup, then writes them with SQL from CreateInsertDbCommand or CreateUpdateDbCommand and values
' from SaveRecordDbCommandCreateAddParameters. The nested FilterArguments collects the column
' conditions that the open, list, exists and delete methods pass to the Data helpers. For the
' Ambit and AURA client types most operations go to the system arguments' DalvaVanProvider
' instead, and EmailBacklogAttachment rows both block deletion and are reactivated with their
' parent.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Dapper
Imports Dapper.Contrib.Extensions

Imports Torvovia.Interfaces


<DataContract()> _
Partial Public Class EmailBacklog
    Inherits Torvovia.Core.BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, so it is the "Email Backlog" that opens
    ''' DeleteRecordOK's error text and the delete failure messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Email Backlog"
    Public Const TABLE_NAME As String = "[Core].[EmailBacklog]"
    ''' <summary>
    ''' DateEmailed is used at once as the display and combo column, the FindMember checked for
    ''' uniqueness on save, the filter column name and the SQL parameter name, so changing this
    ''' constant moves all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DateEmailed"
    ''' <summary>
    ''' The aliases carry spaces so a grid can use them as captions. DeletedDate, CreatedDateTime
    ''' and ConcurTimeStamp are left out, and ListAsDataTable appends its where clause and
    ''' LIST_SQL_ORDER_BY to this text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EmailBacklogId, DateEmailed AS [Date Emailed], FromAddress AS [From Address], ToAddress AS [To Address], Subject AS [Subject], Body AS [Body], EmailBacklogStatus AS [Email Backlog Status], CcAddress AS [Cc Address], BccAddress AS [Bcc Address], BodyIsHtml AS [Body Is Html], SendResult AS [Send Result] FROM [Core].[EmailBacklog]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DateEmailed"
#End Region

    ''' <summary>
    ''' The stored EmailBacklogStatus (labelled by the list query).
    ''' </summary>
    Public Enum Status
        ''' <summary>
        ''' These values are stored in the EmailBacklogStatus column. The CASE in FetchList turns 1,
        ''' 2 and 3 into Pending, Sent and Failed, so a new member needs a matching WHEN there or
        ''' its rows show a NULL status. ValidateRecord rejects 0, which is the column default.
        ''' </summary>
        Pending = 1
        Sent = 2
        Failed = 3
    End Enum

    ''' <summary>
    ''' The kind of e-mail a backlog record carries.
    ''' </summary>
    Public Enum Type
        Dispatch = 1 ' value not given by any caller
    End Enum

    ''' <summary>
    ''' Queues a report e-mail as a Pending backlog record. The table keeps no report type, record id
    ''' or title, so only the addresses, subject and body are stored.
    ''' </summary>
    Public Shared Function CreateRecord(ByVal sysArgs As ISystemArguments, ByVal reportTypeId As Integer, ByVal recordId As Integer, ByVal title As String, ByVal subject As String, ByVal body As String, ByVal toAddress As String, ByVal fromAddress As String, ByVal emailType As Type) As IMethodResult
        ' AddNew gives a blank row from the table defaults, so DateEmailed stays at EmptyDateValue
        ' and the Cc, Bcc and SendResult columns stay empty. Setting Pending gets the record past
        ' ValidateRecord's status check. Any failure, such as an empty body, comes back in the
        ' SaveRecord result instead of as an exception.
        Dim backlog As New EmailBacklog(sysArgs)
        backlog.AddNew()
        backlog.ToAddress = toAddress
        backlog.FromAddress = fromAddress
        backlog.Subject = subject
        backlog.Body = body
        backlog.EmailBacklogStatus = Status.Pending
        Return backlog.SaveRecord()
    End Function

#Region "FilterArguments Class"
    ''' <summary>
    ''' Implementation Class of <see cref="BaseFilterArguments">BaseFilterArguments</see>
    ''' used to filter List methods.
    ''' </summary>
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each new instance starts with the default deleted-date condition on this table's
        ''' DeletedDate column, so every helper below that builds one with New carries it.
        ''' OpenRecord, RecordExists and IsTimeStampCurrent call ClearFilterParameters before they
        ''' set the key.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

        ''' <summary>
        ''' Each property reads and writes the same table and column through GetFilterValue and
        ''' SetFilter, and the optional operator goes into the condition. For example,
        ''' .DeletedDate("&gt;=") = d adds DeletedDate &gt;= d. When nothing is set the getters
        ''' return the fallback given here (0, "", Nothing or False).
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EmailBacklogId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "EmailBacklogId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [DateEmailed](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This hands the column a from and to date through SetDateRange instead of a single
        ''' comparison with one operator.
        ''' </summary>
        Public Sub DateEmailedRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, DISPLAY_FIELDNAME, fromDate, toDate)
        End Sub

        Public Property [FromAddress](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FromAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FromAddress", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [ToAddress](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ToAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ToAddress", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [Subject](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Subject", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Subject", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [Body](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Body", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Body", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [EmailBacklogStatus](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EmailBacklogStatus", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "EmailBacklogStatus", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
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

        ''' <summary>
        ''' IsTimeStampCurrent pairs this with Id to ask whether the stored row still carries the
        ''' timestamp this instance read.
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property [CcAddress](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CcAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CcAddress", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [BccAddress](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BccAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BccAddress", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [BodyIsHtml](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "BodyIsHtml", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "BodyIsHtml", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property [SendResult](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SendResult", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SendResult", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [ReportTypeId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ReportTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ReportTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [ReportIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "ReportIds", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ReportId", DbType.Int32, value, arithOperator, "ReportIds", "ReportIds")
            End Set
        End Property
    End Class

#End Region

    ''' <summary>
    ''' Return the correct Field Name in regards to available Propertys on the Property
    ''' </summary>
    ''' <param name="m">Property Member</param>
    ''' <returns>Schema.Property as a string</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps a reflected member to its column for filter expressions. "ID" becomes
        ' EmailBacklogId, and each other listed name maps to itself, so a MemberInfo named Subject
        ' yields "Subject". Any other member, such as EmailBacklogAttachments, throws
        ' NotSupportedException with its name.
        Dim sField As String

        Select Case m.Name
            Case "ID"
                sField = "EmailBacklogId"
            ' DISPLAY_FIELDNAME holds "DateEmailed", so this case matches the DateEmailed
            ' property.
            Case DISPLAY_FIELDNAME
                sField = DISPLAY_FIELDNAME
            Case "FromAddress"
                sField = "FromAddress"
            Case "ToAddress"
                sField = "ToAddress"
            Case "Subject"
                sField = "Subject"
            Case "Body"
                sField = "Body"
            Case "EmailBacklogStatus"
                sField = "EmailBacklogStatus"
            Case "DeletedDate"
                sField = "DeletedDate"
            Case "CreatedDateTime"
                sField = "CreatedDateTime"
            Case "ConcurTimeStamp"
                sField = "ConcurTimeStamp"
            Case "CcAddress"
                sField = "CcAddress"
            Case "BccAddress"
                sField = "BccAddress"
            Case "BodyIsHtml"
                sField = "BodyIsHtml"
            Case "SendResult"
                sField = "SendResult"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return sField
    End Function

#Region "Base Overrides"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Gives base-class code this type's FilterArguments, with its column-aware properties and
        ' its default deleted-date condition.
        Return New FilterArguments
    End Function

    ''' <summary>True if CSLA maintenance and Generic UI enancements enabled on this Business Class</summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        ' This returns UniqueDescription, so a record shows as its DateEmailed short date. A
        ' record fresh from AddNew therefore shows EmptyDateValue's date.
        Return Me.UniqueDescription

    End Function
    ''' <summary>Return a combination of field values that will serve to uniquely identify the Record prior to being added to the Database</summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is new and empty here, so the separator test adds nothing. The result is
            ' only DateEmailed as a short date in the current culture.
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(DateEmailed.ToShortDateString)
            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' Return the Single Field Name that will be used in ValidateUniqueColumn during SaveRecord
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            'NOTE: Cannot use the primary key
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' The key column name here must agree with the one in ID, the SQL strings and
            ' FieldNames.
            Return "EmailBacklogId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "EmailBacklogId"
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
            ' The base implementation's answer is returned unchanged.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Public Properties"


    ''' <summary>
    ''' Record Id
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' DBNull becomes 0, so the CInt(Me.ID) calls in EmailBacklogAttachments and
            ' CreateFromMailMessage get 0 on an unsaved row instead of a cast error.
            If IsDBNull(Me.mDataRow("EmailBacklogId")) Then
                Return 0
            Else
                Return Me.mDataRow("EmailBacklogId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull. Any other value goes into the Int32
            ' column as given.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("EmailBacklogId") = System.DBNull.Value
            Else
                mDataRow("EmailBacklogId") = Value
            End If
        End Set
    End Property

    <Required(ErrorMessage:="Date Emailed is required"), DisplayName("Date Emailed"), RadPropertyKey("[Core].[EmailBacklog]", "DateEmailed")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property [DateEmailed]() As Date
        Get
            ' The column default is EmptyDateValue, so a row from AddNew returns that date here
            ' and never DBNull.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Date)
        End Get
        Set(ByVal Value As Date)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    <Required(ErrorMessage:="From Address is required"), DisplayName("From Address"), RadPropertyKey("[Core].[EmailBacklog]", "FromAddress")> _
    <DataType(DataType.MultilineText)> _
    Public Property [FromAddress]() As String
        Get
            Return CType(mDataRow("FromAddress"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("FromAddress") = Trim(Value)
        End Set
    End Property

    <Required(ErrorMessage:="To Address is required"), DisplayName("To Address"), RadPropertyKey("[Core].[EmailBacklog]", "ToAddress")> _
    <DataType(DataType.MultilineText)> _
    Public Property [ToAddress]() As String
        Get
            Return CType(mDataRow("ToAddress"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("ToAddress") = Trim(Value)
        End Set
    End Property

    <Required(ErrorMessage:="Subject is required"), DisplayName("Subject"), RadPropertyKey("[Core].[EmailBacklog]", "Subject")> _
    <DataType(DataType.MultilineText)> _
    Public Property [Subject]() As String
        Get
            Return CType(mDataRow("Subject"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("Subject") = Trim(Value)
        End Set
    End Property

    <Required(ErrorMessage:="Body is required"), DisplayName("Body"), RadPropertyKey("[Core].[EmailBacklog]", "Body")> _
    <DataType(DataType.MultilineText)> _
    Public Property [Body]() As String
        Get
            Return CType(mDataRow("Body"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("Body") = Trim(Value)
        End Set
    End Property

    <Required(ErrorMessage:="Status is required"), DisplayName("Status"), RadPropertyKey("[Core].[EmailBacklog]", "EmailBacklogStatus")> _
    Public Property [EmailBacklogStatus]() As System.Int32
        Get
            Return CType(mDataRow("EmailBacklogStatus"), System.Int32)
        End Get
        Set(ByVal Value As System.Int32)
            mDataRow("EmailBacklogStatus") = Value
        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey("[Core].[EmailBacklog]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Overloads Property [DeletedDate]() As Date
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            ' Nothing for a Date is its zero value, and it is treated as "not deleted" by swapping
            ' in EmptyDateValue. RecordIsDeleted is then worked out from the result, so any other
            ' date marks the record deleted, and EmptyDateValue restores it, as ReActivateRecord
            ' relies on.
            If Value = Nothing Then
                Value = EmptyDateValue
            End If
            Me.RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey("[Core].[EmailBacklog]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property [CreatedDateTime]() As Date
        Get
            ' This column has no default. A row that was neither loaded nor made by AddNew holds
            ' DBNull, which comes back as Nothing, the zero Date.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey("[Core].[EmailBacklog]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            ' On an update this value goes out as the InputOutput @ConcurTimeStamp and must equal
            ' the stored stamp for the WHERE clause to match.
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

    <Required(ErrorMessage:="Cc Address is required"), DisplayName("Cc Address"), RadPropertyKey("[Core].[EmailBacklog]", "CcAddress")> _
    <DataType(DataType.MultilineText)> _
    Public Property [CcAddress]() As String
        Get
            Return CType(mDataRow("CcAddress"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("CcAddress") = Trim(Value)
        End Set
    End Property

    <Required(ErrorMessage:="Bcc Address is required"), DisplayName("Bcc Address"), RadPropertyKey("[Core].[EmailBacklog]", "BccAddress")> _
    <DataType(DataType.MultilineText)> _
    Public Property [BccAddress]() As String
        Get
            Return CType(mDataRow("BccAddress"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("BccAddress") = Trim(Value)
        End Set
    End Property

    <DisplayName("Body Is Html"), RadPropertyKey("[Core].[EmailBacklog]", "BodyIsHtml")> _
    <UIHint("CheckBox")> _
    Public Property [BodyIsHtml]() As Boolean
        Get
            ' CreateFromMailMessage fills this from CBool(row.isHtml). A new row starts at False.
            Return CType(mDataRow("BodyIsHtml"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("BodyIsHtml") = Value
        End Set
    End Property

    <Required(ErrorMessage:="Send Result is required"), DisplayName("Send Result"), RadPropertyKey("[Core].[EmailBacklog]", "SendResult")> _
    <DataType(DataType.MultilineText)> _
    Public Property [SendResult]() As String
        Get
            Return CType(mDataRow("SendResult"), String)
        End Get
        Set(ByVal Value As String)
            ' Like the other text setters, this trims the value, so an untrimmed result text is
            ' stored without its outer spaces.
            mDataRow("SendResult") = Trim(Value)
        End Set
    End Property

    Public ReadOnly Property EmailBacklogAttachments As List(Of EmailBacklogAttachment)
        Get
            ' Each read runs a fresh query through a new EmailBacklogAttachment that shares this
            ' instance's system arguments and transaction, passing the key and CreatedDateTime. A
            ' record that was never saved asks with key 0, and reading the property in a loop
            ' repeats the query each time.
            Dim datPeer As New EmailBacklogAttachment(mSysArgs, mDbTransaction)

            Return datPeer.ListAsEmailBacklogAttachmentsByEmailBacklogId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Overrides"

    Public Overrides Sub AddNew()

        ' The new flag makes SaveRecord build an INSERT. OldId 0 means the key stays unset until
        ' the insert returns it.
        MyBase.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        ' This replaces the current row, so any unsaved edits to the previous record are dropped.
        ' The new columns take the defaults from mDataTableInit: 0, "", False and EmptyDateValue.
        Me.mDataRow = CreateDataRow()

        ' The time comes from the local clock through Date.Now, not from mSysArgs.GetServerDate as
        ' DeleteRecord uses.
        Me.mDataRow("CreatedDateTime") = Date.Now
        ' This is set explicitly so that the new record counts as not deleted.
        Me.mDataRow("DeletedDate") = EmptyDateValue

    End Sub

    Public Overrides Sub Clone()

        ' Every field value is kept, but the row becomes new with key 0, so the next SaveRecord
        ' inserts a copy and the database assigns a fresh id. On an insert the timestamp parameter
        ' is output-only, so the copied stamp is not sent.
        MyBase.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow("EmailBacklogId") = 0


    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull answers False without a query. Any other value is converted with CInt and looked
        ' up by key alone.
        If IsDBNull(value) Then
            Return False
        End If

        Dim fA As New FilterArguments
        With fA
            .ClearFilterParameters()
            .Id("=") = CInt(value)

        End With

        Return RecordExists(fA)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' A row taken from a fresh instance's table carries only the column defaults. It goes to
        ' the base overload with the target row and the full FieldNames list.
        Dim dataRowInitialise As DataRow = New EmailBacklog(mSysArgs, mDbTransaction).mDataTable.NewRow

        InitDataRow(dataRow, dataRowInitialise, EmailBacklog.FieldNames.ToArray)

    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer

        ' This fixes the generic base lookup to Integer keys.
        Return GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()
        Return EmailBacklog.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' An id of 0 fails at once without touching the database. Any other value opens the record
        ' by a key-only filter.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If

        Dim fA As New FilterArguments

        With fA
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(fA)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim returnMethodResult As IMethodResult = New MethodResult

        Dim eBroadCastAction As IObjectEvents.zalbeRexAction
        ' The action is captured before saving because a successful insert resets mbIsNew. Without
        ' this, the audit and the broadcast for a first save would not report AddNewRecord.
        If mbIsNew Then
            eBroadCastAction = IObjectEvents.zalbeRexAction.AddNewRecord
        Else
            eBroadCastAction = IObjectEvents.zalbeRexAction.SaveRecord
        End If

        ' Ambit and AURA clients hand the whole save to DalvaVanProvider, so the validation,
        ' timestamp check and audit below do not run for them. The same split recurs in the
        ' other overrides.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eClientAmbit, ISystemArguments.ClientTypeIndex.eClientAURA
                Dim manMethodResult As New MethodResult
                With manMethodResult
                    ' The provider fills ErrorMessage. A False result is reported as VBFramework,
                    ' not Failure, and events are broadcast only after a provider success.
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(eBroadCastAction, Me.ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.VBFramework
                    End If
                End With
                Return manMethodResult
        End Select

        Dim e As List(Of IValidateRecordResult) = Nothing

        'if rollback / undelete user selects cancel then this will cause the SaveRecord to fail
        Me.ReOpenRequired = False

        ' Local rule checks run first, then the database timestamp check adds to the same list, so
        ' the caller receives both kinds of error together.
        e = ValidateRecord() 'NOTE: Validating all the time, which is correct!

        ValidateRecordUsingDatabase(e)

        ' Errors take priority over the no-changes case. A valid record with no changes returns
        ' Success without any SQL, audit or broadcast.
        If e.Count > 0 Then
            Return New MethodResult(e)
        ElseIf Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try

            ' Whether this is an insert or an update follows mbIsNew; see
            ' SaveRecordDbCommandCreate.
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' A count of 0 is treated as a concurrency clash. The UPDATE matches on both the key
            ' and the timestamp, so 0 means the row was changed or removed after it was read.
            ' ReOpenRequired tells the caller to reload before trying again.
            Dim i As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            If i = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            If mbIsNew Then
                ' ReturnId is the output filled by SCOPE_IDENTITY() in the insert batch, and it
                ' becomes the in-memory key.
                mDataRow("EmailBacklogId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            ' The test is on the length of a literal, so it is always true. The refreshed stamp is
            ' always copied back, which keeps the next update's WHERE clause in step.
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            'Add Audit Record
            SaveRecordAudit(eBroadCastAction)

            ' This runs after the audit and marks the current values as the row's original values.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(eBroadCastAction, Me.ID)
            End If
            'Need to re-set Primary Key Value to protect from bad Users, which could lead to losing this record
            Me.OldId = Me.ID
            ' From now on SaveRecordDbCommandCreate builds an UPDATE, and it finds the row by the
            ' OldId just set.
            mbIsNew = False
            returnMethodResult.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception

            ' On an exception, mbIsNew, OldId and the row's pending changes stay as they were, so
            ' a retry repeats the same insert or update.
            returnMethodResult = New MethodResult("Error Saving Email Backlog", ex)

        End Try

        Return returnMethodResult

    End Function

    Public Overloads Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim i As Integer

        ' For the Ambit and AURA client types the whole checked-list save goes to the provider,
        ' and a False result is reported as VBFramework.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eClientAmbit, ISystemArguments.ClientTypeIndex.eClientAURA
                Dim manMethodResult As New MethodResult
                With manMethodResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.VBFramework
                    End If
                End With
                Return manMethodResult
        End Select

        'Check and Save items to be added
        Dim iParentId As Integer = CInt(parentId)

        Dim fArgs As New FilterArguments()
        With fArgs
            ' For each checked value the filter is cleared before the existence test. When nothing
            ' matches, this instance is reset with AddNew and saved without broadcasting, and the
            ' first failed save ends the method with its result.
            For i = 0 To checkedValues.Length - 1
                Dim value As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()

                If Not RecordExists(fArgs) Then

                    'Create
                    Me.AddNew()

                    Dim result As IMethodResult = Me.SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If

            Next

            ' Each unchecked value is looked up by key. Matching records are deleted through
            ' DeleteRecordsByFilterArguments with EnforceDelete set, and the first failure ends
            ' the method with its result.
            For i = 0 To unCheckedValues.Length - 1
                Dim value As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = value

                If RecordExists(fArgs) Then

                    Me.EnforceDelete = True
                    Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(fArgs, False, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overloads Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        ' The choice of statement follows mbIsNew, while bIsInsert only sets the timestamp
        ' parameter's direction. SaveRecord passes mbIsNew for both, so the two agree.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sbSQL As New StringBuilder

        ' Eleven columns are written. EmailBacklogId, CreatedDateTime and ConcurTimeStamp are not
        ' in the list, and the key and stamp are read back afterwards.
        sbSQL.Append("INSERT INTO [Core].[EmailBacklog](")
        sbSQL.Append(DISPLAY_FIELDNAME)
        sbSQL.Append(", FromAddress")
        sbSQL.Append(", ToAddress")
        sbSQL.Append(", Subject")
        sbSQL.Append(", Body")
        sbSQL.Append(", EmailBacklogStatus")
        sbSQL.Append(", DeletedDate")
        sbSQL.Append(", CcAddress")
        sbSQL.Append(", BccAddress")
        sbSQL.Append(", BodyIsHtml")
        sbSQL.Append(", SendResult")
        sbSQL.Append(") VALUES(")
        sbSQL.Append(" @DateEmailed")
        sbSQL.Append(", @FromAddress")
        sbSQL.Append(", @ToAddress")
        sbSQL.Append(", @Subject")
        sbSQL.Append(", @Body")
        sbSQL.Append(", @EmailBacklogStatus")
        sbSQL.Append(", @DeletedDate")
        sbSQL.Append(", @CcAddress")
        sbSQL.Append(", @BccAddress")
        sbSQL.Append(", @BodyIsHtml")
        sbSQL.Append(", @SendResult")
        ' SCOPE_IDENTITY() returns the identity made by this batch's INSERT. The same SELECT
        ' copies it and the new row's timestamp into the @ReturnId and @ConcurTimeStamp outputs.
        sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[EmailBacklog] WHERE EmailBacklogId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbSQL.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sbSQL As New StringBuilder

        sbSQL.Append("UPDATE [Core].[EmailBacklog] SET ")

        ' The SET list comes from the base class. Its parameter names must match the ones
        ' SaveRecordDbCommandCreateAddParameters adds.
        sbSQL.Append(SaveRecordUpdateSQLGet())

        'Where 
        sbSQL.Append(" WHERE EmailBacklogId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT returns the key and the current stamp as outputs. If the UPDATE
        ' matched nothing, SaveRecord's zero-count check has already reported the clash.
        sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[EmailBacklog] WHERE EmailBacklogId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)
        ' The row is found by OldId, the key it was loaded or last saved with, not by the current
        ' ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' The parameter names match the @ placeholders used by the insert text and by the base
        ' update SET list.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.DateTime, Me.DateEmailed)
        myDb.AddInParameter(myDbCommand, "FromAddress", DbType.String, Me.FromAddress)
        myDb.AddInParameter(myDbCommand, "ToAddress", DbType.String, Me.ToAddress)
        myDb.AddInParameter(myDbCommand, "Subject", DbType.String, Me.Subject)
        myDb.AddInParameter(myDbCommand, "Body", DbType.String, Me.Body)
        myDb.AddInParameter(myDbCommand, "EmailBacklogStatus", DbType.Int32, Me.EmailBacklogStatus)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "CcAddress", DbType.String, Me.CcAddress)
        myDb.AddInParameter(myDbCommand, "BccAddress", DbType.String, Me.BccAddress)
        myDb.AddInParameter(myDbCommand, "BodyIsHtml", DbType.Boolean, Me.BodyIsHtml)
        myDb.AddInParameter(myDbCommand, "SendResult", DbType.String, Me.SendResult)

        ' The command is cast to SqlCommand so the timestamp can be added as a SQL Server binary
        ' parameter, which means this path needs a SQL Server command object.
        Dim concurTimeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert only receives the new stamp. An update sends the stamp it last read, for the
        ' WHERE comparison, and receives the new one back.
        If bIsInsert Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = Me.ConcurTimeStamp
        End If

        ' On an insert the key is read from ReturnId. On an update it just echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' The error is keyed to ConcurTimeStamp, so validation shows a stale record next to that
        ' field.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The literal is never empty, so this never returns early and the database check always
        ' runs.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim fA As New FilterArguments
        With fA
            .ClearFilterParameters()
            ' The lookup uses OldId, the key the stored row has, together with the stamp held in
            ' memory. The base overload decides whether a match exists.
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(fA)

    End Function

    ''' <summary>
    ''' Delete record (Override DeleteRecord in BaseClass).  Marks record as deleted.
    ''' </summary>
    ''' <param name="value">Value that identifies record to delete (i.e. primary key)</param>
    ''' <param name="broadCastEvents">if set to <c>true</c> [broad cast events].</param>
    ''' <param name="ignoreWarnings">if set to <c>true</c> [ignore warnings].</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Object.Equals matches only a boxed Integer 0. A zero of another type, such as Long, goes
        ' on to OpenRecord, where CInt makes it 0 and that method returns its own Failure.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & MyBase.ClassNameAsWords & " & record where EmailBacklogId has not been specified.")
        End If

        Dim manMethodResult As IMethodResult
        Select Case mSysArgs.ClientType
            ' For the Ambit and AURA client types the provider does the delete, honouring
            ' EnforceDelete, and events are broadcast only when it succeeds.
            Case ISystemArguments.ClientTypeIndex.eClientAmbit, ISystemArguments.ClientTypeIndex.eClientAURA
                manMethodResult = New MethodResult
                With manMethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.VBFramework
                    End If
                End With
                Return manMethodResult
        End Select

        Try

            ' OpenRecord loads the target into this same instance, replacing whatever row it held
            ' before.
            manMethodResult = Me.OpenRecord(value)
            ' And and AndAlso share precedence here, so this reads as (opened AndAlso DeletedDate
            ' before server date) And Not EnforceDelete. A record that meets it returns Success
            ' without running the delete command, and a failed open returns that failure.
            If manMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else
                If manMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return manMethodResult
                End If
            End If

            ' The safety check always runs with ignoreWarnings set to True. The caller's flag
            ' reaches only DeleteChildren.
            manMethodResult = Me.DeleteRecordOK(value, True)
            If manMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return manMethodResult
            End If
            ' DeleteChildren, as written below, always returns Success. Attachments are guarded by
            ' DeleteRecordOK, which refuses the delete while any exist.
            manMethodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If manMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return manMethodResult
            End If

            'Do the Delete!

            Dim fa As New FilterArguments

            With fa
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            ' The base class builds the delete command from a key-only filter, and Using disposes
            ' the command once it has run.
            Using cmd As DbCommand = CreateDeleteDbCommand(fa)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            ' The flag, the audit and the broadcast follow only a delete command that did not
            ' throw.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            'Check For Foreign Key 
            If TypeOf (ex) Is SqlException Then
                Dim sqlEx As SqlException = CType(ex, SqlException)
                ' SQL Server reports a constraint conflict, such as a foreign key reference, as
                ' error number 547, and it is given a friendlier message here.
                If sqlEx.Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If

            Return New MethodResult("Error Deleting 'Email Backlog' Record: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>DeleteRecordOk - Check that it is safe to delete the specified record.  Check for warnings and/or errors.</summary>
    ''' <param name="value">Value that identifies record to perform check on (i.e. primary key)</param>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Failure, so every early return below that carries an error message
        ' keeps that status.
        Dim manMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eClientAmbit, ISystemArguments.ClientTypeIndex.eClientAURA
                With manMethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        ' Unlike DeleteRecord, a False from the provider here is reported as
                        ' Failure, not VBFramework.
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                End With
                Return manMethodResult
        End Select

        Dim record As String = Me.ClassNameAsWords

        'Check if EmailBacklog is currently assigned to any EmailBacklogAttachments?
        Dim datPeer As New EmailBacklogAttachment(mSysArgs, mDbTransaction)
        ' Attachments are counted for this key as of Date.Now, the local clock.
        Dim recordCount As Integer = datPeer.RecordCountByEmailBacklogId(CInt(value), Date.Now)
        If recordCount > 0 Then
            With manMethodResult
                ' For a count of 2 this adds "Email Backlog is currently assigned to 2 ...
                ' record(s), cannot delete", with the attachment class's own name in the gap.
                .ErrorMessage &= record & " is currently assigned to " & recordCount & " " & datPeer.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        ' Any collected error ends the check with Failure and the message.
        If Len(manMethodResult.ErrorMessage) > 0 Then
            Return manMethodResult
        End If

        'Check and optionaly return warnings
        If ignoreWarnings Then
            ' No warning text is added in this method. With no errors, the result is therefore
            ' Success whether or not warnings are ignored.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        If Len(manMethodResult.WarningMessage) > 0 Then
            Return manMethodResult
        End If

        manMethodResult.Result = IMethodResult.MethodResultStatus.Success
        Return manMethodResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' A fresh EmailBacklog is handed to the base overload, which does the work for each id.
        Return DeleteRecordsByIds(New EmailBacklog(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim fArgs As New FilterArguments()

        ' The filter holds only the default deleted-date condition from the FilterArguments
        ' constructor, with no other conditions, and no events are broadcast.
        Return DeleteRecordsByFilterArguments(fArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            ' There are no child rows to remove here, so this always returns Success.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Email Backlog", ex)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim fArgs As New FilterArguments()

        If EnforceDelete Then
            fArgs.ClearFilterParameters()
        End If

        Return fArgs

    End Function

    ''' <summary>
    ''' Reactivate a Record that has been deleted
    ''' </summary>
    ''' <param name="value">Record Identifier</param>
    ''' <remarks>
    ''' Archive Delete, use originalDeletedDate of Record to Re-Activate ChildRecords
    ''' </remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' The literal is never empty, so this exit is never taken.
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        ' A separate instance does the reopen and save, so this instance's current row is not
        ' disturbed.
        Dim mrBac As New EmailBacklog(mSysArgs, mDbTransaction)

        Dim manMethodResult As IMethodResult = mrBac.OpenRecord(value)
        If manMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(manMethodResult.ErrorMessage)
        End If

        ' One minute is subtracted from the deleted date. A record deleted at 10:30 passes 10:29
        ' to ReActivateChildRecords, a time just before its own deletion.
        Dim originalDeletedDate As Date = mrBac.DeletedDate.AddMinutes(-1)
        'undone date changed to 1754 otherwise use of date unchanged has undesired results
        mrBac.DeletedDate = EmptyDateValue
        ' Setting EmptyDateValue above clears RecordIsDeleted through the property setter. A
        ' failed save throws ApplicationException before any child is touched.
        manMethodResult = mrBac.SaveRecord()
        If manMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(manMethodResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim datPeer As New EmailBacklogAttachment(mSysArgs, mDbTransaction)
        ' Attachments are listed for this key as of the given time. Each is reactivated through
        ' its own ReActivateRecord with its own ID.
        Dim attachments As List(Of EmailBacklogAttachment) = datPeer.ListAsEmailBacklogAttachmentsByEmailBacklogId(CInt(value), originalDeletedDate)
        For Each attachment As EmailBacklogAttachment In attachments
            attachment.ReActivateRecord(attachment.ID)
        Next

    End Sub


#End Region

#Region " Methods "

    ''' <summary>Return reference to IQueryable object that can be used in Linq Query Expression</summary>
    ''' <value>List of System.Linq.IQueryable object</value>
    ''' <remarks></remarks>
    Public Function EmailBacklogs() As IQueryable(Of EmailBacklog)

        ' The filter here carries only the default deleted-date condition.
        Return EmailBacklogs(New FilterArguments)

    End Function

    ''' <summary>Return reference to IQueryable object that can be used in Linq Query Expression</summary>
    ''' <value>List of System.Linq.IQueryable object</value>
    ''' <remarks></remarks>
    Private Function EmailBacklogs(ByVal filterArgs As IFilterArguments) As IQueryable(Of EmailBacklog)
        Dim Datas As New List(Of EmailBacklog)
        Dim dataPeer As EmailBacklog
        Dim datTbl As DataTable
        Dim sSQL As String = "SELECT  EmailBacklogId, DateEmailed, FromAddress, ToAddress, Subject, Body, EmailBacklogStatus, DeletedDate, CreatedDateTime, ConcurTimeStamp, CcAddress, BccAddress, BodyIsHtml, SendResult FROM [Core].[EmailBacklog]"
        Dim sOrderBySql As String = String.Empty

        ' The order-by is empty, so rows come back in whatever order the database returns.
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySql)
            datTbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In datTbl.Rows
            dataPeer = New EmailBacklog(mSysArgs, mDbTransaction)
            dataPeer.OpenRecordByDataRow(dr)
            Datas.Add(dataPeer)
        Next

        ' Every matching row is loaded into memory first. AsQueryable over an array then runs
        ' later LINQ operators in memory, not as SQL.
        Return Datas.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' ListAsDataTable:
    ''' Whilst Field List is all fields in the table
    ''' Certain UserControls will set their own filterArguments.OptionalStringArgument
    ''' </summary>
    ''' <returns>ListAsDataTable as DataTable</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ListAsDataTable() As DataTable

        ' A new FilterArguments keeps the default deleted-date condition and an empty
        ' OptionalStringArgument, which selects LIST_SQL.
        Return ListAsDataTable(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim szSQL As String
        Dim szSQLOrderBy As String
        Dim szSQLGroupBy As String
        Dim sWhereClause As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eClientAmbit, ISystemArguments.ClientTypeIndex.eClientAURA
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' Only an empty OptionalStringArgument is supported. Any other value throws
        ' SystemException before a query is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                szSQL = LIST_SQL
                szSQLOrderBy = LIST_SQL_ORDER_BY
                szSQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Must not Execute after GetSchemaTable
        sWhereClause = Data.CreateWhereFromArrayList(filterArgs)

        Dim datTbl As DataTable

        ' The where clause is passed separately from LIST_SQL and its ORDER BY for CreateCommand
        ' to combine.
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, szSQL, sWhereClause, szSQLOrderBy, szSQLGroupBy)
            datTbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Return datTbl

    End Function

    ''' <summary>
    ''' FetchListForComboControl: Class specific Check Box / Combo / List ComboControl lookup method 
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim szSQL As String
        Dim szSQLOrderBy As String
        Dim szSQLGroupBy As String
        Dim sWhereClause As String

        ' Must set both szSQL & szSQLOrderBy (otherwise <ErrMsg: "VB Framework Error: Must populate both szSQL and szSQLOrderBy in order to Sort List"
        'Column Order is important, must be kept in sync with "Friend Sub grid_Rebind()" binding.
        'Hide "ID" field from the user by changing the column caption in formState.LoadFormState
        Select Case filterArgs.OptionalStringArgument
            Case ""
                szSQLGroupBy = ""
                'introduced brackets [],as a space in the caption causes an error otherwise, HACK till we change to XPO
                szSQL = "SELECT  [Core].[EmailBacklog].EmailBacklogId As [ID], [Core].[EmailBacklog].DateEmailed AS [Date Emailed] FROM [Core].[EmailBacklog]"

                ' The list is sorted by DateEmailed, oldest first, and holds two columns: the key
                ' as ID and the date.
                szSQLOrderBy = " ORDER BY [Core].[EmailBacklog].DateEmailed ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereClause = Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload runs the query from these pieces.
        Return FetchListForComboControl(filterArgs, szSQL, sWhereClause, szSQLOrderBy, szSQLGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim fieldNames() As String = {}

        ' An empty array goes to GetMappedFieldNames, and the returned names are the columns
        ' compared for uniqueness within the DataTable.
        fieldNames = GetMappedFieldNames(fieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

    End Function

    ''' <summary>
    ''' FetchList: List Specific call with specified Field List
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Calls Base class function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) 
    ''' </remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        ' An empty ORDER BY goes to the two-argument overload, so a caller wanting sorted rows
        ' must use that overload.
        Return FetchList(filterArgs, orderBySql)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            ' A missing filter is replaced by a new one, which brings in the default deleted-date
            ' condition.
            filterArgs = New EmailBacklog.FilterArguments
        End If

        Dim szSQL As String
        Dim szSQLGroupBy As String
        Dim sWhereClause As String

        'Column Order is important, must be kept in sync with "Friend Sub grid_Rebind()" binding.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                szSQLGroupBy = ""

                ' The grid list leaves out Body and CreatedDateTime, and it shows the status as
                ' text through the CASE that mirrors the Status enum.
                szSQL = "SELECT [Core].[EmailBacklog].EmailBacklogId AS [ID]" & _
                      ", [Core].[EmailBacklog].DateEmailed AS [Date Emailed]" & _
                      ", [Core].[EmailBacklog].FromAddress AS [From Address]" & _
                      ", [Core].[EmailBacklog].ToAddress AS [To Address]" & _
                      ", [Core].[EmailBacklog].Subject AS [Subject]" & _
                      ", CASE [Core].[EmailBacklog].EmailBacklogStatus WHEN 1 THEN 'Pending' WHEN 2 THEN 'Sent' WHEN 3 THEN 'Failed' END AS [Status]" & _
                      ", [Core].[EmailBacklog].DeletedDate AS [Deleted Date]" & _
                      ", [Core].[EmailBacklog].ConcurTimeStamp AS [Concur Time Stamp]" & _
                      ", [Core].[EmailBacklog].CcAddress AS [Cc Address]" & _
                      ", [Core].[EmailBacklog].BccAddress AS [Bcc Address]" & _
                      ", [Core].[EmailBacklog].BodyIsHtml AS [Body Is Html]" & _
                      ", [Core].[EmailBacklog].SendResult AS [Send Result]" & _
                     " FROM [Core].[EmailBacklog] "

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereClause = Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is passed through unchanged to the base FetchList.
        Return FetchList(filterArgs, szSQL, sWhereClause, orderBySql, szSQLGroupBy)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eClientAmbit, ISystemArguments.ClientTypeIndex.eClientAURA
                ' The provider handles named fetches for the Ambit and AURA client types.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        'Lookup fetchName, build the SQL Query and execute.
        Select Case fetchName
            Case Else
                ' No fetch name is defined for direct clients, so every call on this path throws.
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eClientAmbit, ISystemArguments.ClientTypeIndex.eClientAURA
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        'Lookup fetchName, build the SQL Query and execute.
        Select Case methodName
            Case Else
                ' No operation name is defined for direct clients, so each call returns False with
                ' this message.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eClientAmbit, ISystemArguments.ClientTypeIndex.eClientAURA
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        'Lookup fetchName, build the SQL Query and execute.
        Select Case fetchName
            Case Else
                ' As in the string overload, each DataSet operation name returns False with a
                ' message on direct clients.
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Function ListAsEmailBacklogs() As List(Of EmailBacklog)

        ' Nothing is passed as the filter, so no FilterArguments is built and its default
        ' deleted-date condition is not added.
        Return ListAsEmailBacklogs(Nothing)

    End Function

    Public Function ListAsEmailBacklogs(ByVal filterArgs As IFilterArguments) As List(Of EmailBacklog)
        Dim Datas As New List(Of EmailBacklog)
        Dim dataPeer As EmailBacklog
        Dim datTbl As DataTable
        Dim sSQL As String = "SELECT  EmailBacklogId, DateEmailed, FromAddress, ToAddress, Subject, Body, EmailBacklogStatus, DeletedDate, CreatedDateTime, ConcurTimeStamp, CcAddress, BccAddress, BodyIsHtml, SendResult FROM [Core].[EmailBacklog]"
        Dim sOrderBySql As String = String.Empty

        ' This uses the same SELECT as EmailBacklogs but returns a List, so callers can change it
        ' directly.
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySql)
            datTbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In datTbl.Rows
            dataPeer = New EmailBacklog(mSysArgs, mDbTransaction)
            ' Each DataRow is loaded into its own instance that shares this object's system
            ' arguments and transaction.
            dataPeer.OpenRecordByDataRow(dr)
            Datas.Add(dataPeer)
        Next

        Return Datas

    End Function

    Public Function EmailBacklogsByDeletedDate(ByVal value As Date) As IQueryable(Of EmailBacklog)

        Dim filterArgs As New FilterArguments

        ' A new FilterArguments already carries the default deleted-date condition, and this adds
        ' DeletedDate >= value. The four helpers below build their filter the same way.
        filterArgs.DeletedDate(">=") = value

        Return EmailBacklogs(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsEmailBacklogsByDeletedDate(ByVal value As Date) As List(Of EmailBacklog)

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return ListAsEmailBacklogs(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        ' The count uses the same filter as the list helpers above.
        Return Me.RecordCount(filterArgs)

    End Function

#End Region

#Region "Constructors"

    Public Sub New()
        ' Each constructor hands its arguments to the matching base constructor.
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

        ' ClassNameAsWords feeds the delete messages. UsesDeletedDate turns on the base class's
        ' deleted-date handling for this table.
        Me.ClassNameAsWords = ClassNameToText
        MyBase.UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String

        ' The column order here matches FieldNames.ToArray and the SELECTs in EmailBacklogs and
        ' ListAsEmailBacklogs, so add new columns to all four.
        Return "SELECT  EmailBacklogId, DateEmailed, FromAddress, ToAddress, Subject, Body, EmailBacklogStatus, DeletedDate, CreatedDateTime, ConcurTimeStamp, CcAddress, BccAddress, BodyIsHtml, SendResult FROM [Core].[EmailBacklog]"

    End Function

#End Region

#Region " Create & Initialize DataTable "

    ''' <summary>Gets or sets the recordData data JSON.</summary>
    ''' <value>The recordData data JSON.</value>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The whole current row is returned as a dictionary built by Data.DataRowToRecordData.
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then
                ' A row is created first when none exists, so the incoming values have somewhere
                ' to go.
                Me.NewData()
            End If

            Data.RecordDataToDataRow(value, Me.mDataRow)

            Me.OldId = Me.ID
            ' The record counts as new when the incoming key is 0. For example, a dictionary with
            ' EmailBacklogId 0 leads the next SaveRecord to INSERT, while any other key leads to
            ' an UPDATE matched on that key.
            mbIsNew = CInt(mDataRow("EmailBacklogId")) = 0

            ' This works the deleted state out from the incoming DeletedDate in the same way the
            ' DeletedDate setter does.
            RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()

        ' These defaults are what AddNew and InitDataRow give a blank record.
        mDataTable = New DataTable()

        Dim col As DataColumn

        With mDataTable


            'Field for Column
            col = New DataColumn("EmailBacklogId", GetType(System.Int32))
            ' A key of 0 means unsaved to OpenRecord, DeleteRecord and RecordData.
            col.DefaultValue = 0
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("FromAddress", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("ToAddress", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("Subject", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("Body", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("EmailBacklogStatus", GetType(System.Int32))
            ' A status of 0 marks the status as unset, and ValidateRecord rejects it.
            col.DefaultValue = 0
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' No default is set, so this holds DBNull until AddNew stamps it or a record is
            ' loaded.
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            ' A Nothing default leaves the stamp empty, so the ConcurTimeStamp getter returns
            ' Nothing for a record not yet saved.
            col.DefaultValue = Nothing
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("CcAddress", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("BccAddress", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("BodyIsHtml", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)


            'Field for Column
            col = New DataColumn("SendResult", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)


        End With

    End Sub

#End Region

#Region " Validation Overrides "

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)()

        'From Address 
        If String.IsNullOrEmpty(Me.FromAddress) Then
            ' String.IsNullOrEmpty combined with the trimming setters means a value of only spaces
            ' fails here as well.
            errors.Add(New ValidateRecordResult("FromAddress", "From Address must be specified."))
        End If

        'To Address 
        If String.IsNullOrEmpty(Me.ToAddress) Then
            errors.Add(New ValidateRecordResult("ToAddress", "To Address must be specified."))
        End If

        'Subject 
        If String.IsNullOrEmpty(Me.Subject) Then
            errors.Add(New ValidateRecordResult("Subject", "Subject must be specified."))
        End If

        'Body 
        If String.IsNullOrEmpty(Me.Body) Then
            errors.Add(New ValidateRecordResult("Body", "Body must be specified."))
        End If

        'Status 
        If Me.EmailBacklogStatus = 0 Then
            ' Five fields are checked here: the four text fields and the status. Further checks,
            ' such as the timestamp, are added later by ValidateRecordUsingDatabase.
            errors.Add(New ValidateRecordResult("EmailBacklogStatus", "Status must be specified."))
        End If


        Return errors

    End Function

#End Region

#Region " Create EmailBacklogs "

    Public Function CreateFromMailMessage(ByVal message As Messages) As IMethodResult
        Try
            ' Each message row becomes its own saved backlog record. The instances are built from
            ' mSysArgs alone, without this object's transaction.
            For Each row As Messages.MessageRow In message.Message
                Dim newEmailBacklog As New EmailBacklog(mSysArgs)
                With newEmailBacklog
                    .AddNew()
                    .Subject = row.Subject
                    .Body = row.Body
                    .BodyIsHtml = CBool(row.isHtml)
                    .FromAddress = row.FromAddress
                    .ToAddress = row.Address_To

                    ' The Cc column is read only when the typed table has it and it is not null.
                    ' Otherwise an empty string is stored, and Bcc is handled the same way below.
                    If message.Message.Columns.IndexOf("Address_CC") > -1 Then
                        .CcAddress = If(Not row.IsNull(message.Message.Address_CCColumn), row.Address_CC, String.Empty)
                    Else
                        .CcAddress = String.Empty
                    End If

                    If message.Message.Columns.IndexOf("Address_BCC") > -1 Then
                        .BccAddress = If(Not row.IsNull(message.Message.Address_BCCColumn), row.Address_BCC, String.Empty)
                    Else
                        .BccAddress = String.Empty
                    End If

                    ' Messages are queued with DateEmailed at EmptyDateValue and the Pending
                    ' status.
                    .DateEmailed = EmptyDateValue
                    .EmailBacklogStatus = Status.Pending

                    ' A failed save throws, and the outer Catch turns that into the result.
                    ' Records already saved for earlier rows stay saved.
                    Dim result As IMethodResult = .SaveRecord()
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException(result.ErrorMessage)
                    End If

                    For Each innerAttachmentRow As Messages.attachmentsRow In row.GetattachmentsRows()
                        ' When the message set has no attachment table, the first column of each
                        ' attachments row is taken as a path.
                        If message.attachment Is Nothing Then
                            CreateEmailBackLogAttachment(CInt(.ID), innerAttachmentRow(0).ToString())
                        End If

                        ' Each nested attachment row adds one more attachment record, using its
                        ' attachment_Text.
                        For Each attachmentRow As Messages.attachmentRow In innerAttachmentRow.GetattachmentRows()
                            CreateEmailBackLogAttachment(CInt(.ID), attachmentRow.attachment_Text)
                        Next
                    Next
                End With
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' Any exception, including the ApplicationExceptions thrown above, comes back as a
            ' failed result instead of escaping.
            Return New MethodResult(ex)
        End Try
    End Function

    Private Sub CreateEmailBackLogAttachment(ByVal emailBacklogId As Integer, ByVal attachmentPath As String)
        ' The attachment record links the backlog key to the path and is saved at once. A failed
        ' save throws ApplicationException with its error message.
        Dim attachment As New EmailBacklogAttachment(mSysArgs)
        With attachment
            .AddNew()
            .EmailBacklogId = emailBacklogId
            .AttachmentPath = attachmentPath
            Dim result As IMethodResult = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
        End With
    End Sub


#End Region

    Public Class FieldNames

        Public Shared Function ToArray() As String()
            ' These names follow the table's column order. InitDataRow and GetFieldNames both use
            ' this list, so it must change whenever mDataTableInit changes.
            Return {"EmailBacklogId", "DateEmailed", "FromAddress", "ToAddress", "Subject", "Body", "EmailBacklogStatus", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp", "CcAddress", "BccAddress", "BodyIsHtml", "SendResult"}
        End Function

    End Class

End Class
