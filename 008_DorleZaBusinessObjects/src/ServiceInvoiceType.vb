' Wraps one row of [dbo].[ServiceInvoiceType] in a DataRow whose columns mDataTableInit defines;
' the typed properties read and trim values in that row. A save runs ValidateRecord, then
' ValidateRecordUsingDatabase (a duplicate-code check and a timestamp check), then an INSERT, or
' an UPDATE guarded by ConcurTimeStamp. Output parameters of that command write the new id and
' timestamp back into the row. A delete is refused for system-defined ids and for ids still
' referenced by service invoices, templates or template defaults. Reactivation clears DeletedDate
' and then reactivates the child records. For Web and WebApi client types, saves, deletes,
' checked-list saves, DataTable lists and generic operations are handed to DalvaVanProvider, and
' the nested FilterArguments class builds the filters for the lookups here.
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.CoolstoreMap
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Linq
Imports System.Reflection
Imports DorleZa.DapperObjects

''' <summary>
''' Business object for one service invoice type row, held in a DataRow. Web and WebApi clients
''' route saves, deletes and lists through DalvaVanProvider. Other clients run SQL directly, with
''' optimistic concurrency on ConcurTimeStamp.
''' </summary>
<DataContract()>
Public Class ServiceInvoiceType
    Inherits BaseBusinessClass

#Region "PropertyFieldNames"
    Public Const DISPLAY_FIELDNAME As String = "ServiceInvoiceTypeDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so it appears in the delete messages built by
    ''' DeleteRecord and DeleteRecordOK, for example "Service Invoice Type is currently assigned to
    ''' 3 ... record(s), cannot delete".
    ''' </summary>
    Public Const ClassNameToText As String = "Service Invoice Type"
#End Region



#Region "Imports and Constructors"
#Region "Constructors"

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
    ''' Setup hook shared by the constructor overloads. It keeps the base setup and then sets the
    ''' readable class name and turns on deleted-date handling for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region
#End Region

#Region "DAL Fields and Methods"
#Region "Const"
    ''' <summary>
    ''' Maps a property member, as used in filter expressions, to its column name. Only the seven
    ''' listed members are accepted; any other name, for example ServiceInvoices, throws
    ''' NotSupportedException rather than producing a column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "ServiceInvoiceTypeId"
            Case "ServiceInvoiceTypeCode"
                Return "ServiceInvoiceTypeCode"
            Case "ServiceInvoiceTypeDescription"
                Return "ServiceInvoiceTypeDescription"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "InvoiceFooter"
                Return "InvoiceFooter"
            Case Else
                ' Failing loudly here stops a filter on an unmapped property from being silently
                ' dropped from the query.
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function
    Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceType]"
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Column aliases with spaces become the headers of the DataTable returned by ListAsDataTable;
    ''' the id keeps its raw column name so callers can still key on it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ServiceInvoiceTypeId, ServiceInvoiceTypeCode As [Service Invoice Type Code], ServiceInvoiceTypeDescription As [Service Invoice Type Description] FROM [dbo].[ServiceInvoiceType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ServiceInvoiceTypeDescription"
#Region "FilterArguments"
    ''' <summary>
    ''' Filter builder for this table. Each property takes an optional comparison operator argument,
    ''' so .Id("&lt;&gt;") = 5 adds "ServiceInvoiceTypeId &lt;&gt; 5" rather than equality. Getters
    ''' return the value already set, or the stated fallback when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            ' Every new instance starts with the base default parameter on DeletedDate, so filters
            ' built without ClearFilterParameters carry that deleted-date condition as well.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ServiceInvoiceTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ServiceInvoiceTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ServiceInvoiceTypeCode", "")
            End Get
            Set(value As String)
                ' Codes and descriptions are sent as AnsiString in filters, but as String in
                ' SaveRecordDbCommandCreateAddParameters.
                SetFilter(TABLE_NAME, "ServiceInvoiceTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ServiceInvoiceTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue stands for "no DeletedDate filter set".
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate in one call instead of two operator-based settings.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Returns Nothing when no timestamp filter has been set; IsTimeStampCurrent sets
                ' this together with Id.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property InvoiceFooter(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceFooter", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "InvoiceFooter", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class
#End Region

    ''' <summary>
    ''' Column-name constants. Id and ServiceInvoiceTypeId are the same column, so ToArray lists it
    ''' only once.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ServiceInvoiceTypeId"
        Public Const ServiceInvoiceTypeId As String = "ServiceInvoiceTypeId"
        Public Const ServiceInvoiceTypeCode As String = "ServiceInvoiceTypeCode"
        Public Const ServiceInvoiceTypeDescription As String = "ServiceInvoiceTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const InvoiceFooter As String = "InvoiceFooter"
        ''' <summary>
        ''' Lists the same seven columns, in the same order, as ToArray and the SELECT constants
        ''' used by GetOpenRecordSelect and the list methods; keep them in step when a column is
        ''' added.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceTypeId, ServiceInvoiceTypeCode, ServiceInvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceFooter FROM [dbo].[ServiceInvoiceType]"

        ''' <summary>
        ''' Gives the column order used by InitDataRow and GetFieldNames.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ServiceInvoiceTypeId, ServiceInvoiceTypeCode, ServiceInvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceFooter}
        End Function
    End Class

    ''' <summary>
    ''' Ids that code treats as fixed types. Undefined (0) and Na (-1) are not part of
    ''' SystemDefinedTypes.
    ''' </summary>
    Public Enum ServiceInvoiceTypeIndex As Integer
        Undefined = 0
        Na = -1
        ServiceInvoice = 1
        InwardsInvoice = 2
        PackrunInvoice = 1000
        ''' <summary>
        ''' CustomerInvoice shares the value 1 with ServiceInvoice, so both names compare equal and
        ''' a switch over them cannot list both.
        ''' </summary>
        DailyChargeInvoice = 2000
        ' The despatch-based customer invoice, as callers name it
        CustomerInvoice = ServiceInvoice
    End Enum
#End Region
#Region "IFilterArguments"
    ''' <summary>
    ''' Lets base-class code build filters of this table's concrete type, including the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

    ''' <summary>
    ''' Always False for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#Region "ToString"
    ''' <summary>
    ''' Returns the same text as UniqueDescription, which is the code, so combos and debug views
    ''' show for example "SVC" rather than the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
#End Region


    ''' <summary>
    ''' Builds the description from the code alone; the separator branch only matters if more fields
    ''' are appended before the code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String

        Get

            Dim Result As StringBuilder = New StringBuilder
            If Result.Length > 0 Then Result.Append(", ")
            Result.Append(ServiceInvoiceTypeCode)

            Return Result.ToString

        End Get

    End Property
    ''' <summary>
    ''' Column used to look a record up by its user-facing code.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "ServiceInvoiceTypeCode"
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ServiceInvoiceTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ServiceInvoiceTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get

    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, which the rest of the class treats as "not yet saved". Both Nothing
    ''' and DBNull are stored as DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("ServiceInvoiceTypeId")) Then
                Return 0
            Else
                Return mDataRow.Item("ServiceInvoiceTypeId")
            End If

        End Get
        Set(ByVal value As Object)
            ' Accepting Nothing keeps callers from needing to know the DataRow null convention.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("ServiceInvoiceTypeId") = DBNull.Value
            Else
                mDataRow.Item("ServiceInvoiceTypeId") = value
            End If

        End Set

    End Property
    ''' <summary>
    ''' The attributes drive UI validation, and ValidateRecord repeats the required check for non-UI
    ''' saves. The setter trims, so " AB " is stored as "AB" and Nothing is stored as an empty
    ''' string.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[ServiceInvoiceType]", "ServiceInvoiceTypeCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Overloads Property ServiceInvoiceTypeCode() As String
        Get
            Return CType(MyBase.mDataRow("ServiceInvoiceTypeCode"), String)

        End Get
        Set(ByVal Value As String)
            MyBase.mDataRow("ServiceInvoiceTypeCode") = Trim(Value)

        End Set

    End Property


    ''' <summary>
    ''' The getter returns the raw row value, which is converted to String implicitly. Trimming in
    ''' the setter means a description of only spaces becomes "" and then fails ValidateRecord.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[ServiceInvoiceType]", "ServiceInvoiceTypeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Overloads Property ServiceInvoiceTypeDescription() As String
        Get
            Return MyBase.mDataRow(DISPLAY_FIELDNAME)

        End Get
        Set(ByVal Value As String)
            MyBase.mDataRow(DISPLAY_FIELDNAME) = Trim(Value)

        End Set

    End Property


    ''' <summary>
    ''' The setter keeps RecordIsDeleted in step with the stored date.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[ServiceInvoiceType]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Overloads Property DeletedDate() As DateTime
        Get
            Return CType(MyBase.mDataRow("DeletedDate"), DateTime)

        End Get
        Set(ByVal Value As DateTime)
            ' A default DateTime (Nothing) is replaced by Constants.EmptyDateValue, the value this
            ' class uses for "not deleted", so assigning Nothing undeletes the record.
            If Value = Nothing Then Value = Constants.EmptyDateValue

            ' Any date other than EmptyDateValue marks the object as deleted, whether it lies in
            ' the past or the future.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            MyBase.mDataRow("DeletedDate") = Value

        End Set

    End Property


    ''' <summary>
    ''' Read-only here. AddNew fills it locally, but the INSERT does not send this column, so the
    ''' local value is not what is written. A DBNull value reads as Nothing.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[ServiceInvoiceType]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(MyBase.mDataRow("CreatedDateTime")) = True Then
                Return Nothing
            Else
                Return CType(MyBase.mDataRow("CreatedDateTime"), DateTime)
            End If

        End Get

    End Property


    ''' <summary>
    ''' Row version used for optimistic concurrency: UPDATE matches on it, and both INSERT and
    ''' UPDATE read the new value back. Hidden in forms so it can travel through a round trip.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[ServiceInvoiceType]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(MyBase.mDataRow("ConcurTimeStamp")) = True Then
                Return Nothing
            Else
                Return CType(MyBase.mDataRow("ConcurTimeStamp"), Byte())
            End If

        End Get
        Set(ByVal Value As Byte())
            MyBase.mDataRow("ConcurTimeStamp") = Value

        End Set

    End Property


    ''' <summary>
    ''' Trimmed on set, so leading blank lines or trailing spaces in the footer are not kept.
    ''' </summary>
    <DisplayName("Invoice Footer")>
    <RadPropertyKey("[dbo].[ServiceInvoiceType]", "InvoiceFooter")>
    <DataType(DataType.MultilineText)>
    Public Overloads Property InvoiceFooter() As String
        Get
            Return CType(MyBase.mDataRow("InvoiceFooter"), String)

        End Get
        Set(ByVal Value As String)
            MyBase.mDataRow("InvoiceFooter") = Trim(Value)

        End Set

    End Property


    ''' <summary>
    ''' Each access creates a fresh child helper and runs a new query on the same arguments and
    ''' transaction; nothing is cached, so repeated reads hit the database again.
    ''' </summary>
    Public ReadOnly Property ServiceInvoices() As List(Of ServiceInvoice)
        Get
            Dim datChild As New ServiceInvoice(mSysArgs, MyBase.mDbTransaction)
            Return datChild.ListAsServiceInvoicesByInvoiceTypeId(ID, Me.CreatedDateTime)

        End Get
    End Property

    ''' <summary>
    ''' Passes this record's id and CreatedDateTime to the child query, the same way ServiceInvoices
    ''' does.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceTemplates() As List(Of ServiceInvoiceTemplate)
        Get
            Dim datChild As New ServiceInvoiceTemplate(mSysArgs, MyBase.mDbTransaction)
            Return datChild.ListAsServiceInvoiceTemplatesByServiceInvoiceTypeId(ID, Me.CreatedDateTime)

        End Get
    End Property

    Public ReadOnly Property ServiceInvoiceTemplateDefaults() As List(Of ServiceInvoiceTemplateDefault)
        Get
            Dim datChild As New ServiceInvoiceTemplateDefault(mSysArgs, MyBase.mDbTransaction)
            Return datChild.ListAsServiceInvoiceTemplateDefaultsByServiceInvoiceTypeId(ID, Me.CreatedDateTime)

        End Get
    End Property


#Region "Save"
    ''' <summary>
    ''' Starts a brand-new record. OldId 0 and mbIsNew make the next SaveRecord build an INSERT, and
    ''' a fresh row gives every column its mDataTableInit default before CreatedDateTime and
    ''' DeletedDate are set.
    ''' </summary>
    Public Overrides Sub AddNew()

        MyBase.mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = Me.CreateDataRow()

        MyBase.mDataRow("CreatedDateTime") = DateTime.Now
        MyBase.mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub
    ''' <summary>
    ''' Keeps all current column values but resets the id and marks the object new, so the next save
    ''' inserts a copy under a new identity. The old ConcurTimeStamp is left in the row, but the
    ''' insert treats that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()

        MyBase.mbIsNew = True
        Me.OldId = 0
        MyBase.mDataRow("ServiceInvoiceTypeId") = 0

    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value becomes an Id equality filter on
    ''' cleared parameters.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean

        If IsDBNull(value) = True Then Return False

        Dim myArgs As New FilterArguments
        With myArgs
            .ClearFilterParameters()
            .Id("=") = value
            Return RecordExists(myArgs)

        End With

    End Function

    ''' <summary>
    ''' Initializes the dataRow from another data row.
    ''' Allows for instance where Save may not execute as
    ''' column auto numbering is not enabled.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance provides a DataRow with this table's schema, which the base
        ' overload fills from the passed row using the FieldNames column order.
        Dim datOpenRecord As New ServiceInvoiceType(mSysArgs, MyBase.mDbTransaction)
        Dim dataRow2 As DataRow = datOpenRecord.mDataTable.NewRow
        InitDataRow(dataRow, dataRow2, ServiceInvoiceType.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Resolves a code to its integer id through the base generic lookup.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return ServiceInvoiceType.FieldNames.ToArray
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ServiceInvoiceTypeId, ServiceInvoiceTypeCode, ServiceInvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceFooter FROM [dbo].[ServiceInvoiceType]"
    End Function

    ''' <summary>
    ''' The setter makes sure a row exists before copying the dictionary into it, and then derives
    ''' the save state from the copied values. An id of 0 means the next save inserts; any
    ''' DeletedDate other than EmptyDateValue marks the object deleted.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must match the loaded id, because the UPDATE's WHERE clause and
            ' IsTimeStampCurrent both look up the row by OldId.
            Me.OldId = Me.ID
            MyBase.mbIsNew = (CInt(mDataRow("ServiceInvoiceTypeId")) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema. The defaults (id 0, empty strings, EmptyDateValue) are what a
    ''' new row holds, which is why the ID getter and the validation checks see 0 and "" rather than
    ''' DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As New DataColumn("ServiceInvoiceTypeId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("ServiceInvoiceTypeCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' This column has no default, so it is DBNull until AddNew or a load fills it; the
            ' CreatedDateTime getter handles that case.
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("InvoiceFooter", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' An id of 0 fails without a query. In VB, CType(Nothing, Integer) is also 0, so a Nothing
    ''' argument gets the same failure result; a non-numeric value throws on the cast.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")

        Dim myArgs As New FilterArguments
        With myArgs
            .ClearFilterParameters()
            .Id("=") = value
            Return OpenRecordByFilterArguments(myArgs)
        End With

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by exact code match on a cleared filter, so a deleted row with that code can be opened
    ''' as well.
    ''' </summary>
    Public Function OpenRecordByServiceInvoiceTypeCode(ByVal serviceInvoiceTypeCode As String) As IMethodResult
        Dim myFilterArguments As New FilterArguments
        With myFilterArguments
            .ClearFilterParameters()
            .ServiceInvoiceTypeCode("=") = serviceInvoiceTypeCode
            Return OpenRecordByFilterArguments(myFilterArguments)
        End With
    End Function

    Public Function RecordExistsForServiceInvoiceTypeCode(ByVal serviceInvoiceTypeCode As String) As Boolean
        Dim myFilterArguments As New FilterArguments
        With myFilterArguments
            .ClearFilterParameters()
            .ServiceInvoiceTypeCode("=") = serviceInvoiceTypeCode
            Return RecordExists(myFilterArguments)
        End With
    End Function

    ''' <summary>
    ''' Defers to the base class, which chooses the broadcast setting and calls the overload below.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord

    End Function
    ''' <summary>
    ''' The action (insert or update) is fixed from mbIsNew before any work, so broadcasts and audit
    ''' entries report the intent even though mbIsNew is cleared on success.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim myResult As IMethodResult = New MethodResult
        Dim eAction As IObjectEvents.zalbeRexAction

        If MyBase.mbIsNew = True Then
            eAction = IObjectEvents.zalbeRexAction.zalbeRexInsert
        Else
            eAction = IObjectEvents.zalbeRexAction.zalbeRexUpdate
        End If
        Select Case mSysArgs.ClientType
            ' Web and WebApi clients hand the save to DalvaVanProvider. The validation,
            ' concurrency and audit steps below are not run by this class for them.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi

                Dim myReturnResult = New MethodResult
                Dim result As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, myReturnResult.ErrorMessage)

                If result Then

                    If broadCastEvents Then Broadcast(eAction, ID)
                    myReturnResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    myReturnResult.Result = IMethodResult.MethodResultStatus.Failure_NOT_CAUGHT_BY_PROVIDER
                End If

                Return myReturnResult

            Case Else
                ' Cleared first, so a stale flag from an earlier concurrency miss does not survive
                ' a successful save.
                ReOpenRequired = False
                ' Field checks and database checks collect into one list, so the caller sees a
                ' missing code and a duplicate code together. Any entry stops the save before SQL
                ' runs.
                Dim validateRecordResults As List(Of IValidateRecordResult) = ValidateRecord()

                ValidateRecordUsingDatabase(validateRecordResults)
                If validateRecordResults.Count > 0 Then Return New MethodResult(validateRecordResults)

                ' An unchanged object returns Success without touching the database or changing
                ' its timestamp.
                If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try

                    Dim objDbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, MyBase.mbIsNew)
                    ' A zero count means no row matched; for an update this is the ConcurTimeStamp
                    ' mismatch in the WHERE clause. The caller gets ToBeReopened and
                    ' ReOpenRequired is set, so it can reload and retry instead of overwriting
                    ' another user's change.
                    If Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, objDbCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ToBeReopened)

                    End If
                    ' Only inserts read ReturnId, which the SQL fills from SCOPE_IDENTITY().
                    ' Updates keep their id.
                    If MyBase.mbIsNew = True Then mDataRow.Item("ServiceInvoiceTypeId") = CInt(mDb.GetParameterValue(objDbCmd, "ReturnId"))

                    ' The condition tests a literal string's length, so the new timestamp is
                    ' always copied back. Without this, the next update would send the old
                    ' timestamp and be reported as a concurrency miss.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(objDbCmd, "ConcurTimeStamp")

                    SaveRecordAudit(eAction)

                    'update the DataTable 
                    mDataRow.AcceptChanges()

                    ' Broadcast, then OldId sync, then clearing mbIsNew: later saves of the same
                    ' object become updates keyed on the id just assigned.
                    If broadCastEvents Then Broadcast(eAction, ID)
                    Me.OldId = Me.ID

                    MyBase.mbIsNew = False
                    myResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception, including command creation or cast failures, is wrapped in a
                    ' failed MethodResult instead of being rethrown.
                    myResult = New MethodResult("Error Saving Service Invoice Type", ex)

                End Try
                Return myResult
        End Select
    End Function


    ''' <summary>
    ''' Applies checked and unchecked selections for a parent. Web clients delegate to the provider;
    ''' other clients loop here and return the first failure at once, leaving earlier iterations
    ''' applied.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi

                Dim myReturnResult = New MethodResult
                Dim bResult As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myReturnResult.ErrorMessage)

                If bResult Then
                    myReturnResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    myReturnResult.Result = IMethodResult.MethodResultStatus.Failure_NOT_CAUGHT_BY_PROVIDER

                End If

                Return myReturnResult

            Case Else
                Dim parentIntId As Integer = CInt(parentId) 'at the moment all parent Ids are Integers

                Dim datChild As New ServiceInvoiceType.FilterArguments
                With datChild

                    ' Each checked value clears the filter, and a new record is added and saved
                    ' only when RecordExists reports no match.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim foreignIdValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If RecordExists(datChild) = False Then

                            Me.AddNew()

                            Dim myResult As IMethodResult = SaveRecord(False)

                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If

                        End If
                    Next

                    ' Each unchecked value becomes an Id equality filter. When a match exists,
                    ' EnforceDelete is set and the matching rows are deleted without broadcasting.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim foreignIdValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = foreignIdValue
                        If RecordExists(datChild) = True Then
                            ' EnforceDelete stays True on this instance after the loop, which
                            ' affects later DeleteRecord calls on the same object.
                            Me.EnforceDelete = True
                            Dim myResult As IMethodResult = DeleteRecordsByFilterArguments(datChild, False, True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If

                        End If

                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get

            Return MyBase.HasChanges

        End Get
    End Property
    ''' <summary>
    ''' The SQL text follows mbIsNew, while bIsInsert sets the timestamp parameter's direction.
    ''' SaveRecord passes mbIsNew for both, so they agree; a caller passing different values would
    ''' mix an INSERT with an InputOutput timestamp or the reverse.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If MyBase.mbIsNew = True Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' The id is left out so the database assigns it. The trailing SELECT reads the new identity
    ''' and its timestamp into the output parameters in the same round trip.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSQL As StringBuilder
        sSQL = New StringBuilder
        'don't include incrementing primary key field in insert statement
        sSQL.Append("INSERT INTO " & TABLE_NAME & "(")
        sSQL.Append("ServiceInvoiceTypeCode")
        sSQL.Append(", ServiceInvoiceTypeDescription")
        sSQL.Append(", DeletedDate")
        sSQL.Append(", InvoiceFooter")
        sSQL.Append(") VALUES(")
        sSQL.Append(" @ServiceInvoiceTypeCode")
        sSQL.Append(", @" & DISPLAY_FIELDNAME)
        sSQL.Append(", @DeletedDate")
        sSQL.Append(", @InvoiceFooter")
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceType] WHERE ServiceInvoiceTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)

    End Function

    ''' <summary>
    ''' The WHERE clause matches both the id (taken from OldId) and the timestamp, so an update
    ''' after another user's save affects 0 rows. The second statement reads back the current
    ''' timestamp for that id whether or not the update matched.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand


        Dim sSQL As StringBuilder
        sSQL = New StringBuilder
        sSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE ServiceInvoiceTypeId = @WhereId" & " AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE ServiceInvoiceTypeId" & "=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' OldId, not ID, identifies the row, so the WHERE clause targets the row as it was loaded.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the four data parameters plus the shared outputs. The cast to SqlCommand means this
    ''' only works with the SQL Server provider; other DbCommand types throw InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceTypeCode", DbType.String, Me.ServiceInvoiceTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ServiceInvoiceTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "InvoiceFooter", DbType.String, Me.InvoiceFooter)

        Dim sqlParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp only comes back. On update it is sent for the WHERE match and
        ' comes back refreshed.
        If bIsInsert = True Then
            sqlParam.Direction = ParameterDirection.Output
        Else
            sqlParam.Direction = ParameterDirection.InputOutput
            sqlParam.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is an output for both commands: the new identity on insert, or @WhereId echoed
        ' back on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region
#Region "Validation"
    ''' <summary>
    ''' Checks only presence; String.IsNullOrEmpty treats both Nothing and "" as missing. Lengths
    ''' are left to the attributes.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(ServiceInvoiceTypeCode) = True Then
            errors.Add(New ValidateRecordResult("ServiceInvoiceTypeCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(ServiceInvoiceTypeDescription) = True Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Counts other rows with the same code. For a new record the id is 0, so any row with that
    ''' code counts. The message tells the user a deleted row may be the conflict.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim myArgs As New FilterArguments
        With myArgs
            .ClearFilterParameters()
            .ServiceInvoiceTypeCode("=") = ServiceInvoiceTypeCode
            .Id("<>") = ID
            If RecordCount(myArgs) > 0 Then
                errors.Add(New ValidateRecordResult("ServiceInvoiceTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End With
        ' A mismatch here reports the concurrency error before any SQL is sent, in addition to the
        ' WHERE-clause guard in the UPDATE.
        If IsTimeStampCurrent() = False Then

            'record has probably been updated by another user
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' The literal's length is never 0, so the check always runs, using OldId and the timestamp
    ''' held in the row.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = Me.OldId
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp

                Return IsTimeStampCurrent(args)
            End With
        End If
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' An id of 0 is refused first. Web clients pass EnforceDelete and ignoreWarnings to the
    ''' provider. Other clients run, in order: open, an already-deleted shortcut, DeleteRecordOK
    ''' with warnings ignored, DeleteChildren, the delete command, audit and broadcast, stopping at
    ''' the first failure.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where ServiceInvoiceTypeId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Dim myReturnResult = New MethodResult
                Dim result As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myReturnResult.ErrorMessage)

                If result Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)
                    myReturnResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myReturnResult.Result = IMethodResult.MethodResultStatus.Failure_NOT_CAUGHT_BY_PROVIDER
                End If

                Return myReturnResult


            Case Else
                Try

                    Dim myReturnResult As IMethodResult = OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the server date counts as already
                    ' deleted and returns Success without running any delete SQL, unless
                    ' EnforceDelete is set.
                    If myReturnResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)  'record is already deleted
                    End If
                    If myReturnResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myReturnResult

                    myReturnResult = DeleteRecordOK(value, True)
                    If myReturnResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myReturnResult

                    'delete all dependent children records
                    myReturnResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myReturnResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myReturnResult

                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = value
                        Using cmd As DbCommand = CreateDeleteDbCommand(args)
                            Data.ExecuteNonQuery(mSysArgs, MyBase.mDbTransaction, cmd)
                        End Using
                    End With
                    ' Marked deleted and audited only after the delete command ran without
                    ' throwing; the command's row count is not checked.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' A SqlException with this Number gets a foreign-key message built from
                    ' the SQL text. Any other exception becomes a generic failure result.
                    If TypeOf ex Is SqlException Then

                        If CType(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

                        End If

                    End If
                    Return New MethodResult("Error Deleting 'Service Invoice Type' Record: " & ex.Message, ex)

                End Try
        End Select

    End Function

    ''' <summary>
    ''' Starts from a Failure result and adds one error line per blocked reason, so several child
    ''' types can be reported together. Example: 3 invoices and 2 templates give two lines, "Service
    ''' Invoice Type is currently assigned to 3 ... record(s), cannot delete" and the same with 2.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim myReturnResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Dim result As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myReturnResult.ErrorMessage, myReturnResult.WarningMessage, ignoreWarnings)
                If result Then
                    myReturnResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myReturnResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return myReturnResult

            Case Else
                Dim sWhat As String = ClassNameAsWords
                Dim sAre As String

                ' System-defined ids (1, 2, 1000, 2000) are refused before any child counts run.
                If Me.IsSystemDefinedType(value) = True Then
                    myReturnResult.ErrorMessage = "The selected Service Invoice Type is a system defined type and cannot be deleted."
                    Return myReturnResult
                End If

                Dim datChild As New ServiceInvoice(mSysArgs, mDbTransaction)
                ' Each child count is taken as of the current local time, not the server time that
                ' DeleteRecord compares against.
                Dim childCount As Integer = datChild.RecordCountByInvoiceTypeId(value, DateTime.Now)
                If childCount > 0 Then
                    sAre = " is currently assigned to "
                    myReturnResult.ErrorMessage &= sWhat & sAre & childCount & " " & datChild.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                Dim datChild1 As New ServiceInvoiceTemplate(mSysArgs, mDbTransaction)
                Dim childCount1 As Integer = datChild1.RecordCountByServiceInvoiceTypeId(value, DateTime.Now)
                If childCount1 > 0 Then
                    sAre = " is currently assigned to "
                    myReturnResult.ErrorMessage &= sWhat & sAre & childCount1 & " " & datChild1.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                Dim datChild2 As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
                Dim childCount2 As Integer = datChild2.RecordCountByServiceInvoiceTypeId(value, DateTime.Now)
                If childCount2 > 0 Then
                    sAre = " is currently assigned to "
                    myReturnResult.ErrorMessage &= sWhat & sAre & childCount2 & " " & datChild2.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                'Must be last check performed before warning check
                If Len(myReturnResult.ErrorMessage) > 0 Then Return myReturnResult

                ' With ignoreWarnings a fresh Success result is returned, dropping any warning
                ' text gathered so far.
                If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If Len(myReturnResult.WarningMessage) > 0 Then Return myReturnResult

                myReturnResult.Result = IMethodResult.MethodResultStatus.Success
                Return myReturnResult
        End Select
    End Function

    ''' <summary>
    ''' Passes a new instance built without this object's transaction as the worker for the base
    ''' bulk delete.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New ServiceInvoiceType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so only its constructor-added DeletedDate parameter restricts
    ''' which rows are deleted.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Returns Success with no child deletes, because DeleteRecordOK already refuses the delete
    ''' while invoices, templates or template defaults reference the id.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Service Invoice Type", ex)
        End Try

    End Function

    ''' <summary>
    ''' Starts from a fresh filter with its default DeletedDate parameter, and clears the parameters
    ''' only when EnforceDelete is set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myArgs As New FilterArguments
        If EnforceDelete = True Then
            myArgs.ClearFilterParameters()
        End If
        Return myArgs
    End Function

    ''' <summary>
    ''' The DeletedDate literal is never empty, so the early return does not fire. A failure to open
    ''' or save throws InvalidOperationException with the result's message instead of returning a
    ''' result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        'if the business object has a deleted date, re-activate
        'the record by setting the deleted date field to nothing.
        If "DeletedDate".Length = 0 Then
            Return
        End If
        Dim datOpenRecord As New ServiceInvoiceType(mSysArgs, Me.mDbTransaction)
        Dim myReturnResult As IMethodResult
        myReturnResult = datOpenRecord.OpenRecord(value)

        If myReturnResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(myReturnResult.ErrorMessage)

        'determine the previous deleted date - the record will have this 1 minute before the date that it has now
        Dim previousDeletedDate As DateTime = datOpenRecord.DeletedDate.AddMinutes(-1)

        'mark the top level object as not deleted ready for save action
        datOpenRecord.DeletedDate = Constants.EmptyDateValue

        ' The save runs through the normal validation, so a duplicate code or a timestamp mismatch
        ' stops reactivation before any child is touched.
        myReturnResult = datOpenRecord.SaveRecord
        If myReturnResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(myReturnResult.ErrorMessage)

        'reactivate child records with the same previous deleted date
        ReActivateChildRecords(value, previousDeletedDate)

    End Sub

    ''' <summary>
    ''' Reactivates invoices, then templates, then template defaults whose lists match the given id
    ''' and date, each through its own ReActivateRecord; an exception from a child stops the
    ''' remaining ones.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim datChildOpenRecord1 As New ServiceInvoice(mSysArgs, Me.mDbTransaction)
        Dim childRecords1 As List(Of ServiceInvoice) = datChildOpenRecord1.ListAsServiceInvoicesByInvoiceTypeId(CType(value, Integer), originalDeletedDate)
        For Each record As ServiceInvoice In childRecords1
            record.ReActivateRecord(record.ID)
        Next

        Dim datChildOpenRecord2 As New ServiceInvoiceTemplate(mSysArgs, Me.mDbTransaction)
        Dim childRecords2 As List(Of ServiceInvoiceTemplate) = datChildOpenRecord2.ListAsServiceInvoiceTemplatesByServiceInvoiceTypeId(CType(value, Integer), originalDeletedDate)
        For Each record As ServiceInvoiceTemplate In childRecords2
            record.ReActivateRecord(record.ID)
        Next

        Dim datChildOpenRecord3 As New ServiceInvoiceTemplateDefault(mSysArgs, Me.mDbTransaction)
        Dim childRecords3 As List(Of ServiceInvoiceTemplateDefault) = datChildOpenRecord3.ListAsServiceInvoiceTemplateDefaultsByServiceInvoiceTypeId(CType(value, Integer), originalDeletedDate)
        For Each record As ServiceInvoiceTemplateDefault In childRecords3
            record.ReActivateRecord(record.ID)
        Next
    End Sub
#End Region

#Region "List Data"
#Region "ServiceInvoiceTypes"
    ''' <summary>
    ''' Uses a new FilterArguments, so the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function ServiceInvoiceTypes() As IQueryable(Of ServiceInvoiceType)
        Return ServiceInvoiceTypes(New FilterArguments)
    End Function
    ''' <summary>
    ''' Builds one object per returned row, each with the same arguments and transaction. The result
    ''' is an in-memory array exposed as IQueryable, so further LINQ runs on the client, not in SQL.
    ''' No ORDER BY is applied.
    ''' </summary>
    Private Function ServiceInvoiceTypes(filterArgs As IFilterArguments) As IQueryable(Of ServiceInvoiceType)

        Dim datObjects As New List(Of ServiceInvoiceType)
        Dim datReturn As DataTable
        Dim datRow As DataRow
        Dim datOpenRecord As ServiceInvoiceType

        Const sSQL As String = "SELECT  ServiceInvoiceTypeId, ServiceInvoiceTypeCode, ServiceInvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceFooter FROM [dbo].[ServiceInvoiceType]"
        Dim sNOLOCK As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sNOLOCK)
            datReturn = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow In datReturn.Rows
            datOpenRecord = New ServiceInvoiceType(mSysArgs, mDbTransaction)
            datOpenRecord.OpenRecordByDataRow(datRow)
            datObjects.Add(datOpenRecord)
        Next
        Return datObjects.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Web clients get the provider's table. Otherwise only an empty OptionalStringArgument is
    ''' accepted; in VB, Nothing = "" is true, so Nothing also takes that branch, and any other
    ''' value throws NotImplementedException. The rows come back sorted by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sSQL As String
                Dim sORDER As String
                Dim sNOLOCK As String
                Dim orderBy As String = filterArgs.OptionalStringArgument

                Select Case orderBy
                    Case ""
                        sSQL = ServiceInvoiceType.LIST_SQL
                        sORDER = ServiceInvoiceType.LIST_SQL_ORDER_BY
                        sNOLOCK = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sORDER, sNOLOCK)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select

    End Function
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported. The query returns ID, Code and
    ''' Description sorted by code, and an Id &gt; -1 filter leaves out the Na row (-1).
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSQL As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sWhere As String

        Dim orderBy As String = filterArgs.OptionalStringArgument

        Select Case orderBy
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSQL = "SELECT  [dbo].[ServiceInvoiceType].ServiceInvoiceTypeId As [ID], [dbo].[ServiceInvoiceType].ServiceInvoiceTypeCode AS [Code] FROM [dbo].[ServiceInvoiceType]"
                sOrderBy = " ORDER BY [dbo].[ServiceInvoiceType].ServiceInvoiceTypeCode ASC"
                sSQL = "SELECT  [dbo].[ServiceInvoiceType].ServiceInvoiceTypeId As [ID], [dbo].[ServiceInvoiceType].ServiceInvoiceTypeCode AS [Code], [dbo].[ServiceInvoiceType].ServiceInvoiceTypeDescription AS [Description] FROM [dbo].[ServiceInvoiceType]"
                If filterArgs Is Nothing Then
                    filterArgs = New FilterArguments
                End If
                ' The cast requires this class's FilterArguments; any other IFilterArguments
                ' implementation throws InvalidCastException here.
                CType(filterArgs, FilterArguments).Id(">") = -1

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)

    End Function

    ''' <summary>
    ''' Checks uniqueness of the code within an in-memory table, using the mapped column names, the
    ''' same rule ValidateRecordUsingDatabase applies against the database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        Dim fieldNames() As String = {"ServiceInvoiceTypeCode"}
        fieldNames = Me.GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function
#End Region
#Region "ListAsCollection"
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderSql As String = String.Empty
        Return FetchList(filterArgs, orderSql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a new one with its default DeletedDate parameter. The column
    ''' aliases become display headers. orderBySql is passed through unchanged, and from_table stays
    ''' empty.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim field_list As String
        Dim from_table As String
        Dim orderBy As String = filterArgs.OptionalStringArgument

        Select Case orderBy
            Case ""
                field_list = "SELECT [dbo].[ServiceInvoiceType].ServiceInvoiceTypeId AS [ID], [dbo].[ServiceInvoiceType].ServiceInvoiceTypeCode AS [Code], [dbo].[ServiceInvoiceType].ServiceInvoiceTypeDescription AS [Description], [dbo].[ServiceInvoiceType].DeletedDate AS [Deleted Date], [dbo].[ServiceInvoiceType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ServiceInvoiceType].InvoiceFooter AS [Invoice Footer] FROM [dbo].[ServiceInvoiceType] "
                from_table = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where_clause As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, field_list, where_clause, orderBySql, from_table)
    End Function

#End Region

#Region "PerformGenericOperation"
    ''' <summary>
    ''' Non-web clients have no named fetches here, so every fetchName throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName

                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)

                End Select
        End Select
    End Function

    ''' <summary>
    ''' Non-web clients have no named operations, so every call returns False with errmsg naming the
    ''' unsupported method.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same pattern as the string overload: non-web clients always get False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region
#End Region

#Region "Explicit Object Lists"
    ''' <summary>
    ''' Passes Nothing instead of a new FilterArguments, so the constructor-added DeletedDate
    ''' parameter that ServiceInvoiceTypes() gets is not supplied here.
    ''' </summary>
    Public Function ListAsServiceInvoiceTypes() As List(Of ServiceInvoiceType)
        Return ListAsServiceInvoiceTypes(Nothing)
    End Function
    ''' <summary>
    ''' Same row-to-object loop as ServiceInvoiceTypes, but it returns a List that callers can
    ''' change.
    ''' </summary>
    Private Function ListAsServiceInvoiceTypes(filterArgs As IFilterArguments) As List(Of ServiceInvoiceType)

        Dim datObjects As New List(Of ServiceInvoiceType)
        Dim datReturn As DataTable
        Dim datRow As DataRow
        Dim datOpenRecord As ServiceInvoiceType

        Const sSQL As String = "SELECT  ServiceInvoiceTypeId, ServiceInvoiceTypeCode, ServiceInvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceFooter FROM [dbo].[ServiceInvoiceType]"
        Dim sNOLOCK As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sNOLOCK)
            datReturn = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow In datReturn.Rows
            datOpenRecord = New ServiceInvoiceType(mSysArgs, mDbTransaction)
            datOpenRecord.OpenRecordByDataRow(datRow)
            datObjects.Add(datOpenRecord)
        Next

        Return datObjects

    End Function
    ''' <summary>
    ''' The base fetch reads only the named properties, so any columns left out keep their defaults
    ''' from mDataTableInit in the returned objects.
    ''' </summary>
    Public Function ListAsServiceInvoiceTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of ServiceInvoiceType)
        Dim datObjects As New List(Of ServiceInvoiceType)
        Dim datReturn As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        For Each datRow As DataRow In datReturn.Rows
            Dim datOpenRecord As New ServiceInvoiceType(mSysArgs, mDbTransaction)
            datOpenRecord.OpenRecordByDataRow(datRow)
            datObjects.Add(datOpenRecord)
        Next
        Return datObjects
    End Function

#End Region

#Region "Named Queries"
    ''' <summary>
    ''' The named queries below each add DeletedDate &gt;= value to a new filter and differ only in
    ''' result shape: IQueryable, DataTable, List, combo table or count.
    ''' </summary>
    Public Function ServiceInvoiceTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of ServiceInvoiceType)

        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ServiceInvoiceTypes(args)

    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(args)

    End Function
    Public Function ListAsServiceInvoiceTypesByDeletedDate(ByVal value As DateTime) As List(Of ServiceInvoiceType)

        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsServiceInvoiceTypes(args)

    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(args)

    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return MyBase.RecordCount(args)

    End Function
#End Region

#Region "Property Lists"
    ''' <summary>
    ''' Casts the id to the enum and checks it against the fixed list. Example: 1000 gives True; 0
    ''' (Undefined) and -1 (Na) give False because they are not listed.
    ''' </summary>
    Public Shared Function IsSystemDefinedType(typeId As Integer) As Boolean
        Return SystemDefinedTypes.Contains(CType(typeId, ServiceInvoiceTypeIndex))
    End Function

    ''' <summary>
    ''' A new list is built on every access, so callers may change it without affecting other
    ''' callers.
    ''' </summary>
    Public Shared ReadOnly Property SystemDefinedTypes As List(Of ServiceInvoiceTypeIndex)
        Get
            Return New List(Of ServiceInvoiceTypeIndex)(
                {
                    ServiceInvoiceTypeIndex.ServiceInvoice,
                    ServiceInvoiceTypeIndex.InwardsInvoice,
                    ServiceInvoiceTypeIndex.PackrunInvoice,
                    ServiceInvoiceTypeIndex.DailyChargeInvoice
                }
            )
        End Get
    End Property

    ''' <summary>
    ''' Combo list filtered by DeletedDate, with the option to leave out the fixed type ids.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime, excludeSystemDefaults As Boolean) As System.Data.DataTable

        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(args, excludeSystemDefaults)
    End Function
    ''' <summary>
    ''' Unlike the single-argument overload, this one adds no Id &gt; -1 filter and throws
    ''' SystemException for an unsupported OptionalStringArgument.
    ''' </summary>
    Public Overloads Function FetchListForComboControl(ByVal filterArgs As IFilterArguments, excludeSystemDefaults As Boolean) As System.Data.DataTable

        Dim field_list As String
        Dim order_by_clause As String
        Dim group_by_clause As String
        Dim where_clause As String

        Dim orderBy As String = filterArgs.OptionalStringArgument

        Select Case orderBy

            Case ""
                group_by_clause = ""

                order_by_clause = ""

                order_by_clause = " ORDER BY [dbo].[ServiceInvoiceType].ServiceInvoiceTypeCode ASC"

                field_list = "SELECT  [dbo].[ServiceInvoiceType].ServiceInvoiceTypeId As [ID], [dbo].[ServiceInvoiceType].ServiceInvoiceTypeCode AS [Code], [dbo].[ServiceInvoiceType].ServiceInvoiceTypeDescription AS [Description] FROM [dbo].[ServiceInvoiceType]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        where_clause = Data.CreateWhereFromArrayList(filterArgs)

        ' The exclusion is appended as raw SQL. A non-empty clause from CreateWhereFromArrayList
        ' is extended with AND; an empty one gets its own WHERE. Example: no filters gives " WHERE
        ' ... NOT IN (2, 1, 1000, -1)", which hides ids 1, 2, 1000 and -1.
        If excludeSystemDefaults Then

            If Not String.IsNullOrEmpty(where_clause) Then

                where_clause = $"{where_clause} AND [dbo].[ServiceInvoiceType].ServiceInvoiceTypeId NOT IN (2, 1, 1000, -1)"
            Else

                where_clause = " WHERE [dbo].[ServiceInvoiceType].ServiceInvoiceTypeId NOT IN (2, 1, 1000, -1)"
            End If
        End If

        Return FetchListForComboControl(filterArgs, field_list, where_clause, order_by_clause, group_by_clause)

    End Function

#End Region
#End Region

End Class 'ServiceInvoiceType
