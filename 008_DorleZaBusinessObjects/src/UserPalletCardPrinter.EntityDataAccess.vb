' Maps one row of the [dbo].[UserPalletCardPrinter] table, which ties an app user to a pallet card
' format and a printer, onto an in-memory DataRow (mDataRow). Every typed property reads and
' writes that row. The nested FilterArguments builds typed query criteria and FieldNames holds the
' column names; both feed the open, list, count and delete methods. For Windows application and
' server clients, save, delete, list-as-table, fetch-dataset and generic operations go to
' mSysArgs.DalvaVanProvider; other clients build SQL here and run it through Data and the
' Enterprise Library Database in mDb. A record starts with AddNew or OpenRecord, is edited through
' the properties and is written by SaveRecord, where OldId and ConcurTimeStamp locate the stored
' row and detect concurrent edits.
Option Compare Binary
Option Explicit On
Option Strict On

Imports System.Text
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient


''' <summary>
''' The DataContract attribute lets the object pass through data-contract serialization. Field
''' values live in mDataRow, while the three cached parent objects below are built on demand from
''' the matching id columns.
''' </summary>
<DataContractAttribute()> _
Public Class UserPalletCardPrinter
    Inherits BaseBusinessClass


#Region "Member Variables"

    ' ============================
    ' Note: You can also manually add Private Member Variables, Methods, etc
    ' ============================

    Private _appUser As AppUser
    ''' <summary>
    ''' Like _appUser, these caches start as Nothing and are filled by the PalletCardFormat and
    ''' Printer properties. They are reopened whenever the id column no longer matches, and reset to
    ''' Nothing after a failed load.
    ''' </summary>
    Private _palletCardFormat As PalletCardFormat
    Private _printer As BusinessObjects.Printer

    Public SkipDbUniquesness As Boolean

#End Region

#Region "MustOverride"

    ''' <summary>
    ''' Gives base-class code a filter of this entity's nested type, so any filter it builds starts
    ''' with this table's default deleted-date parameter from the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region "Known Fields"


    ''' <summary>
    ''' Backs ListAsDataTable for non-provider clients. It returns the key plus AppUserId shown as
    ''' App User, ordered by AppUserId.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT UserPalletCardPrinterId, AppUserId As [App User] FROM [dbo].[UserPalletCardPrinter]"
    ''' <summary>
    ''' ListAsDataTable passes this separately from the select text as the order clause. The leading
    ''' space keeps it apart from whatever SQL comes before it.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AppUserId"

    ''' <summary>
    ''' Maps a property name to its column for filter expressions. Any property not listed throws
    ''' NotSupportedException, so a new column needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Option Compare Binary makes these Select Case string tests ordinal and case-sensitive,
        ' so only exact member names match. For example, a member named PrinterId returns
        ' "PrinterId", while a member named printerId reaches Case Else and throws.
        Dim propertyName As String = m.Name
        Select Case propertyName
            ' The entity's ID property resolves to the key column, because FieldNames.Id holds
            ' "UserPalletCardPrinterId".
            Case "ID"
                Return FieldNames.Id
            Case "AppUserId"
                Return FieldNames.AppUserId
            Case "PalletCardFormatId"
                Return FieldNames.PalletCardFormatId
            Case "PrinterId"
                Return FieldNames.PrinterId
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Filter"

    ' Internal class to simplify readability of filterParams
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "PrimaryKey and Deleted Date"
        ''' <summary>
        ''' Each filter property reads back its given default when its criterion is unset; for ids
        ''' that is 0, the value treated as missing elsewhere.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal udtValue As Integer)
                ' The operator index is stored with the value. For example, f.Id(">") = 5 records
                ' a greater-than criterion on the key. The getter passes no operator, so it
                ' returns the held value whatever operator was used.
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, udtValue, arithOperator)
            End Set
        End Property

#End Region


#Region "Trailing Date Filters"
        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with the default deleted-date parameter on the
            ' DeletedDate column.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
#End Region


#Region "Codes for Lookup/Constraint fields"

        ''' <summary>
        ''' Setting this adds an Int32 criterion on AppUserId. DeleteRecordsByAppUserId and every
        ''' ByAppUserId list and count method build their filters through it.
        ''' </summary>
        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.AppUserId, 0)
            End Get
            Set(ByVal udtValue As Integer)
                SetFilter(TABLE_NAME, FieldNames.AppUserId, DbType.Int32, udtValue, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as AppUserId, for the PalletCardFormatId column. Unset reads back as 0.
        ''' </summary>
        Public Property PalletCardFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletCardFormatId, 0)
            End Get
            Set(ByVal udtValue As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletCardFormatId, DbType.Int32, udtValue, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as AppUserId, for the PrinterId column. Unset reads back as 0.
        ''' </summary>
        Public Property PrinterId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PrinterId, 0)
            End Get
            Set(ByVal udtValue As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrinterId, DbType.Int32, udtValue, arithOperator)
            End Set
        End Property

#End Region

#Region "Codes for numeric fields only"

#End Region

#Region "Codes for character fields only"

        ''' <summary>
        ''' Unset reads as Nothing. IsTimeStampCurrent sets this together with Id, so the check
        ''' matches a row by both its key and its exact timestamp bytes.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal udtValue As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, udtValue, arithOperator)
            End Set
        End Property

#End Region

#Region "Codes for Date and DateTime fields"

        ''' <summary>
        ''' Unset reads as DateTime.MinValue, so a criterion that was never set cannot be told apart
        ''' from one set to MinValue. Every ByX list and count method sets it with "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal udtValue As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, udtValue, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds on DeletedDate in a single call, instead of two operator-indexed
        ''' assignments. How the bounds are applied is decided by SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same shape as the DeletedDate filter, for the CreatedDateTime column. Unset reads as
        ''' DateTime.MinValue.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal udtValue As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, udtValue, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for CreatedDateTime. Both dates go to SetDateRange unchanged.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

#End Region

#Region "Codes for Date fields only"

#End Region

#Region "Codes for datetime fields only"

#End Region


    End Class

#End Region

#Region "Known Field Names"

    ' Internal class for lists of field names (when required)
    Public Class FieldNames
        ''' <summary>
        ''' Id and UserPalletCardPrinterId name the same key column.
        ''' </summary>
        Public Const Id As String = "UserPalletCardPrinterId"
        ''' <summary>
        ''' Used where the code refers to the key column itself, such as PrimaryKeyFieldName,
        ''' ValueMember and SaveRecord's write-back of the new id.
        ''' </summary>
        Public Const UserPalletCardPrinterId As String = "UserPalletCardPrinterId"
        Public Const AppUserId As String = "AppUserId"
        Public Const PalletCardFormatId As String = "PalletCardFormatId"
        Public Const PrinterId As String = "PrinterId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ' Open Record Stored Procedure
        Public Const OpenRecordSelect As String = "SELECT  UserPalletCardPrinterId, AppUserId, PalletCardFormatId, PrinterId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[UserPalletCardPrinter]"

        ' Note: You can also manually add Fields here
        Public Shared Function ToArray() As String()
            ' The order matches OpenRecordSelect. InitDataRow and GetFieldNames use this list, so
            ' a new column must be added here as well.
            Return New String() {FieldNames.UserPalletCardPrinterId, FieldNames.AppUserId, FieldNames.PalletCardFormatId, FieldNames.PrinterId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region "XML Comments / Member Variables"
#End Region

#Region "XML Comments / Properties"

    ''' <summary>
    ''' Fixed at False for this entity, whatever the base default is.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so any display that calls ToString shows the user id as text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Only AppUserId contributes, so two records for the same user have identical descriptions
    ''' even when their format or printer differs.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            ' An AppUserId of 42 gives "42".
            sb.Append(AppUserId.ToString())
            ' CInt in the AppUserId getter throws if the column holds DBNull, so this property
            ' fails the same way on such a row.
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' An empty name. No field is offered for find lookups on this entity.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both return the key column name, so a bound list's
    ''' selected value is the record id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.UserPalletCardPrinterId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.UserPalletCardPrinterId
        End Get
    End Property

    ''' <summary>
    ''' DISPLAY_FIELDNAME supplies the display column that pairs with ValueMember when the entity is
    ''' bound to a list.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' TABLE_NAME is the same constant that every FilterArguments criterion is registered under, so
    ''' table name and filter criteria always refer to the same table.
    ''' </summary>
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
            ' A DBNull key reads as 0, the same value that marks a new record.
            If IsDBNull(mDataRow("UserPalletCardPrinterId")) Then
                Return 0
            Else
                ' The boxed column value is returned unchanged. Callers such as OpenRecord,
                ' DeleteRecord and IsTimeStampCurrent convert it with CInt.
                Return mDataRow("UserPalletCardPrinterId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                ' A set value is stored as given, without conversion, so a caller passing a
                ' non-integer fails only when the row's column type rejects it.
                mDataRow("UserPalletCardPrinterId") = DBNull.Value
            Else
                mDataRow("UserPalletCardPrinterId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The data annotations drive validation and UI: Required carries the error message, UIHint
    ''' names the dropdown template, and RadPropertyKey ties the property to its table column.
    ''' </summary>
    <DisplayName("App User")>
    <RadPropertyKey("[dbo].[UserPalletCardPrinter]", "AppUserId")>
    <Required(ErrorMessage:="App User is required")>
    <UIHint("DDLAppUsers")>
    <RadListFilterAttribute(True, 0)>
    Public Property AppUserId() As Integer
        Get
            ' CInt throws InvalidCastException when the column holds DBNull, so this getter needs
            ' a row filled by AddNew, InitDataRow or a load.
            Return CInt(mDataRow("AppUserId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("AppUserId") = value
        End Set
    End Property

    Public ReadOnly Property AppUser() As AppUser
        Get
            ' The first access builds a blank AppUser that shares this object's system arguments
            ' and transaction, so its later loads run inside the same transaction.
            If _appUser Is Nothing Then
                _appUser = New AppUser(mSysArgs, mDbTransaction)
                _appUser.AddNew()
            End If
            With _appUser
                ' The cached parent is reloaded whenever AppUserId no longer matches its id. An id
                ' of -1 yields a blank new record without a query.
                If CInt(.ID) <> AppUserId Then
                    If AppUserId = -1 Then
                        .AddNew()
                    Else
                        ' Example: with AppUserId 7 and a cached ID of 0, record 7 is opened. A
                        ' second read while AppUserId is still 7 finds the ids equal and returns
                        ' the cache with no query.
                        Dim result As IMethodResult = .OpenRecord(AppUserId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next access retries the
                            ' load instead of keeping an unloaded object.
                            _appUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _appUser
        End Get
    End Property

    <DisplayName("Pallet Card Format")>
    <RadPropertyKey("[dbo].[UserPalletCardPrinter]", "PalletCardFormatId")>
    <Required(ErrorMessage:="Pallet Card Format is required")>
    <UIHint("DDLPalletCardFormats")>
    <RadListFilterAttribute(True, 0)>
    Public Property PalletCardFormatId() As Integer
        Get
            Return CInt(mDataRow("PalletCardFormatId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletCardFormatId") = value
        End Set
    End Property

    Public ReadOnly Property PalletCardFormat() As PalletCardFormat
        Get
            If _palletCardFormat Is Nothing Then
                ' Built with the same system arguments and transaction as this object, so the
                ' format record loads in the same transaction.
                _palletCardFormat = New PalletCardFormat(mSysArgs, mDbTransaction)
                _palletCardFormat.AddNew()
            End If
            With _palletCardFormat
                ' Same caching rule as AppUser: reload on id mismatch, blank record for -1, cache
                ' cleared on a failed open.
                If CInt(.ID) <> PalletCardFormatId Then
                    If PalletCardFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletCardFormatId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletCardFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletCardFormat
        End Get
    End Property

    <DisplayName("Printer")>
    <RadPropertyKey("[dbo].[UserPalletCardPrinter]", "PrinterId")>
    <Required(ErrorMessage:="Printer is required")>
    <UIHint("DDLPrinters")>
    <RadListFilterAttribute(True, 0)>
    Public Property PrinterId() As Integer
        Get
            Return CInt(mDataRow("PrinterId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PrinterId") = value
        End Set
    End Property

    Public ReadOnly Property Printer() As BusinessObjects.Printer
        Get
            If _printer Is Nothing Then
                ' Built with the same system arguments and transaction as this object. The type is
                ' qualified with BusinessObjects, in the same way as the _printer field's
                ' declaration.
                _printer = New BusinessObjects.Printer(mSysArgs, mDbTransaction)
                _printer.AddNew()
            End If
            With _printer
                ' Same caching rule as AppUser: reload on id mismatch, blank record for -1, cache
                ' cleared on a failed open.
                If CInt(.ID) <> PrinterId Then
                    If PrinterId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PrinterId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _printer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _printer
        End Get
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[UserPalletCardPrinter]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' CDate throws on DBNull. AddNew writes EmptyDateValue, and a save always sends a
            ' date, so rows created through this class hold a value here.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue is stored as EmptyDateValue, so both mean "not deleted" and
            ' RecordIsDeleted follows the stored value.
            If value = DateTime.MinValue Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            ' The flag is set before the row is written, so RecordIsDeleted and the stored column
            ' stay in step for every assignment, including the MinValue case.
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here; AddNew is the only place in this class that writes the column. The dd/MM/yy
    ''' format shows the date part only.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[UserPalletCardPrinter]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so a row that AddNew has not filled holds DBNull here;
            ' MinValue stands in for it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Overrides the base property, so base-class concurrency code reads and writes the row's value
    ''' through it. The HiddenInput hint marks it as a hidden form field.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[UserPalletCardPrinter]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing, which a new record carries until its first save returns a
            ' timestamp.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' The array is stored as given. Setting Nothing here makes the getter return the
            ' stored value rather than Nothing, because the DBNull test no longer applies.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "XML Comments / Methods"

#End Region

#Region "Data Object Functions"

    Public Overrides Sub AddNew()
        ' AddNew replaces the whole row, so any earlier edits on this object are discarded.
        mbIsNew = True
        ' OldId 0 means no stored row exists yet for an update's WhereId or a timestamp check to
        ' target.
        OldId = 0
        RecordIsDeleted = False
        ' CreateDataRow supplies the column defaults, then the two assignments below overwrite the
        ' date columns with a fresh creation time and the empty deleted date.
        mDataRow = CreateDataRow()
        ' The insert does not send CreatedDateTime, so this value lives only in the in-memory row.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Setting mbIsNew makes the next SaveRecord choose the INSERT text and Add action.
        ' Example: cloning record 12 keeps its three ids, dates and timestamp, and sets the key to
        ' 0; a clone of a deleted record is inserted still carrying that DeletedDate.
        mbIsNew = True
        OldId = 0
        ' Only the id and new-state flags are reset. The other values stay in the row, so the next
        ' save inserts a copy and reads back a fresh timestamp.
        mDataRow("UserPalletCardPrinterId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a database query.
        If IsDBNull(value) Then
            Return False
        End If

        ' ClearFilterParameters removes the constructor's default parameters, so only the Id
        ' criterion remains. CInt throws for a value that cannot be converted to an integer.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Defaults come from a fresh instance's table, so the column defaults (0 id, -1 keys,
        ' EmptyDateValue) fill the fields named in FieldNames.ToArray.
        Dim defaultRow As DataRow = (New UserPalletCardPrinter(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, defaultRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Returns the base lookup typed as Integer. How a code is matched to an id is decided by the
    ''' base method.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Shares FieldNames.ToArray with InitDataRow, so both see the same columns in the same order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#End Region

#Region "Record Add, Save, Get, Delete"

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in Visual Basic, so a missing value is rejected here too, before any
        ' query.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If

        ' Clearing the filter leaves only the id, so the load does not depend on the default
        ' deleted-date parameter. ReActivateRecord opens records that carry a DeletedDate through
        ' this path.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Both client paths build their result fresh. Only the non-provider path validates, checks
    ''' concurrency, audits and updates OldId and mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is fixed here because mbIsNew is cleared at the end of a successful save.
        ' Audit and broadcast must still report Add for a first insert.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        Dim errors As List(Of IValidateRecordResult)

        ' Windows application and server clients hand the save to DalvaVanProvider. They skip the
        ' local validation, concurrency check and audit below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsApplication, ISystemArguments.ClientTypeIndex.ClientTypeServer
                Dim providerResult As New MethodResult
                ' The provider result carries whatever ErrorMessage the provider leaves in it. A
                ' False return maps to DataProviderError rather than Failure.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Broadcast is sent only after the provider reports success, and carries
                        ' the current ID.
                        Broadcast(action, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return providerResult

            Case Else
                ' Reset first, so a concurrency flag left over from an earlier attempt does not
                ' survive a save that then succeeds.
                ReOpenRequired = False
                ' Validation, including the timestamp check, runs before HasChanges, so a stale or
                ' invalid record fails even when nothing was edited.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                ' All errors are returned together and nothing is written. Example: AppUserId 0
                ' and PrinterId -1 give two entries, one for each property.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns Success without a command, audit, broadcast, or any
                ' change to OldId or mbIsNew.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' mbIsNew is passed on, so the SQL text and the timestamp parameter's
                    ' direction are chosen from the same flag.
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected means the WHERE on id and timestamp matched nothing.
                    ' ReOpenRequired tells the caller to reload before retrying.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' ReturnId is read only for inserts; on updates the id is already known.
                        mDataRow("UserPalletCardPrinterId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    ' Copying back the timestamp the database just set is what lets the next
                    ' update pass the timestamp match in its WHERE clause.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(action)
                    ' AcceptChanges makes the saved values the row's originals, and it runs only
                    ' after the audit has been written.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        ' Broadcast runs after AcceptChanges, so listeners see a row whose
                        ' original and current values already agree.
                        Broadcast(action, ID)
                    End If

                    ' OldId is refreshed last so the next update targets the id just saved.
                    OldId = ID
                    ' Clearing mbIsNew makes the next save build an UPDATE against the OldId just
                    ' recorded.
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, including one raised by the audit or the broadcast after the
                    ' row was written, becomes an error result. In that case mbIsNew and OldId
                    ' keep their earlier values.
                    result = New MethodResult("Error Saving User Pallet Card Printer", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Provider clients hand the parent, the checked and unchecked arrays and the optional argument
    ''' to DalvaVanProvider unchanged. Other clients work through the arrays locally.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim filterArgs As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsApplication, ISystemArguments.ClientTypeIndex.ClientTypeServer
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return providerResult

            Case Else
                ' CInt throws here if parentId cannot be converted to an integer, before either
                ' loop runs.
                Dim parentValue As Integer = CInt(parentId)
                filterArgs = New FilterArguments
                With filterArgs
                    ' Each checked value is converted with CInt, the filter's criteria are
                    ' cleared, and RecordExists is tested against that filter. When it returns
                    ' False, AddNew starts a fresh row on this object and SaveRecord(False) writes
                    ' it without broadcasting; the first failed save ends the call with its
                    ' result.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next

                    ' Each unchecked value is looked up by Id. A match is deleted with
                    ' broadcasting off and warnings ignored, and the first failure is returned. A
                    ' Nothing array throws NullReferenceException on Length.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = unCheckedValue
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and left True after the loop, so
                            ' later deletes made through this instance also run enforced.
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                ' Reached only after both loops finish without a failed save or delete. Empty
                ' arrays reach it straight away.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' value.Equals(0) compares against a boxed Integer, so a Long 0 or the string "0" passes this
    ''' guard. A Nothing value throws NullReferenceException here.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' An id of 0 is rejected before any database work.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " record where UserPalletCardPrinterId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            ' Provider clients delegate the whole delete, including checks and audit, to
            ' DalvaVanProvider.
            Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsApplication, ISystemArguments.ClientTypeIndex.ClientTypeServer
                ' The provider receives the current EnforceDelete flag along with the id and
                ' ignoreWarnings. A False return maps to DataProviderError.
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return result

            Case Else
                Try
                    result = OpenRecord(value)
                    ' DeletedDate is compared with the server's date only after a successful open.
                    ' Example: a DeletedDate of the previous day with EnforceDelete False ends the
                    ' call as Success with nothing removed.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    ' A failed open, for example an id with no matching row, is returned as it is.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Checks and child deletion run before the row itself, so a failure in either
                    ' leaves this record in place.
                    result = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is passed True for ignoreWarnings, whatever the caller
                    ' passed, so only errors stop the delete here.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' The id is converted with CInt before the child deletes run. The caller's
                    ' broadcast and warning flags are passed on.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With

                    ' The delete command is built from a filter on this id only.
                    Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ' The affected-row count is not examined, so the call goes on to audit and
                        ' broadcast even when no row matched.
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    ' RecordIsDeleted is set on this in-memory object before DeleteRecordAudit
                    ' runs.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' A SqlException with this error number is turned into the foreign-key
                    ' constraint message. Any other exception gets the generic delete message with
                    ' its text.
                    If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'User Pallet Card Printer' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Failure so that each branch only sets the status on its way out. Provider
        ' clients get back the error and warning text the provider leaves in the result.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsApplication, ISystemArguments.ClientTypeIndex.ClientTypeServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else
                Dim className As String = ClassNameAsWords

                ' Len returns 0 for both Nothing and an empty string, so a result with no messages
                ' falls through to Success. With ignoreWarnings True, a fresh Success is returned
                ' before any warning text is looked at.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    ''' <summary>
    ''' The base receives a new instance built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New UserPalletCardPrinter(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter keeps the constructor's default deleted-date parameter, so the rows removed
    ''' depend on that parameter. Broadcasting is off and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child deletes are issued, so the result is Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Try
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for User Pallet Card Printer", ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Without EnforceDelete, the default deleted-date parameter stays in place alongside the key
    ''' criterion the caller adds.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' With EnforceDelete set, the constructor's default filter parameters are cleared before
        ' the key filter is added.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every row for one user through the shared delete filter. Broadcasting and
        ' warnings follow the flags passed in.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.AppUserId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern as DeleteRecordsByAppUserId, keyed on the pallet card format.
    ''' </summary>
    Public Function DeleteRecordsByPalletCardFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletCardFormatId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern as DeleteRecordsByAppUserId, keyed on the printer.
    ''' </summary>
    Public Function DeleteRecordsByPrinterId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PrinterId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The DeletedDate constant is non-empty, so this branch always runs.
        If FieldNames.DeletedDate.Length <> 0 Then
            ' A separate instance is loaded and saved, so this object's own row is left unchanged.
            Dim obj As New UserPalletCardPrinter(mSysArgs, mDbTransaction)
            ' A failed open throws InvalidOperationException carrying the open's error text,
            ' because this Sub has no result to return.
            Dim result As IMethodResult = obj.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If

            ' A record deleted at 10:30 passes 10:29 to ReActivateChildRecords, one minute before
            ' its own deletion time.
            Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)
            ' Deletion is cleared through a normal save, so validation and the concurrency check
            ' apply to reactivation too.
            obj.DeletedDate = Constants.EmptyDateValue
            result = obj.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If

            ' Child reactivation runs only after this record has been saved successfully. It
            ' receives the adjusted date, not the stored one.
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Empty for this entity, so the call has no effect.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

#End Region

#Region "Private Save Methods"

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        ' The SQL is chosen from mbIsNew, while parameter directions follow bIsInsert. SaveRecord
        ' passes mbIsNew so both agree, and any other caller must do the same.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' The identity key and ConcurTimeStamp are left for the database to fill. Each @ name used
    ''' here must match a parameter added by SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[UserPalletCardPrinter](")
        sb.Append("AppUserId")
        sb.Append(", PalletCardFormatId")
        sb.Append(", PrinterId")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @AppUserId")
        sb.Append(", @PalletCardFormatId")
        sb.Append(", @PrinterId")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY gives the identity created by this INSERT in this scope. The new id and
        ' the database-set ConcurTimeStamp are read back from that same row into the output
        ' parameters.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[UserPalletCardPrinter] WHERE UserPalletCardPrinterId= SCOPE_IDENTITY()")
        ' Returns a plain text command with no parameters. SaveRecordDbCommandCreate adds them
        ' afterwards.
        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[UserPalletCardPrinter] SET ")
        ' The SET text comes from SaveRecordUpdateSQLGet and may refer only to parameters that
        ' SaveRecordDbCommandCreateAddParameters adds.
        sb.Append(SaveRecordUpdateSQLGet())
        ' The timestamp condition makes the UPDATE match no row if anyone saved this record since
        ' it was loaded. SaveRecord turns that zero count into a ConcurrencyError.
        sb.Append(" WHERE UserPalletCardPrinterId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' @ReturnId is set to @WhereId, so updates fill the same output parameter as inserts. The
        ' SELECT reads the timestamp that the UPDATE just produced.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[UserPalletCardPrinter] WHERE UserPalletCardPrinterId=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' WhereId is OldId, not ID, so the row is found by the id it was loaded under.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        ' WhereId is the only parameter added here. The value parameters and the timestamp are
        ' added by the shared parameter method.
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Values come from the typed getters, so a DBNull in any of the three id columns throws
        ' here, before the command runs.
        myDb.AddInParameter(myDbCommand, "AppUserId", DbType.Int32, AppUserId)
        myDb.AddInParameter(myDbCommand, "PalletCardFormatId", DbType.Int32, PalletCardFormatId)
        myDb.AddInParameter(myDbCommand, "PrinterId", DbType.Int32, PrinterId)
        ' DeletedDate is always sent, so an undeleted row stores EmptyDateValue rather than NULL.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast needs a SqlCommand, so the Database in use must be a SQL Server one. Inserts
        ' only read the timestamp back. Updates also send the held value for the WHERE match and
        ' receive the new one.
        Dim concurParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            concurParam.Value = ConcurTimeStamp
        End If

        ' Added for both commands: the insert fills it from SCOPE_IDENTITY and the update copies
        ' @WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Each failing id adds its own entry keyed by property name, so a form can attach the message
    ''' to the right field. Example: PrinterId 0 with the other ids valid gives exactly one error.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' The <= 0 test catches the -1 column defaults as well as zero.
        If AppUserId <= 0 Then
            errors.Add(New ValidateRecordResult("AppUserId", "App User must be specified."))
        End If
        If PalletCardFormatId <= 0 Then
            errors.Add(New ValidateRecordResult("PalletCardFormatId", "Pallet Card Format must be specified."))
        End If
        If PrinterId <= 0 Then
            errors.Add(New ValidateRecordResult("PrinterId", "Printer must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Overridable, so a subclass can add further database checks to the same list. SaveRecord runs
    ''' it right after ValidateRecord.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' A stale timestamp is reported as a validation error before any update is attempted.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is non-empty, so the check always reaches the database.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The check uses OldId and the held timestamp, matching the row the update will
            ' target.
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        ' The overload decides from the filter whether a row with that key and timestamp exists.
        ' CInt(OldId) requires OldId to hold a number.
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "Database Read and Write"

#End Region

#Region "Broadcasting Events"


#End Region

#Region "List Functions"

    ''' <summary>
    ''' All matching rows are read with the full column list and each becomes its own object sharing
    ''' this object's system arguments and transaction. No ORDER BY is given, so row order is
    ''' whatever the database returns.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of UserPalletCardPrinter)
        Dim objs As New List(Of UserPalletCardPrinter)
        Dim ds As DataTable
        Dim obj As UserPalletCardPrinter
        ' Standard List Sql
        Dim sqlSelect As String = "SELECT  UserPalletCardPrinterId, AppUserId, PalletCardFormatId, PrinterId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[UserPalletCardPrinter]"
        Dim sqlOrderBy As String = String.Empty

        ' Read Data
        Using cmd As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            ds = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using

        ' Create collection
        For Each row As DataRow In ds.Rows
            obj = New UserPalletCardPrinter(mSysArgs, mDbTransaction)
            ' Each object is loaded from the fetched row, so no further query runs per record.
            obj.OpenRecordByDataRow(row)
            objs.Add(obj)
        Next

        ' Job Well Done
        Return objs
    End Function

    ''' <summary>
    ''' A new FilterArguments carries the constructor's default deleted-date parameter into the
    ''' query.
    ''' </summary>
    Public Function UserPalletCardPrinters() As IQueryable(Of UserPalletCardPrinter)
        Return UserPalletCardPrinters(New FilterArguments())
    End Function

    ''' <summary>
    ''' The rows are read into memory first. The returned IQueryable wraps an array, so further LINQ
    ''' operators run in memory, not in SQL.
    ''' </summary>
    Private Function UserPalletCardPrinters(ByVal filterArgs As IFilterArguments) As IQueryable(Of UserPalletCardPrinter)
        ' Builds the same list of loaded objects as ListByFilterArguments before wrapping it.
        Dim objs As New List(Of UserPalletCardPrinter)
        Dim ds As DataTable
        Dim obj As UserPalletCardPrinter
        ' Standard List Sql
        Dim sqlSelect As String = "SELECT  UserPalletCardPrinterId, AppUserId, PalletCardFormatId, PrinterId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[UserPalletCardPrinter]"
        Dim sqlOrderBy As String = String.Empty
        ' Read Data
        Using cmd As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            ds = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using

        ' Create collection
        For Each row As DataRow In ds.Rows
            obj = New UserPalletCardPrinter(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objs.Add(obj)
        Next

        ' Job Well Done
        Return objs.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' A new filter carries the default deleted-date parameter and an empty OptionalStringArgument,
    ''' so the local path takes the LIST_SQL branch.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim dat As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsApplication, ISystemArguments.ClientTypeIndex.ClientTypeServer
                ' Provider clients get the table that DalvaVanProvider returns, and the SQL below
                ' is skipped.
                dat = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' CreateWhereFromArrayList turns the filter's criteria into WHERE text, which
                ' CreateCommand receives alongside the filter itself.
                sqlWhere = Data.CreateWhereFromArrayList(filterArgs)


                Using cmd As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    dat = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
                End Using

        End Select
        ' Both client paths return through here. Columns differ by path, because the local path
        ' uses LIST_SQL's two columns.
        Return dat
    End Function

    ''' <summary>
    ''' Combo lists start from a default filter, so the deleted-date parameter applies to them as
    ''' well.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlWhere As String

        ' Only an empty OptionalStringArgument has a query. Any other value throws before any SQL
        ' is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = String.Empty
                sqlOrderBy = String.Empty
                ' The left join keeps records whose user row is missing; their App User is null.
                sqlSelect = "SELECT  [dbo].[UserPalletCardPrinter].UserPalletCardPrinterId As [ID], [Core].[AppUser].AppUserName AS [App User] FROM [dbo].[UserPalletCardPrinter]  LEFT OUTER JOIN [Core].[AppUser] ON [dbo].[UserPalletCardPrinter].AppUserId = [Core].[AppUser].AppUserId"
                ' This replaces the empty order set above, so the combo list is always sorted by
                ' user name.
                sqlOrderBy = " ORDER BY Core.AppUser.AppUserName ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text comes from the same filter that the ByX combo methods fill.
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the assembled select, WHERE, order and group text.
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function

    Public Overridable Overloads Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Get the fields that make this row unique
        Dim FieldsToCheckList As String() = New String() {}

        ' With no fields listed, uniqueness depends only on what GetMappedFieldNames returns for
        ' an empty array.
        FieldsToCheckList = GetMappedFieldNames(FieldsToCheckList)

        Return Data.IsRecordUniqueInDataTable(datTable, row, FieldsToCheckList)
    End Function

    ''' <summary>
    ''' An empty order text is passed, so FetchList adds no ORDER BY of its own.
    ''' </summary>
    Public Overrides Overloads Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    Public Overrides Overloads Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sqlSelect As String
        Dim sqlBeforeGroup As String
        Dim sqlWhere As String

        ' A Nothing filter is replaced with a default one, so the deleted-date parameter still
        ' applies and OptionalStringArgument can be read.
        If filterArgs Is Nothing Then filterArgs = New UserPalletCardPrinter.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Inner joins drop any record whose user, pallet card format or printer row is
                ' missing. The combo list's left join keeps records without a matching user.
                sqlSelect = "SELECT [dbo].[UserPalletCardPrinter].UserPalletCardPrinterId AS [ID], Core.AppUser.AppUserId, Core.AppUser.AppUserName AS [App User], dbo.PalletCardFormat.PalletCardFormatId, dbo.PalletCardFormat.PalletCardFormatDescription AS [Pallet Card Format], dbo.Printer.PrinterId, dbo.Printer.PrinterDescription AS [Printer], [dbo].[UserPalletCardPrinter].DeletedDate AS [Deleted Date], [dbo].[UserPalletCardPrinter].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[UserPalletCardPrinter]  INNER JOIN Core.AppUser ON [dbo].[UserPalletCardPrinter].[AppUserId] = Core.AppUser.[AppUserId] INNER JOIN dbo.PalletCardFormat ON [dbo].[UserPalletCardPrinter].[PalletCardFormatId] = dbo.PalletCardFormat.[PalletCardFormatId] INNER JOIN dbo.Printer ON [dbo].[UserPalletCardPrinter].[PrinterId] = dbo.Printer.[PrinterId]"
                sqlBeforeGroup = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text comes from the filter. Its columns must exist in the joined query, and
        ' the table-qualified select keeps the key column from being ambiguous.
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql goes through unchanged, so it must name columns that are valid
        ' in the joined query.
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlBeforeGroup)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsApplication, ISystemArguments.ClientTypeIndex.ClientTypeServer
                ' Provider clients pass the fetch name and filter straight through to
                ' DalvaVanProvider.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Dim FetchType As String = fetchName
                Select Case FetchType
                    Case Else
                        ' Non-provider clients support no named fetch, so every name throws.
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsApplication, ISystemArguments.ClientTypeIndex.ClientTypeServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' Non-provider clients support no generic operation, so the error text is
                        ' set and False returned.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                End Select
                ' Always False on this path, with errmsg already naming the unsupported method.
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Same pattern as the string overload: provider clients forward the DataSet, and other clients
    ''' put the name in errMsg and return False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeWindowsApplication, ISystemArguments.ClientTypeIndex.ClientTypeServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                End Select
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so CreateCommand receives no filter arguments at all. The
    ''' parameterless UserPalletCardPrinters instead builds a default FilterArguments.
    ''' </summary>
    Public Function ListAsUserPalletCardPrinters() As List(Of UserPalletCardPrinter)
        Return ListAsUserPalletCardPrinters(Nothing)
    End Function

    ''' <summary>
    ''' Same loading loop as ListByFilterArguments, kept private so callers reach it through the ByX
    ''' methods or the parameterless form.
    ''' </summary>
    Private Function ListAsUserPalletCardPrinters(ByVal filterArgs As IFilterArguments) As List(Of UserPalletCardPrinter)
        Dim objs As New List(Of UserPalletCardPrinter)
        Dim ds As DataTable
        Dim obj As UserPalletCardPrinter
        ' Standard List Sql
        Dim sqlSelect As String = "SELECT  UserPalletCardPrinterId, AppUserId, PalletCardFormatId, PrinterId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[UserPalletCardPrinter]"
        Dim sqlOrderBy As String = String.Empty

        ' Read Data
        Using cmd As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            ds = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using

        ' Create collection
        For Each row As DataRow In ds.Rows
            obj = New UserPalletCardPrinter(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objs.Add(obj)
        Next

        Return objs
    End Function

    ''' <summary>
    ''' Only the columns named in propertyList are fetched by the base query; the remaining fields
    ''' are not read from the database.
    ''' </summary>
    Public Function ListAsUserPalletCardPrintersWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of UserPalletCardPrinter)
        Dim objs As New List(Of UserPalletCardPrinter)
        ' CType assumes the base returns a DataTable; any other type throws InvalidCastException
        ' here.
        Dim ds As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim obj As UserPalletCardPrinter

        ' Each row is loaded as it came back, so only the properties whose columns the base
        ' fetched are usable on these objects.
        For Each row As DataRow In ds.Rows
            obj = New UserPalletCardPrinter(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objs.Add(obj)
        Next

        Return objs
    End Function

    Public Function UserPalletCardPrintersByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of UserPalletCardPrinter)
        Dim filterArgs As New FilterArguments
        ' Matches records whose DeletedDate is at or after the given value, together with the key
        ' filter. The other By methods below follow the same pattern.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId = value
        Return UserPalletCardPrinters(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as the IQueryable form, returned as a DataTable. On provider clients the table
    ''' comes from DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as a List of loaded objects instead of an IQueryable.
    ''' </summary>
    Public Function ListAsUserPalletCardPrintersByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of UserPalletCardPrinter)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId = value
        Return ListAsUserPalletCardPrinters(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, run through the combo query, so each row pairs the id with the app user name.
    ''' </summary>
    Public Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The four result shapes repeat here for PalletCardFormatId, differing from the AppUserId set
    ''' only in the key criterion.
    ''' </summary>
    Public Function UserPalletCardPrintersByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of UserPalletCardPrinter)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value
        Return UserPalletCardPrinters(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form of the pallet-card-format filter.
    ''' </summary>
    Public Function ListAsDataTableByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the pallet-card-format filter.
    ''' </summary>
    Public Function ListAsUserPalletCardPrintersByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of UserPalletCardPrinter)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value
        Return ListAsUserPalletCardPrinters(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the pallet-card-format filter.
    ''' </summary>
    Public Function FetchListForComboControlByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The four result shapes repeat once more, keyed on PrinterId.
    ''' </summary>
    Public Function UserPalletCardPrintersByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of UserPalletCardPrinter)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value
        Return UserPalletCardPrinters(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form of the printer filter.
    ''' </summary>
    Public Function ListAsDataTableByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the printer filter.
    ''' </summary>
    Public Function ListAsUserPalletCardPrintersByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of UserPalletCardPrinter)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value
        Return ListAsUserPalletCardPrinters(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the printer filter.
    ''' </summary>
    Public Function FetchListForComboControlByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Only the deleted-date bound is set, with no key criterion. Example: passing the first of a
    ''' month returns records whose DeletedDate is at or after that moment.
    ''' </summary>
    Public Function UserPalletCardPrintersByDeletedDate(ByVal value As DateTime) As IQueryable(Of UserPalletCardPrinter)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return UserPalletCardPrinters(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form of the deleted-date-only filter.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the deleted-date-only filter.
    ''' </summary>
    Public Function ListAsUserPalletCardPrintersByDeletedDate(ByVal value As DateTime) As List(Of UserPalletCardPrinter)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsUserPalletCardPrinters(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the deleted-date-only filter.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The base RecordCount runs a count with the same criteria that the ByAppUserId list methods
    ''' use, so a count and a list built from the same arguments agree.
    ''' </summary>
    Public Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AppUserId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count form of the pallet-card-format filter.
    ''' </summary>
    Public Function RecordCountByPalletCardFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletCardFormatId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count form of the printer filter.
    ''' </summary>
    Public Function RecordCountByPrinterId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrinterId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts records whose DeletedDate is at or after the given value, with no key criterion.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region


End Class
