' Marketer holds one row of [dbo].[Marketer] in mDataRow, a DataRow whose columns and defaults
' come from mDataTableInit, and every property reads or writes that row, so AddNew, an open or a
' RecordData set must come before any property is used. SaveRecord validates the fields and the
' code's uniqueness, then runs an INSERT or an UPDATE guarded by OldId and ConcurTimeStamp.
' Service and self-hosted desktop clients hand saves, deletes, ListAsDataTable and generic
' operations to DalvaVanProvider instead. Locally, deletion is refused while orders use the
' marketer, and reactivation clears DeletedDate and then reactivates orders. The nested
' FilterArguments turns property settings into WHERE conditions for every query, and FieldNames
' lists the columns.
Option Strict On
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract>
Public Class Marketer
    Inherits BaseBusinessClass
    Implements ICharacteristicType
    Implements IFileImportObjectValidator

    ''' <summary>
    ''' DISPLAY_FIELDNAME names the description column for DisplayMember, the DescriptionField
    ''' property and the description filter. The SQL strings spell MarketerDescription out in full,
    ''' so renaming the column means changing those strings as well as this constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "MarketerDescription"
    ''' <summary>
    ''' DisplayClassName returns the same text that NewCommon stores in ClassNameAsWords, so the
    ''' interface and the error messages use one name.
    ''' </summary>
    Public ReadOnly Property DisplayClassName As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property
    Public Const ClassNameToText As String = "Marketer"
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    Public Const TABLE_NAME As String = "[dbo].[Marketer]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' This text goes into the ConcurTimeStamp entry that ValidateRecordUsingDatabase adds when
    ''' IsTimeStampCurrent is False, before any write is tried.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' LIST_SQL feeds ListAsDataTable only. The key keeps its column name while code and
    ''' description get spaced captions for grid display, and LIST_SQL_ORDER_BY sorts that list by
    ''' description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MarketerId, MarketerCode As [Marketer Code], MarketerDescription As [Marketer Description] FROM [dbo].[Marketer]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MarketerDescription"
    ''' <summary>
    ''' The returned object is a Marketer.FilterArguments, so a caller building its own filter
    ''' starts with the default DeletedDate parameter that the nested constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New Marketer.FilterArguments
    End Function
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    ''' <summary>
    ''' The unique text is the code alone; a code of "NORTH" gives "NORTH". ToString returns the
    ''' same value, so anything that shows the object directly shows its code rather than its
    ''' description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim strUnique As New Text.StringBuilder
            If strUnique.Length > 0 Then strUnique.Append(", ")
            strUnique.Append(Me.MarketerCode)
            Return strUnique.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember points code lookups at MarketerCode, while PrimaryKeyFieldName and ValueMember
    ''' both name MarketerId, so bound values are keys and the text shown comes from DisplayMember.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String Implements ICharacteristicType.FindMember
        Get
            Return "MarketerCode"
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return "MarketerId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "MarketerId"
        End Get
    End Property
    ''' <summary>
    ''' Bound lists display the description, unlike ToString, which gives the code.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String Implements ICharacteristicType.TableName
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
    ''' ID is typed Object so the base class and the import interface can pass keys without a type.
    ''' SaveRecord, RecordData and ValidateRecordUsingDatabase read it with CInt, which works
    ''' because the getter returns 0 instead of DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
        Get
            ' A DBNull key reads as 0, which the rest of the class treats as not yet saved.
            If IsDBNull(mDataRow("MarketerId")) = True Then
                Return 0
            Else
                Return mDataRow("MarketerId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both clear the key to DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("MarketerId") = DBNull.Value
            Else
                mDataRow("MarketerId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' These attributes label and validate the code for generic UI. In code, ValidateRecord repeats
    ''' only the required rule; the ten-character limit is declared only here.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "MarketerCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property MarketerCode() As String
        Get
            ' CStr throws on DBNull. The string columns default to "" in mDataTableInit, so rows
            ' created here never hold DBNull.
            Return CStr(mDataRow("MarketerCode"))
        End Get
        Set(ByVal Value As String)
            ' VB Trim returns "" for Nothing, so setting Nothing stores an empty string, never
            ' DBNull.
            mDataRow("MarketerCode") = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' The description follows the same rules as the code: trimmed on set, read with CStr, and
    ''' declared required with a 50-character limit.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' This read-only alias exposes the description under its column name, which
    ''' GetPropertysFieldName maps; DescriptionField itself has no mapping there.
    ''' </summary>
    Public ReadOnly Property MarketerDescription() As String
        Get
            Return Me.DescriptionField
        End Get
    End Property
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate throws on DBNull, so a loaded row must carry a DeletedDate. New rows get
            ' EmptyDateValue from the column default and again from AddNew.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' A default Date is stored as EmptyDateValue. RecordIsDeleted is kept in step with the
            ' date on every set.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    ''' <summary>
    ''' The value comes from AddNew's local clock or from a loaded row, and the Orders property
    ''' passes it on as the date argument for listing orders.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A missing value reads as Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) = True Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' The HiddenInput hint keeps the stamp in edit forms without showing it. It is loaded with the
    ''' row, compared in the UPDATE WHERE clause, and replaced by SaveRecord with the server's new
    ''' stamp after every write.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) = True Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set

    End Property
    ''' <summary>
    ''' Only the Required attribute asks for an address; ValidateRecord does not check it, and no
    ''' length limit is declared.
    ''' </summary>
    <DisplayName("Address")>
    <RadPropertyKey(TABLE_NAME, "MarketerAddress")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Address is required")>
    Public Property MarketerAddress() As String
        Get
            Return CStr(mDataRow("MarketerAddress"))
        End Get
        Set(ByVal Value As String)
            mDataRow("MarketerAddress") = Trim(Value)
        End Set
    End Property
    <DisplayName("Use Details For Despatch Documents")>
    <RadPropertyKey(TABLE_NAME, "UseDetailsForDespatchDocuments")>
    <UIHint("CheckBox")>
    Public Property UseDetailsForDespatchDocuments() As Boolean
        Get
            ' CBool expects a value. mDataTableInit defaults this and the other flag columns to
            ' False, so a new row never holds DBNull here.
            Return CBool(mDataRow("UseDetailsForDespatchDocuments"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("UseDetailsForDespatchDocuments") = Value
        End Set
    End Property
    <DisplayName("Report Address")>
    <RadPropertyKey(TABLE_NAME, "ReportAddress")>
    <DataType(DataType.MultilineText)>
    Public Property ReportAddress() As String
        Get
            Return CStr(mDataRow("ReportAddress"))
        End Get
        Set(ByVal Value As String)
            mDataRow("ReportAddress") = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Phone, fax, email, web address and the GST and ABN numbers share this shape: trimmed on set,
    ''' read with CStr, and limited to 50 characters by StringLength.
    ''' </summary>
    <DisplayName("Phone")>
    <RadPropertyKey(TABLE_NAME, "Phone")>
    <StringLength(50)>
    Public Property Phone() As String
        Get
            Return CStr(mDataRow("Phone"))
        End Get
        Set(ByVal Value As String)
            mDataRow("Phone") = Trim(Value)
        End Set
    End Property
    <DisplayName("Fax")>
    <RadPropertyKey(TABLE_NAME, "Fax")>
    <StringLength(50)>
    Public Property Fax() As String
        Get
            Return CStr(mDataRow("Fax"))
        End Get
        Set(ByVal Value As String)
            mDataRow("Fax") = Trim(Value)
        End Set
    End Property
    <DisplayName("Email")>
    <RadPropertyKey(TABLE_NAME, "Email")>
    <StringLength(50)>
    Public Property Email() As String
        Get
            Return CStr(mDataRow("Email"))
        End Get
        Set(ByVal Value As String)
            mDataRow("Email") = Trim(Value)
        End Set
    End Property
    <DisplayName("Web Address")>
    <RadPropertyKey(TABLE_NAME, "WebAddress")>
    <DataType(DataType.Url)>
    <StringLength(50)>
    Public Property WebAddress() As String
        Get
            Return CStr(mDataRow("WebAddress"))
        End Get
        Set(ByVal Value As String)
            mDataRow("WebAddress") = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' The property is GstNumber, but the column and caption keep the GSTNumber spelling;
    ''' GetPropertysFieldName and FieldNames.GstNumber carry that mapping, and AbnNumber below does
    ''' the same for ABNNumber.
    ''' </summary>
    <DisplayName("GSTNumber")>
    <RadPropertyKey(TABLE_NAME, "GSTNumber")>
    <StringLength(50)>
    Public Property GstNumber() As String
        Get
            Return CStr(mDataRow("GSTNumber"))
        End Get
        Set(ByVal Value As String)
            mDataRow("GSTNumber") = Trim(Value)
        End Set
    End Property
    <DisplayName("ABNNumber")>
    <RadPropertyKey(TABLE_NAME, "ABNNumber")>
    <StringLength(50)>
    Public Property AbnNumber() As String
        Get
            Return CStr(mDataRow("ABNNumber"))
        End Get
        Set(ByVal Value As String)
            mDataRow("ABNNumber") = Trim(Value)
        End Set
    End Property
    <DisplayName("Logo")>
    <RadPropertyKey(TABLE_NAME, "Logo")>
    Public Property Logo() As Byte()
        Get
            ' A DBNull logo reads as Nothing, which SaveRecordDbCommandCreateAddParameters turns
            ' back into DBNull for the Logo parameter.
            If IsDBNull(mDataRow("Logo")) = True Then
                Return Nothing
            Else
                Return CType(mDataRow("Logo"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("Logo") = Value
        End Set
    End Property
    <DisplayName("Bank Details")>
    <RadPropertyKey(TABLE_NAME, "BankDetails")>
    <DataType(DataType.MultilineText)>
    Public Property BankDetails() As String
        Get
            Return CStr(mDataRow("BankDetails"))
        End Get
        Set(ByVal Value As String)
            mDataRow("BankDetails") = Trim(Value)
        End Set
    End Property
    <DisplayName("Use Custom Order Number")>
    <RadPropertyKey(TABLE_NAME, "UseCustomOrderNumber")>
    <UIHint("CheckBox")>
    Public Property UseCustomOrderNumber() As Boolean
        Get
            Return CBool(mDataRow("UseCustomOrderNumber"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("UseCustomOrderNumber") = Value
        End Set
    End Property
    <DisplayName("Exclude From Accounting Export")>
    <RadPropertyKey(TABLE_NAME, "ExcludeFromAccountingExport")>
    <UIHint("CheckBox")>
    Public Property ExcludeFromAccountingExport() As Boolean
        Get
            Return CBool(mDataRow("ExcludeFromAccountingExport"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ExcludeFromAccountingExport") = Value
        End Set
    End Property
    ''' <summary>
    ''' This flag selects between the two lists in FetchListForComboControlByIsParent. Nothing in
    ''' this class requires a marketer referenced as a parent to have it set.
    ''' </summary>
    <DisplayName("Is Parent")>
    <RadPropertyKey(TABLE_NAME, "IsParentMarketer")>
    <UIHint("CheckBox")>
    Public Property IsParentMarketer() As Boolean
        Get
            Return CBool(mDataRow("IsParentMarketer"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IsParentMarketer") = Value
        End Set
    End Property
    <DisplayName("Parent")>
    <RadPropertyKey(TABLE_NAME, "ParentMarketerId")>
    <Required(ErrorMessage:="Parent is required")>
    <UIHint("DDLMarketers")>
    <RadListFilter(True, 0)>
    Public Property ParentMarketerId() As Integer
        Get
            ' The column defaults to -1, so a new marketer reads as having no parent until this is
            ' set, and ParentMarketer treats -1 as that case.
            Return CInt(mDataRow("ParentMarketerId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ParentMarketerId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Cache for ParentMarketer. It holds a separate Marketer on the same system arguments and
    ''' transaction, and it is created, reloaded or dropped only through that property.
    ''' </summary>
    Private _parentMarketer As Marketer
    Public ReadOnly Property ParentMarketer() As Marketer
        Get
            ' On first access the cache starts as a blank new record with ID 0, so any parent id
            ' other than 0 triggers the comparison below.
            If _parentMarketer Is Nothing Then
                _parentMarketer = New Marketer(mSysArgs, mDbTransaction)
                _parentMarketer.AddNew()
            End If
            With _parentMarketer
                ' For example, with ParentMarketerId 7 the blank cache has ID 0, so record 7 is
                ' opened; on the next access the cache ID is 7 and no query runs. If
                ' ParentMarketerId later becomes 9, the same instance is reopened on 9.
                If CInt(.ID) <> Me.ParentMarketerId Then
                    ' A parent id of -1 yields a blank, unsaved marketer and no lookup. Any other
                    ' id is opened, and the cached instance is reused until ParentMarketerId
                    ' changes.
                    If Me.ParentMarketerId = -1 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult = .OpenRecord(Me.ParentMarketerId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next access creates a
                            ' fresh instance instead of reusing one left in a failed state.
                            _parentMarketer = Nothing
                            ' The message joins the class name with the open error, so callers of
                            ' this property must handle an exception rather than a result code.
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", objResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _parentMarketer
        End Get
    End Property
    <DisplayName("Use Details For Credit Notes")>
    <RadPropertyKey(TABLE_NAME, "UseDetailsForCreditNotes")>
    <UIHint("CheckBox")>
    Public Property UseDetailsForCreditNotes() As Boolean
        Get
            Return CBool(mDataRow("UseDetailsForCreditNotes"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("UseDetailsForCreditNotes") = Value
        End Set
    End Property
    ''' <summary>
    ''' Declared as multiline text with no length limit; only leading and trailing spaces are
    ''' trimmed.
    ''' </summary>
    <DisplayName("Default Order Document Email Address")>
    <RadPropertyKey(TABLE_NAME, "DefaultOrderDocumentEmailAddress")>
    <DataType(DataType.MultilineText)>
    Public Property DefaultOrderDocumentEmailAddress() As String
        Get
            Return CStr(mDataRow("DefaultOrderDocumentEmailAddress"))
        End Get
        Set(ByVal Value As String)
            mDataRow("DefaultOrderDocumentEmailAddress") = Trim(Value)
        End Set
    End Property
    <DisplayName("Port Code")>
    <RadPropertyKey(TABLE_NAME, "PortCode")>
    <StringLength(50)>
    Public Property PortCode() As String
        Get
            Return CStr(mDataRow("PortCode"))
        End Get
        Set(ByVal Value As String)
            mDataRow("PortCode") = Trim(Value)
        End Set
    End Property
    Public Overrides Sub AddNew()
        ' OldId 0 and EmptyDateValue mark a fresh, undeleted record. CreatedDateTime uses the
        ' local clock and is not part of the INSERT.
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        ' The row is replaced, so unsaved edits and any previously loaded record on this instance
        ' are dropped.
        mDataRow = Me.CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' The data is kept but the key is reset, so the next save inserts a copy. The copy fails the
    ''' code uniqueness check until MarketerCode is changed. Its old ConcurTimeStamp is ignored
    ''' because the insert parameter is output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        ' Setting the key to 0 makes ID read 0, so the Id <> 0 condition in
        ' ValidateRecordUsingDatabase no longer excludes the source row, which then counts as a
        ' clash.
        mDataRow("MarketerId") = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id returns False without querying.
        If IsDBNull(value) Then Return False
        Dim objFilter As New Marketer.FilterArguments
        With objFilter
            ' Clearing first removes the default DeletedDate parameter the FilterArguments
            ' constructor adds, leaving the id as the only condition.
            .ClearFilterParameters()
            ' CInt turns a numeric string such as "12" into 12 and throws for text that is not
            ' numeric.
            .Id = CInt(value)
        End With
        Return Me.RecordExists(objFilter)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim objData As Marketer = New Marketer(mSysArgs, mDbTransaction)
        ' The template row comes from a fresh instance's table, so the column defaults in
        ' mDataTableInit apply.
        Dim objRow As DataRow = objData.mDataTable.NewRow
        MyBase.InitDataRow(dataRow, objRow, Marketer.FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' The generic base lookup is fixed to Integer because MarketerId is an Integer column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    ''' <summary>
    ''' Each call returns a new array, because FieldNames.ToArray builds one on every call.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return Marketer.FieldNames.ToArray()
    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
        ' CInt turns Nothing into 0, which this compares against. Non-numeric input throws before
        ' any query runs.
        If CInt(value) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidationRequiredField, "Unable to open record where Id has not been specified.")
        End If

        Dim objFilter As New Marketer.FilterArguments
        With objFilter
            ' As in RecordExists, the default DeletedDate parameter is cleared, so the id is the
            ' only condition on the lookup.
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        ' DeleteRecord, ParentMarketer and ReActivateRecord all load through this path, so the row
        ' ends up filled by OpenRecordByFilterArguments.
        Return Me.OpenRecordByFilterArguments(objFilter)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByMarketerCode(ByVal marketerCode As String) As IMethodResult
        Dim objFilter As New Marketer.FilterArguments
        With objFilter
            .ClearFilterParameters()
            ' The code is compared with the default "=" operator. Codes saved through this class
            ' are checked for uniqueness across all rows, deleted ones included, so one match is
            ' expected.
            .MarketerCode = marketerCode
        End With
        Return Me.OpenRecordByFilterArguments(objFilter)
    End Function
    Public Function RecordExistsForMarketerCode(ByVal marketerCode As String) As Boolean
        Dim objFilter As New Marketer.FilterArguments
        With objFilter
            .ClearFilterParameters()
            ' Same filter as OpenRecordByMarketerCode, answered as a Boolean.
            .MarketerCode = marketerCode
        End With
        Return Me.RecordExists(objFilter)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The Insert or Update action is fixed from mbIsNew before anything else runs and is used
        ' for both the broadcast and the audit. After AddNew it is Insert; after an open it is
        ' Update.
        Dim objResult As IMethodResult = New MethodResult()
        Dim rsAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then rsAction = IObjectEvents.zalbeRexAction.Insert Else rsAction = IObjectEvents.zalbeRexAction.Update

        ' Service and self-hosted desktop clients hand the whole save to DalvaVanProvider.
        ' Validation, SQL, audit and timestamp handling below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.DesktopClientSelfHost
                Dim objDataResult As New MethodResult
                ' For these clients nothing is checked locally, and mbIsNew, OldId and the row
                ' state are not updated here; success or failure is whatever the provider reports.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, objDataResult.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(rsAction, Me.ID)
                    objDataResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objDataResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return objDataResult
        End Select

        ' All validation runs before the HasChanges test. An unchanged record with a duplicate
        ' code or a stale timestamp still returns validation errors rather than Success.
        Me.ReOpenRequired = False
        ' ValidateRecord supplies field errors such as a blank code. A code of only spaces is
        ' already "" after the setter's trim and fails here.
        Dim results As List(Of IValidateRecordResult) = Me.ValidateRecord
        ' Database checks add to the same list, so field, uniqueness and timestamp errors come
        ' back together in one result.
        Me.ValidateRecordUsingDatabase(results)
        ' Any validation error, whether from fields or from the database, returns before
        ' HasChanges is checked and before any SQL runs, and the result carries the whole list.
        If results.Count > 0 Then Return New MethodResult(results)
        If Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success) 'No changes to save.
        End If

        Try
            ' SaveRecordDbCommandCreate receives mbIsNew as its insert flag, so the command text
            ' and the timestamp parameter direction agree.
            Dim cmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows affected is read only as a concurrency clash. ReOpenRequired tells the
            ' caller the row must be reloaded before another attempt.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If


            ' The new key comes from the ReturnId output parameter and is stored only on insert.
            ' An update keeps the existing MarketerId.
            If mbIsNew = True Then mDataRow("MarketerId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            If ("ConcurTimeStamp").Length > 0 Then
                ' After either command, the SELECT in the batch has set this output, so the row
                ' now holds the server's current stamp. Without it, the next UPDATE would send the
                ' old stamp and report ConcurrencyError.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If


            ' The audit is written while the DataRow still holds its original values.
            ' AcceptChanges on the next step discards them.
            Me.SaveRecordAudit(rsAction)

            ' AcceptChanges turns the saved values into the row's original values, so the row
            ' reads as unchanged until the next edit.
            mDataRow.AcceptChanges()

            ' The broadcast carries the ID as it stands after the save, which for an insert is the
            ' new key from ReturnId.
            If broadCastEvents Then Me.Broadcast(rsAction, Me.ID)

            ' OldId now follows the saved key, so the next update's @WhereId and timestamp check
            ' target this row. Clearing mbIsNew makes the next save an UPDATE.
            Me.OldId = Me.ID
            mbIsNew = False

            objResult.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' On any exception the row is not accepted and mbIsNew keeps its value. A retry
            ' repeats the same insert or update.
            objResult = New MethodResult("Error Saving Marketer", ex)
        End Try

        ' The possible results are Success, ConcurrencyError with ReOpenRequired set, validation
        ' errors, or a failure wrapping the exception. Only Success updates OldId and mbIsNew.
        Return objResult
    End Function
    ''' <summary>
    ''' Service and self-hosted desktop clients pass the checked and unchecked lists to
    ''' DalvaVanProvider. Other clients process them locally on this instance, so the call changes
    ''' its row and its EnforceDelete flag.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.DesktopClientSelfHost
                Dim objResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, objResult.ErrorMessage) = True Then
                    objResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return objResult
        End Select

        Dim intMarketerId As Integer = CInt(parentId)
        Dim objFilter As New Marketer.FilterArguments


        With objFilter

        For i As Integer = 0 To checkedValues.Length - 1
            Dim intCheckedId As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()
                If RecordExists(objFilter) = False Then
                    Me.AddNew()
                    Dim result As IMethodResult = Me.SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                End If
        Next

        For i As Integer = 0 To unCheckedValues.Length - 1
            Dim intUnCheckedId As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            ' Each unchecked id becomes an id-only filter after the default parameter is cleared.
            ' Ids that do not exist are passed over without error.
            .Id = intUnCheckedId
            If RecordExists(objFilter) = True Then
                ' EnforceDelete is set before the delete and stays set after this method returns,
                ' so later deletes on this instance also run with it. The first failing delete
                ' returns at once, and the deletes made before it remain.
                Me.EnforceDelete = True
                Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(objFilter, False, True)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            End If
        Next

        End With


        ' Reached when every id is handled, including when both arrays are empty.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' The command text follows mbIsNew while the parameters follow bIsInsert, so callers must pass
    ''' a bIsInsert equal to mbIsNew; SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        If mbIsNew = True Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New Text.StringBuilder

            ' The column list and the VALUES list are paired by position, but parameters are bound
            ' by name in SaveRecordDbCommandCreateAddParameters. Both lists and that method must
            ' change together.
            sb.Append("INSERT INTO [dbo].[Marketer](")
            sb.Append("MarketerCode")
            sb.Append(", MarketerDescription")
            sb.Append(", DeletedDate")
            sb.Append(", MarketerAddress")
            sb.Append(", UseDetailsForDespatchDocuments")
            sb.Append(", ReportAddress")
            sb.Append(", Phone")
            sb.Append(", Fax")
            sb.Append(", Email")
            sb.Append(", WebAddress")
            sb.Append(", GSTNumber")
            sb.Append(", ABNNumber")
            sb.Append(", Logo")
            sb.Append(", BankDetails")
            sb.Append(", UseCustomOrderNumber")
            sb.Append(", ExcludeFromAccountingExport")
            sb.Append(", IsParentMarketer")
            sb.Append(", ParentMarketerId")
            sb.Append(", UseDetailsForCreditNotes")
            sb.Append(", DefaultOrderDocumentEmailAddress")
            sb.Append(", PortCode")
            sb.Append(") VALUES(")
            sb.Append(" @MarketerCode")
            sb.Append(", @MarketerDescription")
            sb.Append(", @DeletedDate")
            sb.Append(", @MarketerAddress")
            sb.Append(", @UseDetailsForDespatchDocuments")
            sb.Append(", @ReportAddress")
            sb.Append(", @Phone")
            sb.Append(", @Fax")
            sb.Append(", @Email")
            sb.Append(", @WebAddress")
            sb.Append(", @GSTNumber")
            sb.Append(", @ABNNumber")
            sb.Append(", @Logo")
            sb.Append(", @BankDetails")
            sb.Append(", @UseCustomOrderNumber")
            sb.Append(", @ExcludeFromAccountingExport")
            sb.Append(", @IsParentMarketer")
            sb.Append(", @ParentMarketerId")
            sb.Append(", @UseDetailsForCreditNotes")
            sb.Append(", @DefaultOrderDocumentEmailAddress")
            sb.Append(", @PortCode")
            ' SCOPE_IDENTITY is limited to this batch, so identities generated elsewhere cannot be
            ' returned as the new key. The same SELECT also reads back the timestamp the server
            ' stored. MarketerId, CreatedDateTime and ConcurTimeStamp are not in the column list,
            ' so the CreatedDateTime set in AddNew is never sent.
            sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Marketer] WHERE MarketerId= SCOPE_IDENTITY()")

        ' The command text holds named placeholders only. SaveRecordDbCommandCreateAddParameters
        ' adds every value, including the two outputs read back after execution.
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New Text.StringBuilder

        sb.Append("UPDATE [dbo].[Marketer] SET ")
        ' SaveRecordUpdateSQLGet builds the SET list, and its parameter names must match those
        ' added in SaveRecordDbCommandCreateAddParameters.
        sb.Append(SaveRecordUpdateSQLGet())
        ' The timestamp in the WHERE clause is the optimistic lock. If another user has saved this
        ' row since it was loaded, the stored ConcurTimeStamp differs, no row is updated, and
        ' SaveRecord reports ConcurrencyError. The row is found by OldId (bound to @WhereId), not
        ' by the current ID value.
        sb.Append(" WHERE MarketerId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This reads the new timestamp back into the InputOutput parameter so the next save from
        ' this object compares against the fresh value. It also sets @ReturnId to the key, so both
        ' commands expose the same output parameters.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Marketer] WHERE MarketerId=@WhereId")


        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId is OldId, the key the row was loaded or last saved with. For example, after
        ' record 12 is opened, the UPDATE targets 12 even if the ID in the row has since been
        ' changed.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "MarketerCode", DbType.String, Me.MarketerCode)
        myDb.AddInParameter(myDbCommand, "MarketerDescription", DbType.String, Me.DescriptionField)
        ' A record that is not deleted sends EmptyDateValue, so the column stores that value
        ' rather than NULL.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "MarketerAddress", DbType.String, Me.MarketerAddress)
        myDb.AddInParameter(myDbCommand, "UseDetailsForDespatchDocuments", DbType.Boolean, Me.UseDetailsForDespatchDocuments)
        myDb.AddInParameter(myDbCommand, "ReportAddress", DbType.String, Me.ReportAddress)
        myDb.AddInParameter(myDbCommand, "Phone", DbType.String, Me.Phone)
        myDb.AddInParameter(myDbCommand, "Fax", DbType.String, Me.Fax)
        myDb.AddInParameter(myDbCommand, "Email", DbType.String, Me.Email)
        myDb.AddInParameter(myDbCommand, "WebAddress", DbType.String, Me.WebAddress)
        myDb.AddInParameter(myDbCommand, "GSTNumber", DbType.String, Me.GstNumber)
        myDb.AddInParameter(myDbCommand, "ABNNumber", DbType.String, Me.AbnNumber)
        ' With no logo, DBNull is sent so the column is stored as NULL.
        If Logo Is Nothing OrElse IsDBNull(Logo) Then
            myDb.AddInParameter(myDbCommand, "Logo", DbType.Binary, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "Logo", DbType.Binary, Me.Logo)
        End If
        myDb.AddInParameter(myDbCommand, "BankDetails", DbType.String, Me.BankDetails)
        myDb.AddInParameter(myDbCommand, "UseCustomOrderNumber", DbType.Boolean, Me.UseCustomOrderNumber)
        myDb.AddInParameter(myDbCommand, "ExcludeFromAccountingExport", DbType.Boolean, Me.ExcludeFromAccountingExport)
        myDb.AddInParameter(myDbCommand, "IsParentMarketer", DbType.Boolean, Me.IsParentMarketer)
        ' The -1 default is sent as it is, so a marketer with no parent stores -1 in
        ' ParentMarketerId.
        myDb.AddInParameter(myDbCommand, "ParentMarketerId", DbType.Int32, Me.ParentMarketerId)
        myDb.AddInParameter(myDbCommand, "UseDetailsForCreditNotes", DbType.Boolean, Me.UseDetailsForCreditNotes)
        myDb.AddInParameter(myDbCommand, "DefaultOrderDocumentEmailAddress", DbType.String, Me.DefaultOrderDocumentEmailAddress)
        myDb.AddInParameter(myDbCommand, "PortCode", DbType.String, Me.PortCode)

            ' The timestamp parameter is added through SqlCommand, so this only works when mDb
            ' hands out SQL Server commands. On insert it is output only, because there is no
            ' prior stamp. On update it carries the loaded stamp in and the new one out.
            Dim param As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' The direction depends on the insert flag, not on whether a stamp is loaded. An
            ' insert never sends a stamp, and an update always sends the current ConcurTimeStamp.
            If bIsInsert Then
                param.Direction = ParameterDirection.Output
            Else
                param.Direction = ParameterDirection.InputOutput
                param.Value = Me.ConcurTimeStamp
            End If
        ' ReturnId is an output on both commands; SaveRecord reads it only for an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' ValidateRecord checks only the values in memory and returns an empty list when they pass.
    ''' ValidateRecordUsingDatabase adds the database checks separately.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
        ' A code entered as spaces is stored as "" by the trimming setter, so it fails this check
        ' just as an empty one does.
        If String.IsNullOrEmpty(Me.MarketerCode) = True Then results.Add(New ValidateRecordResult("MarketerCode", "Code must be specified."))
        If String.IsNullOrEmpty(Me.DescriptionField) = True Then results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        ' Only 0 is rejected here. The column default is -1 (see mDataTableInit), so a new record
        ' passes unless ParentMarketerId is set to 0.
        If Me.ParentMarketerId = Nothing Then results.Add(New ValidateRecordResult("ParentMarketerId", "Parent must be specified."))

        Return results
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim objFilter As New Marketer.FilterArguments
        With objFilter
            ' Clearing the default DeletedDate parameter makes deleted rows count as well, which
            ' is why the message points at deleted records that may need reactivating.
            .ClearFilterParameters()
            .MarketerCode = Me.MarketerCode
            ' Excluding this record's own ID stops an edit from clashing with itself. For a new or
            ' cloned record ID is 0, so every existing row with the same code counts.
            .Id("<>") = CInt(Me.ID)
            ' Any count above zero adds one error, however many rows clash.
            If Me.RecordCount(objFilter) > 0 Then
                errors.Add(New ValidateRecordResult("MarketerCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' The stale-edit check here gives an early, readable error. The timestamp in the UPDATE
        ' WHERE clause still covers a save that lands between this check and the write.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp").Length = Nothing Then Return True

        Dim objFilter As New Marketer.FilterArguments
        With objFilter
            .ClearFilterParameters()
            ' OldId is used because it is the key the timestamp was loaded with.
            .Id = CInt(Me.OldId)
            ' The stamp loaded with the row is sent together with OldId, and the base check
            ' compares the pair with the stored row.
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return MyBase.IsTimeStampCurrent(objFilter)
    End Function

    ''' <summary>
    ''' The target is loaded into this instance's row before it is deleted, so any unsaved edits on
    ''' this object are replaced.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) only matches a boxed Integer zero. A zero of another numeric type, or the
        ' string "0", passes this check.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidationRequiredField, "Unable to delete " & Me.ClassNameAsWords & " & record where MarketerId has not been specified.")
        Dim objResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.DesktopClientSelfHost
                objResult = New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings directly. The local open,
                ' order check and audit below do not run for these clients.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, objResult.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    objResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return objResult

        End Select

        Try
            ' The record is opened even when EnforceDelete is set, so an id that cannot be opened
            ' returns the open's failure before anything is deleted.
            objResult = Me.OpenRecord(value)
            ' A record whose DeletedDate is before the server's current date is treated as already
            ' deleted. Without EnforceDelete, this call returns Success and changes nothing.
            If objResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

            ' ignoreWarnings is forced to True here, so only errors from DeleteRecordOK can stop
            ' the delete, whatever the caller passed.
            objResult = Me.DeleteRecordOK(value, True)
            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

            ' DeleteChildren runs after DeleteRecordOK has already refused a marketer with orders,
            ' and before the row itself is deleted.
            objResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then Return objResult

            Dim objFilter As New Marketer.FilterArguments
            With objFilter
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' The delete command is built from a filter holding only this id.
            Using cmd As DbCommand = CreateDeleteDbCommand(objFilter)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            Me.RecordIsDeleted = True
            ' The audit and the broadcast happen only after the delete command completes without
            ' an exception.
            Me.DeleteRecordAudit()
            If broadCastEvents = True Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, such as a foreign key in another
            ' table still pointing at this row. It gets a specific message, and any other failure
            ' gets a generic one.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Marketer' Record: " + ex.Message, ex)
            End If
        End Try

    End Function
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as FailedValidationRequiredField, and both the provider path and the
        ' local path return that status whenever deletion is refused.
        Dim objResult As New MethodResult(IMethodResult.MethodResultStatus.FailedValidationRequiredField)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.DesktopClientSelfHost
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objResult.ErrorMessage, objResult.WarningMessage, ignoreWarnings) = True Then
                    objResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    objResult.Result = IMethodResult.MethodResultStatus.FailedValidationRequiredField
                End If
                Return objResult
        End Select
        With objResult
            Dim strClassName As String = Me.ClassNameAsWords
            Dim intOrderCount As Integer
            Dim objOrder As Order
            ' A separate Order on the same transaction counts the orders. For example, three
            ' orders give "Marketer is currently assigned to 3 " followed by the order class name
            ' and the refusal text.
            objOrder = New Order(mSysArgs, mDbTransaction)
            ' The order count is taken as of the local clock, while DeleteRecord compares against
            ' the server date.
            intOrderCount = objOrder.RecordCountByMarketerId(CInt(value), DateTime.Now)
            ' Messages are appended, so several blocking reasons can be returned at once. Any
            ' error text makes the result a failure.
            If intOrderCount > 0 Then .ErrorMessage &= strClassName & " is currently assigned to " & intOrderCount & " " & objOrder.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End With
        ' Errors always block. Warnings block only when ignoreWarnings is False. A returned
        ' failure keeps the FailedValidationRequiredField status set at the start.
        If Len(objResult.ErrorMessage) > 0 Then Return objResult
        ' With ignoreWarnings set, a new Success result is returned and any warning text is
        ' dropped. The local path adds no warning text, so without that flag the method reaches
        ' the final Success.
        If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(objResult.WarningMessage) > 0 Then Return objResult
        objResult.Result = IMethodResult.MethodResultStatus.Success
        Return objResult
    End Function
    ''' <summary>
    ''' The base method gets a separate Marketer built from mSysArgs alone, without this instance's
    ''' transaction, to process the ids.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New Marketer(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim objFilter As New Marketer.FilterArguments
        ' The default filter is used, with no broadcast and warnings not ignored.
        Return DeleteRecordsByFilterArguments(objFilter, False, False)
    End Function
    ''' <summary>
    ''' No child records are deleted for a marketer here, and the Try returns Success. Orders are
    ''' guarded by DeleteRecordOK instead.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " + "Marketer", ex)
        End Try

    End Function
    Private Function GetDeleteFilterArguments() As Marketer.FilterArguments
        Dim delFilterArgs As New Marketer.FilterArguments
        ' With EnforceDelete, the parameters the constructor adds are cleared before the caller's
        ' own filter is applied.
        If Me.EnforceDelete = True Then delFilterArgs.ClearFilterParameters()
        Return delFilterArgs
    End Function
    ''' <summary>
    ''' For example, value 5 targets every marketer whose ParentMarketerId is 5, combined with the
    ''' default DeletedDate parameter unless EnforceDelete has cleared it.
    ''' </summary>
    Public Function DeleteRecordsByParentMarketerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As Marketer.FilterArguments = GetDeleteFilterArguments()
            filterArgs.ParentMarketerId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If ("DeletedDate").Length = Nothing Then Return
        ' Reactivation works on a separate instance, so this object's row and any pending edits
        ' are left as they are.
        Dim objData As New Marketer(mSysArgs, mDbTransaction)
        ' Because the open runs on a separate instance, an id that cannot be opened throws an
        ' ApplicationException carrying the open error.
        Dim result As IMethodResult = objData.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        ' The deleted date must be read before it is cleared on the next line. It is moved one
        ' minute earlier to serve as the cutoff for child orders; for example, a deletion at 14:05
        ' gives 14:04.
        Dim originalDeletedDate As Date = objData.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter.
        objData.DeletedDate = Constants.EmptyDateValue
        ' Reactivation goes through the normal save, so the code uniqueness and timestamp checks
        ' apply. If another active record now uses the same code, this throws.
        result = objData.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        ' Orders are reactivated only after the marketer's own save has succeeded, using the
        ' original id and the cutoff one minute earlier.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub
    ''' <summary>
    ''' The default FilterArguments is passed, so the DeletedDate parameter from its constructor
    ''' applies to this list.
    ''' </summary>
    Public Function Marketers() As System.Linq.IQueryable(Of Marketer)
        Return Marketers(New FilterArguments)
    End Function
    ''' <summary>
    ''' Rows are loaded into a List, each through OpenRecordByDataRow on a new instance, and only
    ''' then converted.
    ''' </summary>
    Private Function Marketers(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of Marketer)
        Dim objCol As New List(Of Marketer)
        ' This column list must match GetOpenRecordSelect, ListAsMarketers,
        ' FieldNames.OpenRecordSelect and the columns built in mDataTableInit. A new column also
        ' needs the INSERT, the parameters and the filter and name mappings.
        Dim strSelectSql As String = "SELECT  MarketerId, MarketerCode, MarketerDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, MarketerAddress, UseDetailsForDespatchDocuments, ReportAddress, Phone, Fax, Email, WebAddress, GSTNumber, ABNNumber, Logo, BankDetails, UseCustomOrderNumber, ExcludeFromAccountingExport, IsParentMarketer, ParentMarketerId, UseDetailsForCreditNotes, DefaultOrderDocumentEmailAddress, PortCode FROM [dbo].[Marketer]"
        Dim strOrderBySql As String = String.Empty
        Dim dat As DataTable
        ' Data.CreateCommand adds the filter's conditions and parameters to this SELECT. The empty
        ' ORDER BY leaves the row order to the database.
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelectSql, strOrderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dat.Rows
            Dim obj As New Marketer(mSysArgs, mDbTransaction)
            ' Each row gets its own instance that shares this object's system arguments and
            ' transaction.
            obj.OpenRecordByDataRow(row)
            objCol.Add(obj)
        Next
        ' The rows are loaded in full first. LINQ applied to the returned IQueryable runs in
        ' memory over this array and does not query the database.
        Return objCol.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New Marketer.FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.DesktopClientSelfHost
                ' Service and self-hosted desktop clients get the list from DalvaVanProvider. The
                ' SQL below is not used for them.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim strSql1 As String
        Dim strSql2 As String
        Dim strSql3 As String

        ' Only the empty OptionalStringArgument is supported. Any other value throws.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSql1 = Marketer.LIST_SQL
                strSql2 = Marketer.LIST_SQL_ORDER_BY
                strSql3 = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE clause comes from the filter's parameters, including the default DeletedDate
        ' parameter when the caller has not cleared it.
        Dim strSql4 As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim dat As DataTable
        ' The command joins the list SELECT, the filter's WHERE clause and the ORDER BY on
        ' description.
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql1, strSql4, strSql2, strSql3)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Return dat
    End Function
    ''' <summary>
    ''' The parameterless form uses a default FilterArguments, so the DeletedDate parameter from its
    ''' constructor applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable Implements ICharacteristicType.FetchListForComboControl
        Return Me.FetchListForComboControl(New Marketer.FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSelectSql As String, strOrderBySql As String, strWhereSql As String, strSelectSql2 As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelectSql2 = ""
                strOrderBySql = ""
                strSelectSql = "SELECT  [dbo].[Marketer].MarketerId As [ID], [dbo].[Marketer].MarketerCode AS [Code] FROM [dbo].[Marketer]"
                strOrderBySql = " ORDER BY [dbo].[Marketer].MarketerCode ASC"
                ' The combo list returns ID, Code and Description, sorted by code and then by
                ' description.
                strSelectSql = "SELECT  [dbo].[Marketer].MarketerId As [ID], [dbo].[Marketer].MarketerCode AS [Code], [dbo].[Marketer].MarketerDescription AS [Description] FROM [dbo].[Marketer]"
                strOrderBySql = " ORDER BY [dbo].[Marketer].MarketerCode ASC, [dbo].[Marketer].MarketerDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The filter's parameters become the WHERE clause, which is passed to the base overload
        ' together with the SELECT and the ORDER BY.
        strWhereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSelectSql, strWhereSql, strOrderBySql, strSelectSql2)

    End Function
    ''' <summary>
    ''' Uniqueness is checked against rows already in an in-memory DataTable, with no database
    ''' query. The code column name is first mapped through GetMappedFieldNames so it matches that
    ''' table's naming.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim fields() As String = {"MarketerCode"}
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim strOrderBySql As String = String.Empty
        Return FetchList(filterArgs, strOrderBySql)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter becomes a default one. Any filter passed in must be a
        ' Marketer.FilterArguments, because the Id check below casts it and throws otherwise.
        If filterArgs Is Nothing Then filterArgs = New Marketer.FilterArguments
        ' When no Id filter is given, Id > 0 is added. This keeps the -1 and 0 ids out of these
        ' lists.
        If CType(filterArgs, Marketer.FilterArguments).Id = Nothing Then CType(filterArgs, Marketer.FilterArguments).Id(">") = 0
        Dim strSelectSql As String, strWhereSql As String, strSelectSql2 As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelectSql = "SELECT [dbo].[Marketer].MarketerId AS [ID], [dbo].[Marketer].MarketerCode AS [Code], [dbo].[Marketer].MarketerDescription AS [Description], [dbo].[Marketer].DeletedDate AS [Deleted Date], [dbo].[Marketer].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Marketer].MarketerAddress AS [Address], [dbo].[Marketer].UseDetailsForDespatchDocuments AS [Use Details For Despatch Documents], [dbo].[Marketer].ReportAddress AS [Report Address], [dbo].[Marketer].Phone AS [Phone], [dbo].[Marketer].Fax AS [Fax], [dbo].[Marketer].Email AS [Email], [dbo].[Marketer].WebAddress AS [Web Address], [dbo].[Marketer].GSTNumber AS [GSTNumber], [dbo].[Marketer].ABNNumber AS [ABNNumber], [dbo].[Marketer].Logo AS [Logo], [dbo].[Marketer].BankDetails AS [Bank Details], [dbo].[Marketer].UseCustomOrderNumber AS [Use Custom Order Number], [dbo].[Marketer].ExcludeFromAccountingExport AS [Exclude From Accounting Export], [dbo].[Marketer].IsParentMarketer AS [Is Parent], Marketer_0.MarketerId AS ParentMarketerId, Marketer_0.MarketerDescription AS [Parent], [dbo].[Marketer].UseDetailsForCreditNotes AS [Use Details For Credit Notes], [dbo].[Marketer].DefaultOrderDocumentEmailAddress AS [Default Order Document Email Address], [dbo].[Marketer].PortCode AS [Port Code] FROM [dbo].[Marketer]  INNER JOIN dbo.[Marketer] ON [dbo].[Marketer].[ParentMarketerId] = dbo.[Marketer].[MarketerId]"
                strSelectSql2 = ""
                ' The table is joined to itself as PM for the parent's description. Because the
                ' join is INNER, a marketer whose ParentMarketerId has no matching row is left
                ' out.
                strSelectSql = "SELECT [dbo].[Marketer].MarketerId AS [ID], [dbo].[Marketer].MarketerCode AS [Code], [dbo].[Marketer].MarketerDescription AS [Description], [dbo].[Marketer].DeletedDate AS [Deleted Date], [dbo].[Marketer].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Marketer].MarketerAddress AS [Address], [dbo].[Marketer].UseDetailsForDespatchDocuments AS [Use Details For Despatch Documents], [dbo].[Marketer].ReportAddress AS [Report Address], [dbo].[Marketer].Phone AS [Phone], [dbo].[Marketer].Fax AS [Fax], [dbo].[Marketer].Email AS [Email], [dbo].[Marketer].WebAddress AS [Web Address], [dbo].[Marketer].GSTNumber AS [GSTNumber], [dbo].[Marketer].ABNNumber AS [ABNNumber], [dbo].[Marketer].Logo AS [Logo], [dbo].[Marketer].BankDetails AS [Bank Details], [dbo].[Marketer].UseCustomOrderNumber AS [Use Custom Order Number], [dbo].[Marketer].ExcludeFromAccountingExport AS [Exclude From Accounting Export], [dbo].[Marketer].IsParentMarketer AS [Is Parent], [dbo].[Marketer].PortCode AS [Port Code], PM.MarketerDescription AS [Parent], [dbo].[Marketer].UseDetailsForCreditNotes AS [Use Details For Credit Notes] FROM [dbo].[Marketer]  INNER JOIN dbo.[Marketer] AS PM ON [dbo].[Marketer].[ParentMarketerId] = PM.[MarketerId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhereSql = Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql is passed through unchanged; the one-argument FetchList passes an empty
        ' string, which leaves the row order to the database.
        Return FetchList(filterArgs, strSelectSql, strWhereSql, orderBySql, strSelectSql2)

    End Function
    ''' <summary>
    ''' For other clients there is no named fetch, so every fetchName throws a SystemException that
    ''' names it and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.DesktopClientSelfHost
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' For other clients every methodName is refused: errmsg names the method and the type, and
    ''' False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.DesktopClientSelfHost
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' The DataSet form behaves the same way: the provider handles Service and self-hosted clients,
    ''' and every other client gets False with an error message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.DesktopClientSelfHost
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
    Public Function ListAsMarketers() As List(Of Marketer)
        ' Nothing is passed as the filter, unlike Marketers, which passes a new FilterArguments,
        ' so the constructor's default DeletedDate parameter is not supplied for this list.
        Return ListAsMarketers(Nothing)
    End Function
    Private Function ListAsMarketers(ByVal filterArgs As IFilterArguments) As List(Of Marketer)
        Dim objCol As New List(Of Marketer)
        Dim strSelectSql As String = "SELECT  MarketerId, MarketerCode, MarketerDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, MarketerAddress, UseDetailsForDespatchDocuments, ReportAddress, Phone, Fax, Email, WebAddress, GSTNumber, ABNNumber, Logo, BankDetails, UseCustomOrderNumber, ExcludeFromAccountingExport, IsParentMarketer, ParentMarketerId, UseDetailsForCreditNotes, DefaultOrderDocumentEmailAddress, PortCode FROM [dbo].[Marketer]"
        Dim strOrderBySql As String = String.Empty
        Dim dat As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelectSql, strOrderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dat.Rows
            Dim obj As New Marketer(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objCol.Add(obj)
        Next
        ' The rows are built the same way as in Marketers, one instance per row on this
        ' transaction, but returned as a List that callers can change.
        Return objCol
    End Function

    ''' <summary>
    ''' These helpers filter on DeletedDate &gt;= the given date.
    ''' </summary>
    Public Function MarketersByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of Marketer)
        ' Each helper here builds its own FilterArguments, so the constructor's default
        ' DeletedDate parameter is in place before the >= condition is set on the same column.
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = value
        End With
        Return Marketers(objFilter)
    End Function
    ''' <summary>
    ''' Same condition as MarketersByDeletedDate, returned through ListAsDataTable, so Service and
    ''' self-hosted clients get the list from DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsDataTable(objFilter)
    End Function
    ''' <summary>
    ''' Same condition again, returned as a List of Marketer objects.
    ''' </summary>
    Public Function ListAsMarketersByDeletedDate(ByVal value As Date) As List(Of Marketer)
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsMarketers(objFilter)
    End Function
    ''' <summary>
    ''' Same condition, returned as ID, Code and Description rows for a combo box.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = value
        End With
        Return Me.FetchListForComboControl(objFilter)
    End Function
    ''' <summary>
    ''' Both the deleted-date condition and the parent id must match.
    ''' </summary>
    Public Function MarketersByParentMarketerId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of Marketer)
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = deletedDate
            ' The parent condition is added with "=" next to the date condition; for value 5, only
            ' children of marketer 5 that meet the date condition are returned.
            .ParentMarketerId("=") = value
        End With
        Return Marketers(objFilter)

    End Function
    Public Function ListAsDataTableByParentMarketerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = deletedDate
            .ParentMarketerId("=") = value
        End With
        ' Same pair of conditions, returned through ListAsDataTable with its display captions.
        Return Me.ListAsDataTable(objFilter)
    End Function
    Public Function ListAsMarketersByParentMarketerId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Marketer)
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = deletedDate
            .ParentMarketerId("=") = value
        End With
        ' Same pair of conditions, returned as a List of Marketer objects.
        Return Me.ListAsMarketers(objFilter)
    End Function
    Public Function FetchListForComboControlByParentMarketerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = deletedDate
            .ParentMarketerId("=") = value
        End With
        ' Same pair of conditions, returned as combo rows.
        Return Me.FetchListForComboControl(objFilter)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(objFilter)
    End Function
    Public Function RecordCountByParentMarketerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = deletedDate
            .ParentMarketerId("=") = value
        End With
        ' This counts rather than loads the children; a count above zero shows that marketer value
        ' has children meeting the date condition.
        Return Me.RecordCount(objFilter)
    End Function
    Public Sub New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    ''' <summary>
    ''' Helpers that create further Marketer or Order instances mostly use this form with mSysArgs
    ''' and mDbTransaction, so their queries run in the same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords is set to "Marketer" for messages such as the ParentMarketer open error
        ' and the DeleteRecordOK order message.
        Me.ClassNameAsWords = ClassNameToText
        ' UsesDeletedDate marks this type as using a deleted date rather than a plain flag, for
        ' the base class.
        Me.UsesDeletedDate = True
    End Sub
    Public Overrides Function GetOpenRecordSelect() As String
        ' The open SELECT has no WHERE clause, which the filter supplies. Its column list matches
        ' FieldNames.OpenRecordSelect.
        Return "SELECT  MarketerId, MarketerCode, MarketerDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, MarketerAddress, UseDetailsForDespatchDocuments, ReportAddress, Phone, Fax, Email, WebAddress, GSTNumber, ABNNumber, Logo, BankDetails, UseCustomOrderNumber, ExcludeFromAccountingExport, IsParentMarketer, ParentMarketerId, UseDetailsForCreditNotes, DefaultOrderDocumentEmailAddress, PortCode FROM [dbo].[Marketer]"
    End Function
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' The getter copies the row's values into a dictionary through
            ' Data.DataRowToRecordData.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first if this instance has never been initialised.
            If mDataRow Is Nothing Then Me.NewData()
            ' The incoming values are written into the row first; the key, OldId and the deleted
            ' flag are then derived from it, in that order.
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the incoming data before mbIsNew is derived, so incoming key 12
            ' makes the next save update WHERE MarketerId = 12, while key 0 gives OldId 0 and an
            ' INSERT.
            Me.OldId = Me.ID
            ' A key of 0 marks the incoming data as new, so the next save inserts. Any other key
            ' updates the row with OldId.
            mbIsNew = (CInt(mDataRow("MarketerId")) = Nothing)
            ' The deleted flag is derived from the date rather than taken from the incoming data.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    Protected Overrides Sub mDataTableInit()
        ' A new DataTable is built for each instance, and the column order here matches
        ' FieldNames.ToArray and the full SELECT lists.
        mDataTable = New DataTable
        With mDataTable
            Dim objColumn As DataColumn
            objColumn = New DataColumn("MarketerId", GetType(Integer))
            ' Key 0 means unsaved, which RecordData and AddNew rely on.
            objColumn.DefaultValue = 0
            .Columns.Add(objColumn)
            ' String columns default to "" so the CStr getters never meet DBNull on a new row.
            objColumn = New DataColumn("MarketerCode", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("MarketerDescription", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("DeletedDate", GetType(Date))
            ' EmptyDateValue means not deleted. The DeletedDate setter and RecordData use this
            ' value to derive RecordIsDeleted.
            objColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(objColumn)
            ' There is no default here, so a new row holds DBNull until AddNew sets it. The getter
            ' handles that case.
            objColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(objColumn)
            objColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            objColumn.DefaultValue = Nothing
            .Columns.Add(objColumn)
            objColumn = New DataColumn("MarketerAddress", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("UseDetailsForDespatchDocuments", GetType(Boolean))
            objColumn.DefaultValue = False
            .Columns.Add(objColumn)
            objColumn = New DataColumn("ReportAddress", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("Phone", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("Fax", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("Email", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("WebAddress", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("GSTNumber", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("ABNNumber", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            ' Logo defaults to DBNull, so the getter returns Nothing for a new record.
            objColumn = New DataColumn("Logo", GetType(Byte()))
            objColumn.DefaultValue = DBNull.Value
            .Columns.Add(objColumn)
            objColumn = New DataColumn("BankDetails", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("UseCustomOrderNumber", GetType(Boolean))
            objColumn.DefaultValue = False
            .Columns.Add(objColumn)
            objColumn = New DataColumn("ExcludeFromAccountingExport", GetType(Boolean))
            objColumn.DefaultValue = False
            .Columns.Add(objColumn)
            objColumn = New DataColumn("IsParentMarketer", GetType(Boolean))
            objColumn.DefaultValue = False
            .Columns.Add(objColumn)
            objColumn = New DataColumn("ParentMarketerId", GetType(Integer))
            ' -1 is the "no parent" value that ParentMarketer checks for, and it passes
            ' ValidateRecord.
            objColumn.DefaultValue = -1
            .Columns.Add(objColumn)
            objColumn = New DataColumn("UseDetailsForCreditNotes", GetType(Boolean))
            objColumn.DefaultValue = False
            .Columns.Add(objColumn)
            objColumn = New DataColumn("DefaultOrderDocumentEmailAddress", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn("PortCode", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
        End With
    End Sub
    ''' <summary>
    ''' requiredField is handed to ValidateObjectCode, which decides whether an empty code fails.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try

            Dim objResult As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            ' The generic required-field message is replaced with one naming Marketer.
            If objResult.Result = IMethodResult.MethodResultStatus.FailedValidationRequiredField Then
                objResult.ErrorMessage = "Marketer is required"
                Return objResult
            End If

            ' A code that does not open a record becomes a Failed result carrying the code and the
            ' open error. On success this instance holds the opened record.
            Dim objOpen As IMethodResult = OpenRecordByMarketerCode(code)
            If (objOpen.Result <> IMethodResult.MethodResultStatus.Success) Then
                Throw New Exception(objOpen.ErrorMessage)
            End If
            objOpen = Nothing

            ' The result of the code check is returned, not the result of the open.
            Return objResult

        Catch ex As Exception
            ' Every exception ends here, including the one raised for a failed open; for code
            ' "ABC" the message begins "Error opening Marketer ABC." followed by the error text. A
            ' failure status from ValidateObjectCode other than FailedValidationRequiredField does
            ' not return early and still leads to the open.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error opening Marketer {0}. {1}", code, ex.Message))
        End Try

    End Function
    Public ReadOnly Property Orders As List(Of Order)
        Get
            Dim objData As New Order(mSysArgs, mDbTransaction)
            ' The list is fetched again on every access, using this record's CreatedDateTime as
            ' the date argument.
            Return objData.ListAsOrdersByMarketerId(CInt(Me.ID), CreatedDateTime)
        End Get
    End Property
    Public Overrides Sub ReActivateChildRecords(value As Object, ByVal originalDeletedDate As DateTime)
        ' The Order helper shares this instance's system arguments and transaction, so the
        ' reactivations run in the same transaction as the marketer's save.
        Dim objData As New Order(mSysArgs, mDbTransaction)
        ' Orders are listed from the cutoff date passed in, and each one is reactivated on its
        ' own.
        Dim objCol As List(Of Order) = objData.ListAsOrdersByMarketerId(CInt(value), originalDeletedDate)
        For Each objChild As Order In objCol
            ' Each order reactivates itself by its own ID. If one call throws, the loop stops and
            ' the orders already handled stay reactivated.
            objChild.ReActivateRecord(objChild.ID)
        Next
    End Sub
    ''' <summary>
    ''' Property names map to column names. The case differs for GstNumber and AbnNumber, and any
    ''' unmapped property throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim strFieldName As String
        ' For example, a filter expression on GstNumber maps to the GSTNumber column, while one on
        ' DescriptionField or ParentMarketer throws NotSupportedException, because only
        ' MarketerDescription and ParentMarketerId are mapped.
        Select Case m.Name
            Case "ID"
                strFieldName = "MarketerId"
            Case "MarketerCode"
                strFieldName = "MarketerCode"
            Case "MarketerDescription"
                strFieldName = "MarketerDescription"
            Case "DeletedDate"
                strFieldName = "DeletedDate"
            Case "CreatedDateTime"
                strFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                strFieldName = "ConcurTimeStamp"
            Case "MarketerAddress"
                strFieldName = "MarketerAddress"
            Case "UseDetailsForDespatchDocuments"
                strFieldName = "UseDetailsForDespatchDocuments"
            Case "ReportAddress"
                strFieldName = "ReportAddress"
            Case "Phone"
                strFieldName = "Phone"
            Case "Fax"
                strFieldName = "Fax"
            Case "Email"
                strFieldName = "Email"
            Case "WebAddress"
                strFieldName = "WebAddress"
            Case "GstNumber"
                strFieldName = "GSTNumber"
            Case "AbnNumber"
                strFieldName = "ABNNumber"
            Case "Logo"
                strFieldName = "Logo"
            Case "BankDetails"
                strFieldName = "BankDetails"
            Case "UseCustomOrderNumber"
                strFieldName = "UseCustomOrderNumber"
            Case "ExcludeFromAccountingExport"
                strFieldName = "ExcludeFromAccountingExport"
            Case "IsParentMarketer"
                strFieldName = "IsParentMarketer"
            Case "ParentMarketerId"
                strFieldName = "ParentMarketerId"
            Case "UseDetailsForCreditNotes"
                strFieldName = "UseDetailsForCreditNotes"
            Case "DefaultOrderDocumentEmailAddress"
                strFieldName = "DefaultOrderDocumentEmailAddress"
            Case "PortCode"
                strFieldName = "PortCode"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return strFieldName
    End Function
    ''' <summary>
    ''' The date argument filters on DeletedDate &gt;= value, and parents chooses parent or
    ''' non-parent marketers.
    ''' </summary>
    Public Function FetchListForComboControlByIsParent(ByVal value As Date, ByVal parents As Boolean, Optional ByVal includeSystemDefault As Boolean = False) As DataTable
        Dim objFilter As New FilterArguments
        With objFilter
            .DeletedDate(">=") = value
            .IsParentMarketer("=") = parents
        End With

        ' The main list holds marketers with the given parent flag that meet the date condition,
        ' in code and then description order.
        Dim dat As DataTable = Me.FetchListForComboControl(objFilter)
        If includeSystemDefault = True Then
            If parents = True Then
                With objFilter
                    ' Clear drops the DeletedDate and IsParentMarketer conditions, so the -1 row
                    ' is fetched on its own terms.
                    .Clear()
                    ' If the table has no row with id -1, the merge below adds nothing and the
                    ' list is unchanged.
                    .Id("=") = -1
                End With
                ' Merge appends the -1 row to the parent list. This happens only when parents are
                ' requested and includeSystemDefault is set.
                dat.Merge(Me.FetchListForComboControl(objFilter))
            End If
        End If
        Return dat

    End Function
    ''' <summary>
    ''' FilterArguments builds WHERE conditions. Each setter records a value, a DbType and an
    ''' operator for one Marketer column through SetFilter, and each getter reads the stored value
    ''' back, with a type default when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public WriteOnly Property MarketerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' This write-only list filter is passed to the base class under the name
                ' MarketerIds.
                MyBase.SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, Value, arithOperator, "MarketerIds", "MarketerIds")
            End Set
        End Property
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Id reads as 0, which FetchList takes as no Id filter and replaces with
                ' Id > 0.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "MarketerId", Nothing)
            End Get
            Set(ByVal Value As Integer)
                ' The operator argument chooses the comparison; for example, Id("<>") = 5 is how
                ' ValidateRecordUsingDatabase leaves the record itself out of the count.
                MyBase.SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String filters read back "" when unset, so reading the property cannot tell an
                ' empty code filter from no code filter.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "MarketerCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "MarketerCode", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset date filter reads back as the default Date value.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The range form hands both bounds to SetDateRange for DeletedDate instead of setting
            ' a single comparison.
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' CreatedDateTime has the same range form, also through SetDateRange.
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
        Public Property MarketerAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "MarketerAddress", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "MarketerAddress", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property UseDetailsForDespatchDocuments(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Boolean filters read back False when unset, so reading the property cannot tell
                ' an unset flag from a filter on False.
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "UseDetailsForDespatchDocuments", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "UseDetailsForDespatchDocuments", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Public Property ReportAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ReportAddress", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "ReportAddress", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property Phone(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "Phone", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "Phone", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property Fax(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "Fax", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "Fax", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property Email(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "Email", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "Email", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property WebAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "WebAddress", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "WebAddress", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property GstNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GSTNumber", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "GSTNumber", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property AbnNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ABNNumber", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "ABNNumber", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property Logo(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "Logo", Nothing)
            End Get
            Set(ByVal Value As Byte())
                MyBase.SetFilter(TABLE_NAME, "Logo", DbType.Binary, Value, arithOperator)
            End Set
        End Property
        Public Property BankDetails(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "BankDetails", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "BankDetails", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property UseCustomOrderNumber(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "UseCustomOrderNumber", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "UseCustomOrderNumber", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Public Property ExcludeFromAccountingExport(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "ExcludeFromAccountingExport", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "ExcludeFromAccountingExport", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Public Property IsParentMarketer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "IsParentMarketer", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "IsParentMarketer", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Public Property ParentMarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset ParentMarketerId reads as 0, not the -1 that marks a marketer without a
                ' parent.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ParentMarketerId", Nothing)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "ParentMarketerId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property UseDetailsForCreditNotes(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "UseDetailsForCreditNotes", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "UseDetailsForCreditNotes", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Public Property DefaultOrderDocumentEmailAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DefaultOrderDocumentEmailAddress", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "DefaultOrderDocumentEmailAddress", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property PortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PortCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "PortCode", DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Sub New()
            MyBase.New()
            ' Every filter instance starts with this default DeletedDate parameter, including
            ' those used for lookups by id and code. Those lookups call ClearFilterParameters
            ' first.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
''' <summary>
''' Id and MarketerId name the same column. ToArray lists each column once, in the order InitDataRow
''' and GetFieldNames rely on.
''' </summary>
Public Class FieldNames
    Public Const Id As String = "MarketerId"
    Public Const MarketerId As String = "MarketerId"
    Public Const MarketerCode As String = "MarketerCode"
    Public Const MarketerDescription As String = "MarketerDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const MarketerAddress As String = "MarketerAddress"
    Public Const UseDetailsForDespatchDocuments As String = "UseDetailsForDespatchDocuments"
    Public Const ReportAddress As String = "ReportAddress"
    Public Const Phone As String = "Phone"
    Public Const Fax As String = "Fax"
    Public Const Email As String = "Email"
    Public Const WebAddress As String = "WebAddress"
    ''' <summary>
    ''' The constant keeps the column spelling GSTNumber, matching GetPropertysFieldName; AbnNumber
    ''' below does the same for ABNNumber.
    ''' </summary>
    Public Const GstNumber As String = "GSTNumber"
    Public Const AbnNumber As String = "ABNNumber"
    Public Const Logo As String = "Logo"
    Public Const BankDetails As String = "BankDetails"
    Public Const UseCustomOrderNumber As String = "UseCustomOrderNumber"
    Public Const ExcludeFromAccountingExport As String = "ExcludeFromAccountingExport"
    Public Const IsParentMarketer As String = "IsParentMarketer"
    Public Const ParentMarketerId As String = "ParentMarketerId"
    Public Const UseDetailsForCreditNotes As String = "UseDetailsForCreditNotes"
    Public Const DefaultOrderDocumentEmailAddress As String = "DefaultOrderDocumentEmailAddress"
    Public Const PortCode As String = "PortCode"
    ''' <summary>
    ''' Keep this in step with GetOpenRecordSelect.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  MarketerId, MarketerCode, MarketerDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, MarketerAddress, UseDetailsForDespatchDocuments, ReportAddress, Phone, Fax, Email, WebAddress, GSTNumber, ABNNumber, Logo, BankDetails, UseCustomOrderNumber, ExcludeFromAccountingExport, IsParentMarketer, ParentMarketerId, UseDetailsForCreditNotes, DefaultOrderDocumentEmailAddress, PortCode FROM [dbo].[Marketer]"
    ''' <summary>
    ''' A new array is built on every call, so callers of GetFieldNames can change theirs without
    ''' affecting others.
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return {MarketerId, MarketerCode, MarketerDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, MarketerAddress, UseDetailsForDespatchDocuments, ReportAddress, Phone, Fax, Email, WebAddress, GstNumber, AbnNumber, Logo, BankDetails, UseCustomOrderNumber, ExcludeFromAccountingExport, IsParentMarketer, ParentMarketerId, UseDetailsForCreditNotes, DefaultOrderDocumentEmailAddress, PortCode}
    End Function
End Class
End Class
