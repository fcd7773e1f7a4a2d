' Maps one row of the [dbo].[GSTRate] table onto a business object: a rate with start and end
' dates, a soft-delete date, a concurrency timestamp and three accounting text fields, all read
' and written through a single DataRow whose columns and defaults come from mDataTableInit. The
' nested FieldNames and FilterArguments classes supply column names and filter parameters to the
' base class query helpers, and GetPropertysFieldName maps property names to columns for filter
' expressions. A local save first validates required values, period overlap, date order and the
' stored timestamp. It then runs an INSERT or a timestamp-guarded UPDATE whose output parameters
' write the new id and timestamp back into the row. Several lookups return the rate in force on a
' given date, and the shared GetGSTRate needs no instance at all.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia.Core.BaseBusinessClass
Imports System.Text

''' <summary>
''' One GST rate period, held in a single DataRow. Save, delete and list calls either go to
''' DalvaVanProvider for client-server and web-server clients or run SQL directly. Periods may
''' not overlap, and RecordIsDeleted follows DeletedDate.
''' </summary>
<DataContract()>
Public Class GSTRate
    Inherits BaseBusinessClass

#Region "class level members"
    Public SkipDbUniquesness As Boolean

    Public Const DISPLAY_FIELDNAME As String = "StartDate"
    Public Const ClassNameToText As String = "GSTRate"

    ''' <summary>
    ''' The bracketed, schema-qualified name is the key every FilterArguments property uses. The
    ''' ad-hoc queries further down spell the table name out themselves.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[GSTRate]"

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message under the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored row no longer carries the timestamp this instance
    ''' loaded.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "Query Filter Management"
    ''' <summary>
    ''' The base class calls this factory when it needs a filter object of its own, so every filter
    ''' it builds uses this table's name and columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Each property pairs one column with an optional comparison operator. The setter records the
    ''' value and the operator through SetFilter. The getter reads back whatever value is stored,
    ''' passing a type-appropriate fallback (0, Nothing or "").
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' A new instance already carries the base class's default DeletedDate parameter for
            ' this table. That is why callers that want to match on id alone call
            ' ClearFilterParameters before they set their own filter.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The operator argument lets callers write .Id("=") = value or .Id("&gt;") = value. The
        ''' getter ignores the operator and returns the stored value, or 0.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This property keys on DISPLAY_FIELDNAME rather than FieldNames.StartDate; both hold
        ''' "StartDate". GetGstRateByDate and OpenByDate combine StartDate("&lt;=") with
        ''' EndDate("&gt;=") to find the period that contains a date.
        ''' </summary>
        Public Property StartDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, GSTRate.DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, GSTRate.DISPLAY_FIELDNAME, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This sets a from/to pair on StartDate through the base SetDateRange, instead of one
        ''' comparison.
        ''' </summary>
        Public Sub StartDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, DISPLAY_FIELDNAME, fromDate, toDate)
        End Sub

        Public Property EndDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.EndDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.EndDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub EndDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.EndDate, fromDate, toDate)
        End Sub

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The ByDeletedDate helpers at the end set this property with "&gt;=", on top of the
        ''' default parameter the constructor adds.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent pairs this filter with Id to ask whether the stored row still has the
        ''' timestamp this instance loaded. The DbType.Binary matches the byte array compared.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The string filters use "" as their fallback. These three columns also default to "" in
        ''' mDataTableInit, so an unset filter and an empty column read the same.
        ''' </summary>
        Public Property AccountingCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountingDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property TaxType(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TaxType, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.TaxType, DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Id and GstRateId both name the GSTRateID column; ToArray lists it once, as GstRateId.
    ''' ToArray follows the same column order as mDataTableInit and the SELECT lists, and
    ''' InitDataRow and GetFieldNames both take their column set from it.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "GSTRateID"
        Public Const GstRateId As String = "GSTRateID"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const AccountingDescription As String = "AccountingDescription"
        Public Const TaxType As String = "TaxType"
        ''' <summary>
        ''' The column list here matches GetOpenRecordSelect and the SELECT texts in GSTRates and
        ''' ListAsGSTRates. Any column added to the DataTable has to be added to all of them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  GSTRateID, StartDate, EndDate, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, AccountingCode, AccountingDescription, TaxType FROM [dbo].[GSTRate]"

        Public Shared Function ToArray() As String()
            Return New String() {GstRateId, StartDate, EndDate, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, AccountingCode, AccountingDescription, TaxType}
        End Function
    End Class

    ''' <summary>
    ''' This turns a property (member) name into the column that filter expressions use. For
    ''' example, a member named StartDate yields "StartDate", and "ID" yields GSTRateID. Any member
    ''' without a case, such as UniqueDescription, throws NotSupportedException, so a new filterable
    ''' property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' used in filter expressions
        ' NEVER change any of these field names
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id

            Case "StartDate"
                Return FieldNames.StartDate

            Case "EndDate"
                Return FieldNames.EndDate

            Case "Rate"
                Return FieldNames.Rate

            Case "DeletedDate"
                Return FieldNames.DeletedDate

            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            Case "AccountingCode"
                Return FieldNames.AccountingCode

            Case "AccountingDescription"
                Return FieldNames.AccountingDescription

            Case "TaxType"
                Return FieldNames.TaxType

            Case Else
                Throw New NotSupportedException("Using the property '" _
                    & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Validations happen in 2 places:"

#End Region

#Region "Housekeeping ..."

#Region "Class Constructor ..."

    ''' <summary>
    ''' Both settings are made after the base setup has run. ClassNameAsWords feeds the text of the
    ''' delete failure message and the DeleteRecordOK local path, and UsesDeletedDate marks this
    ''' class to the base class as one with a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The four constructors only choose which system arguments and transaction the base class
    ''' keeps. Instances created inside this class pass mSysArgs and mDbTransaction on, so nested
    ''' reads and saves share the caller's transaction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The base class uses this SELECT to open records. The columns must match those built by
    ''' mDataTableInit, because rows read from it fill the same property getters.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT " & _
        " GSTRateID, StartDate, EndDate, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, AccountingCode, AccountingDescription, TaxType " & _
        "FROM [dbo].[GSTRate]"

    End Function

    ''' <summary>
    ''' The getter turns the current row into a dictionary. The setter creates a row first if none
    ''' exists, copies the dictionary in, and then derives state from the copied values. For
    ''' example, a dictionary with GSTRateID 7 and an empty DeletedDate gives OldId 7, mbIsNew False
    ''' and RecordIsDeleted False, so the next SaveRecord issues an UPDATE for id 7.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must follow the loaded id, because CreateUpdateDbCommand and
            ' IsTimeStampCurrent use it as @WhereId and as the Id filter.
            OldId = ID
            ' Id 0 is the convention for an unsaved row, so SaveRecord will INSERT rather than
            ' UPDATE.
            mbIsNew = CInt(mDataRow.Item("GSTRateID")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' The column types and defaults here give every fresh row its starting state. The id is 0, so
    ''' the row counts as new. The start date is today, the rate is 0 and the DeletedDate is
    ''' Constants.EmptyDateValue, so the row is not deleted. Text columns start as "".
    ''' CreatedDateTime has no default and stays DBNull until AddNew fills it, which is why its
    ''' getter checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim columnDefault As System.Data.DataColumn

        mDataTable = New System.Data.DataTable
        With mDataTable
            columnDefault = New DataColumn("GSTRateID", GetType(System.Int32))
            columnDefault.DefaultValue = 0
            .Columns.Add(columnDefault)

            columnDefault = New DataColumn(DISPLAY_FIELDNAME, GetType(System.DateTime))
            ' DateTime.Today is evaluated once, when this table is built. Rows created later from
            ' the same table keep that day as their default StartDate.
            columnDefault.DefaultValue = DateTime.Today
            .Columns.Add(columnDefault)

            columnDefault = New DataColumn("EndDate", GetType(System.DateTime))
            columnDefault.DefaultValue = New Date(2099, 12, 31)
            .Columns.Add(columnDefault)

            columnDefault = New DataColumn("Rate", GetType(System.Decimal))
            ' A 0 rate fails the "Rate must be specified" check in ValidateRecord, so a new record
            ' cannot be saved locally until a rate is set.
            columnDefault.DefaultValue = 0
            .Columns.Add(columnDefault)

            columnDefault = New DataColumn("DeletedDate", GetType(System.DateTime))
            columnDefault.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(columnDefault)

            columnDefault = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(columnDefault)

            columnDefault = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            columnDefault.DefaultValue = Nothing
            .Columns.Add(columnDefault)

            columnDefault = New DataColumn("AccountingCode", GetType(System.String))
            ' The "" defaults keep the CStr calls in the string getters from meeting DBNull, which
            ' CStr cannot convert.
            columnDefault.DefaultValue = ""
            .Columns.Add(columnDefault)

            columnDefault = New DataColumn("AccountingDescription", GetType(System.String))
            columnDefault.DefaultValue = ""
            .Columns.Add(columnDefault)

            columnDefault = New DataColumn("TaxType", GetType(System.String))
            columnDefault.DefaultValue = ""
            .Columns.Add(columnDefault)

        End With
    End Sub

#End Region

#Region "User Interface Properties ..."

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Screen and File Naming Properties"

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is the start date alone, in the short date format of the current culture.
    ''' Two periods that start on the same day therefore share a description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sbDescription As New System.Text.StringBuilder()

            If sbDescription.Length > 0 Then
                sbDescription.Append(", ")
            End If

            sbDescription.Append(StartDate.ToShortDateString())

            Return sbDescription.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Lookups find records by StartDate and display them by StartDate, while GSTRateID serves as
    ''' the key and value. The combo query aliases these columns as [ID] and [Start Date].
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.GstRateId
        End Get
    End Property

    ''' <summary>
    ''' likely value is table name & 'ID'
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.GstRateId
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

#End Region

#End Region

#Region "Trace changes to data fields and control concurrency"

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter turns a DBNull id into 0, so CInt(ID) in ValidateRecord and the "id 0 is new"
    ''' rule still work. The setter stores DBNull for both Nothing and DBNull. The concatenations
    ''' with "" leave the column name unchanged.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            Dim result As Object
            If IsDBNull(mDataRow.Item("" & FieldNames.GstRateId & "")) Then
                result = 0
            Else
                result = mDataRow.Item("" & FieldNames.GstRateId & "")
            End If
            Return result
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("" & FieldNames.GstRateId & "") = DBNull.Value
            Else
                mDataRow.Item("" & FieldNames.GstRateId & "") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes only describe the property to UI and validation code. The getter returns the
    ''' stored column object as a Date, so the column must not hold DBNull here; mDataTableInit
    ''' gives it a default for that reason.
    ''' </summary>
    <System.ComponentModel.DisplayName("Start Date")> _
    <RadPropertyKey("[dbo].[GSTRate]", FieldNames.StartDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Start Date is required")> _
    Public Property StartDate() As Date
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Date)
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("End Date")> _
    <RadPropertyKey("[dbo].[GSTRate]", FieldNames.EndDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="End Date is required")> _
    Public Property EndDate() As Date
        Get
            Return mDataRow.Item(FieldNames.EndDate)
        End Get
        Set(ByVal value As Date)
            mDataRow.Item(FieldNames.EndDate) = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Rate")> _
    <RadPropertyKey("[dbo].[GSTRate]", FieldNames.Rate)> _
    <Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            Return mDataRow.Item(FieldNames.Rate)
        End Get
        Set(ByVal value As Decimal)
            mDataRow.Item(FieldNames.Rate) = value
        End Set
    End Property

    ''' <summary>
    ''' A Date.MinValue, which is what assigning Nothing produces, is stored as
    ''' Constants.EmptyDateValue so that both mean "not deleted". RecordIsDeleted is recomputed on
    ''' every set, which keeps it in step with the column as RecordData's setter does.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[GSTRate]", FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' There is no setter, and the INSERT and UPDATE never write this column. The Date.Now that
    ''' AddNew stores stays local until the record is reopened from the database. A DBNull value
    ''' reads as Nothing, which is Date.MinValue.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[GSTRate]", FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))

            End If
        End Get
    End Property

    ''' <summary>
    ''' Loaded rows carry the database timestamp here. The UPDATE sends it as an InputOutput
    ''' parameter and requires it in the WHERE clause, and both INSERT and UPDATE read the new value
    ''' back into this column.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[GSTRate]", FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' The setter trims its input, and Trim of Nothing returns "", so the column never receives
    ''' Nothing from here. StringLength(15) is metadata for validators and is not enforced by the
    ''' setter, so a longer value reaches the database as is.
    ''' </summary>
    <System.ComponentModel.DisplayName("Accounting Code")> _
    <RadPropertyKey("[dbo].[GSTRate]", FieldNames.AccountingCode)> _
    <StringLength(15)> _
    Public Property AccountingCode() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.AccountingCode))
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.AccountingCode) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Accounting Description")> _
    <RadPropertyKey("[dbo].[GSTRate]", FieldNames.AccountingDescription)> _
    <StringLength(50)> _
    Public Property AccountingDescription() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.AccountingDescription))
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.AccountingDescription) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Tax Type")> _
    <RadPropertyKey("[dbo].[GSTRate]", FieldNames.TaxType)> _
    <StringLength(15)> _
    Public Property TaxType() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.TaxType))
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.TaxType) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' A fresh row from CreateDataRow brings back the column defaults of mDataTableInit. Resetting
    ''' OldId to 0 ensures no earlier record can become the target of an UPDATE. DeletedDate is set
    ''' explicitly so the new row starts as not deleted whatever the previous row held.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue


    End Sub

    Public Overrides Sub Clone()
        'NOTE: There are times when we clone a record,
        'usually it is when you want to make a new record
        'that consists mostly of the field values you have set on the one you want to clone.
        'If we mistakenly cloned a record from a previously saved record (instead of new ... as we mean to)
        'we can get into trouble with our audit trail which is keyed using the original record Id
        mbIsNew = True
        OldId = 0
        ' Writing 0 to the id column matches the rule that RecordData uses for new rows. The old
        ' ConcurTimeStamp stays in the row, but the INSERT path only reads that parameter back as
        ' output.
        mDataRow.Item("GSTRateID") = 0
    End Sub

#End Region

#Region "Record Exists/Fill DataRow"


#End Region

#Region "Record Handling..."

    ''' <summary>
    ''' Returns true if a record exists based on the filter arguments set in IBusinessClass.FilterArguments
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value becomes an Id equality filter after
    ''' the defaults are cleared. The CType makes the call bind to the filter-argument overload
    ''' rather than back to this one.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        Else

            Dim myFilterArguments = New GSTRate.FilterArguments()

            With myFilterArguments
                .ClearFilterParameters()
                .Id("=") = value
                Return RecordExists(CType(myFilterArguments, IFilterArguments))
            End With
        End If

    End Function
    ''' <summary>
    ''' The source row comes from a throwaway instance's table, so its values are the column
    ''' defaults from mDataTableInit. FieldNames.ToArray limits the copy to this table's columns.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dataRowSource As DataRow

        dataRowSource = New GSTRate(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dataRowSource, GSTRate.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return GSTRate.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Returns a success MethodResult if a record is found, otherwise returns a failure MethodResult
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt of Nothing is 0 and gets the same failure without a query, while a value CInt
        ' cannot convert, such as DBNull, throws.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else

            Dim myFilterArguments = New GSTRate.FilterArguments()

            With myFilterArguments
                .ClearFilterParameters()
                .Id("=") = value
                Return OpenRecordByFilterArguments(myFilterArguments)
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns a success MethodResult if a record is found, otherwise returns a failure IMethodResult
    ''' Throws a Data Exception if more then one record is found
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The Insert or Update action is fixed from mbIsNew before any work starts, because mbIsNew is
    ''' cleared at the end of a successful save. The local path runs in a set order. It validates,
    ''' returns early when nothing changed, and then runs the command. It then writes back the id
    ''' and timestamp, audits, accepts the row changes, broadcasts and resets OldId and mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim errors As List(Of IValidateRecordResult)
        Dim methodResult As IMethodResult

        methodResult = New MethodResult()


        Dim eventSaveAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            eventSaveAction = IObjectEvents.zalbeRexAction.Insert
        Else
            eventSaveAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' For these client types the whole save goes to DalvaVanProvider. The validation, audit
        ' and timestamp handling below run only on the local path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebServer
                Dim radMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, radMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eventSaveAction, ID)
                    End If
                    radMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    radMethodResult.Result = IMethodResult.MethodResultStatus.FailedWithoutMessage
                End If
                Return radMethodResult

            Case Else
                ' This clears the flag from an earlier conflict, so only this attempt's outcome is
                ' reported through ReOpenRequired.
                ReOpenRequired = False

                errors = ValidateRecord()
                ' The database check appends to the same list, so field errors and the concurrency
                ' error come back together in one MethodResult.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' With no pending changes the save succeeds without a command, an audit entry or a
                ' broadcast.
                If Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero rows affected means the UPDATE's WHERE, which requires both the id and
                    ' the loaded timestamp, matched nothing. This happens when another save
                    ' changed the timestamp after this record was read. For example, a row loaded
                    ' with timestamp A is later saved elsewhere as B, so this UPDATE finds nothing
                    ' and returns RecordHasChanged with ReOpenRequired set.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasChanged)
                    End If

                    If mbIsNew Then
                        ' On insert the batch's SCOPE_IDENTITY() arrives in the ReturnId output
                        ' parameter and becomes this row's id.
                        mDataRow.Item("" & FieldNames.GstRateId & "") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    If ("" & FieldNames.ConcurTimeStamp & "").Length > 0 Then
                        ' The timestamp produced by this save is stored, so the next UPDATE and
                        ' IsTimeStampCurrent compare against the current database value.
                        mDataRow.Item("" & FieldNames.ConcurTimeStamp & "") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' SaveRecordAudit runs before AcceptChanges, while the row still holds its
                    ' pending changes.
                    SaveRecordAudit(eventSaveAction)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(eventSaveAction, ID)
                    End If

                    ' After an insert this moves OldId from 0 to the new id, so the next save
                    ' becomes an UPDATE of that row.
                    OldId = ID

                    mbIsNew = False

                    methodResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception turns into a failed result. Because AcceptChanges and the
                    ' resetting of mbIsNew were not reached, a retry repeats the same insert or
                    ' update.
                    methodResult = New MethodResult("Error Saving GSTRate", ex)
                End Try
                Return methodResult
        End Select


    End Function

    ''' <summary>
    ''' The provider path hands every argument to the provider and reports only success or failure.
    ''' The local path works through checkedValues and then unCheckedValues, and returns at the
    ''' first save or delete that fails, keeping the changes already made.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebServer
                Dim radMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, radMethodResult.ErrorMessage) Then
                    radMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    radMethodResult.Result = IMethodResult.MethodResultStatus.FailedWithoutMessage
                End If
                Return radMethodResult

            Case Else
                Dim parentIdAsInteger As Integer = CInt(parentId)
                Dim i As Integer
                Dim filterArgs As GSTRate.FilterArguments
                Dim saveRecordMethodResult As IMethodResult

                filterArgs = New GSTRate.FilterArguments
                With filterArgs

                    ' iterate through checked values first
                    For i = 0 To checkedValues.Length - 1

                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()

                        If Not RecordExists(CType(filterArgs, IFilterArguments)) Then
                            AddNew()
                            saveRecordMethodResult = SaveRecord(False)

                            If saveRecordMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveRecordMethodResult
                            End If
                        End If
                    Next

                    'iterate through unchecked values
                    For i = 0 To unCheckedValues.Length - 1

                        ' Each unchecked id that exists is removed through
                        ' DeleteRecordsByFilterArguments with EnforceDelete set. That field is
                        ' read by DeleteRecord and passed to the provider's DeleteRecord.
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = unCheckedId
                        If RecordExists(CType(filterArgs, IFilterArguments)) Then
                            EnforceDelete = True 'mi-299
                            Dim deleteResult As IMethodResult
                            deleteResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' SqlCommand setup stuff for the Insert, Update
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim resultDbCommand As DbCommand

        If mbIsNew Then
            resultDbCommand = CreateInsertDbCommand(myDb)
        Else
            resultDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, resultDbCommand, bIsInsert)

        Return resultDbCommand
    End Function

    ''' <summary>
    ''' The column list leaves out GSTRateID, CreatedDateTime and ConcurTimeStamp, which the
    ''' database fills. The trailing SELECT reads the new row by SCOPE_IDENTITY() into the ReturnId
    ''' and ConcurTimeStamp output parameters. The @ names here must match the parameter names added
    ''' in SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim mySb As StringBuilder

        mySb = New StringBuilder
        mySb.Append("INSERT INTO [dbo].[GSTRate](")
        mySb.Append(GSTRate.DISPLAY_FIELDNAME)
        mySb.Append(", " & FieldNames.EndDate)
        mySb.Append(", " & FieldNames.Rate)
        mySb.Append(", " & FieldNames.DeletedDate)
        mySb.Append(", " & FieldNames.AccountingCode)
        mySb.Append(", " & FieldNames.AccountingDescription)
        mySb.Append(", " & FieldNames.TaxType)
        mySb.Append(") VALUES(")
        mySb.Append(" @StartDate")
        mySb.Append(", @EndDate")
        mySb.Append(", @Rate")
        mySb.Append(", @DeletedDate")
        mySb.Append(", @AccountingCode")
        mySb.Append(", @AccountingDescription")
        mySb.Append(", @TaxType")
        mySb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GSTRate] WHERE GSTRateID= SCOPE_IDENTITY()")


        Return myDb.GetSqlStringCommand(mySb.ToString())
    End Function

    ''' <summary>
    ''' The SET clause comes from the base SaveRecordUpdateSQLGet. The WHERE on both id and
    ''' timestamp is the optimistic-concurrency guard that SaveRecord checks through the
    ''' affected-row count. The second statement returns the id and the new timestamp through the
    ''' same output parameters that the INSERT uses.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim resultDbCommand As DbCommand
        Dim mySb As StringBuilder

        mySb = New StringBuilder
        mySb.Append("UPDATE [dbo].[GSTRate] SET ")

        mySb.Append(SaveRecordUpdateSQLGet)

        mySb.Append(" WHERE GSTRateID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GSTRate] WHERE GSTRateID=@WhereId")

        resultDbCommand = myDb.GetSqlStringCommand(mySb.ToString)
        ' WhereId is OldId, the id as loaded, rather than the current id column.
        myDb.AddInParameter(resultDbCommand, "WhereId", DbType.Int32, OldId)
        Return resultDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        Dim param As SqlClient.SqlParameter

        myDb.AddInParameter(myDbCommand, GSTRate.DISPLAY_FIELDNAME, System.Data.DbType.DateTime, Me.StartDate)
        myDb.AddInParameter(myDbCommand, "EndDate", System.Data.DbType.DateTime, Me.EndDate)
        myDb.AddInParameter(myDbCommand, "Rate", System.Data.DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "AccountingCode", System.Data.DbType.String, Me.AccountingCode)
        myDb.AddInParameter(myDbCommand, "AccountingDescription", System.Data.DbType.String, Me.AccountingDescription)
        myDb.AddInParameter(myDbCommand, "TaxType", System.Data.DbType.String, Me.TaxType)

        param = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

#End Region

#Region "Validate record using:"

    ''' <summary>
    ''' Every check runs and adds to the list, so the caller sees all errors at once. A zero rate
    ''' fails, but a negative rate passes. The overlap check queries the database, passing CInt(ID),
    ''' so a saved record never conflicts with its own row. For example, editing id 3 over its
    ''' current period counts only rows other than id 3.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult)
        errors = New List(Of IValidateRecordResult)

        If Me.StartDate = Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult(GSTRate.DISPLAY_FIELDNAME, "Start Date must be specified."))
        End If

        If Me.EndDate = Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult(FieldNames.EndDate, "End Date must be specified."))
        End If

        If Me.Rate = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.Rate, "Rate must be specified."))
        End If

        If Not IsRateUniqueForTimePeriod(Me.StartDate, Me.EndDate, CInt(ID)) Then
            errors.Add(New ValidateRecordResult(FieldNames.EndDate, "There is an existing GST rate for the selected time frame."))
        End If

        If Me.EndDate < Me.StartDate Then
            errors.Add(New ValidateRecordResult(FieldNames.EndDate, "End date must be greater than start date."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' This is Overridable, so a subclass can add other database-backed checks. SaveRecord calls it
    ''' right after ValidateRecord, with the same list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The filter pairs OldId with the timestamp currently in the row, and the base overload tests
    ''' whether such a row still exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim myFilterArguments As GSTRate.FilterArguments

        If ("" & FieldNames.ConcurTimeStamp & "").Length = 0 Then
            Return True
        Else
            myFilterArguments = New GSTRate.FilterArguments()
            With myFilterArguments
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
                Return IsTimeStampCurrent(myFilterArguments)
            End With
        End If
    End Function

#End Region

#Region "Delete related"

    ''' <summary>
    ''' Equals(0) matches only a boxed Integer 0, and a Nothing value throws before any check. On
    ''' the local path the record is opened into this instance first, so its properties reflect the
    ''' row being deleted. DeleteRecordOK and DeleteChildren then run before the DELETE, and the
    ''' audit and broadcast follow it.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " + ClassNameAsWords + " & record where GSTRateID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebServer
                Dim radMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, radMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    radMethodResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    radMethodResult.Result = IMethodResult.MethodResultStatus.FailedWithoutMessage
                End If
                Return radMethodResult
            Case Else
                Try
                    Dim methodResult As IMethodResult

                    methodResult = OpenRecord(value)

                    If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    ' True is passed for ignoreWarnings whatever the caller asked, so only an
                    ' error message from DeleteRecordOK can stop the delete here.
                    methodResult = DeleteRecordOK(value, True)

                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    ' Child records are handled before the row's own DELETE, so dependants go
                    ' first. For this class DeleteChildren always returns success.
                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return methodResult
                    End If

                    Dim filterArgs = New GSTRate.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value

                        ' CreateDeleteDbCommand builds the statement from an id-only filter. The
                        ' affected-row count is not inspected, so a row already gone still leads
                        ' to success.
                        Using deleteSql As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteSql)
                        End Using
                    End With

                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' Use a variable (Exception type) to determine if we have a Foreign Key (FK)
                    ' Constraint error

                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    ' All other types of errors
                    Return New MethodResult("Error Deleting 'GSTRate' Record: " + ex.Message, ex)
                End Try


        End Select
    End Function

    ''' <summary>
    ''' The result starts as Failed, and the provider fills its error and warning messages. The
    ''' local branch checks them in order: an error blocks, then ignoreWarnings allows, then a
    ''' warning blocks, and otherwise the delete is allowed.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim deleteMethodResult As MethodResult
        deleteMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteMethodResult.ErrorMessage, deleteMethodResult.WarningMessage, ignoreWarnings) Then
                    deleteMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteMethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return deleteMethodResult
            Case Else
                Dim warningMessage As String
                warningMessage = Me.ClassNameAsWords

                If Len(deleteMethodResult.ErrorMessage) > 0 Then
                    'If there is an error message then cannot delete, Exit with the error
                    Return deleteMethodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(deleteMethodResult.WarningMessage) > 0 Then
                    Return deleteMethodResult
                Else
                    deleteMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    Return deleteMethodResult
                End If
        End Select


    End Function
    ''' <summary>
    ''' The base overload receives a fresh instance, so deleting many ids does not replace the row
    ''' held by this one.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New GSTRate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    ''' <summary>
    ''' We must iinclude a delete all records method to prevent a hacker from
    ''' calling the DeleteRecord(value) method repeatedly with a list of Ids.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Only the default DeletedDate parameter from the FilterArguments constructor is set, so
        ' nothing narrows the delete by id or date range.
        Dim filterArgs As GSTRate.FilterArguments = New GSTRate.FilterArguments
        Return (DeleteRecordsByFilterArguments(filterArgs, False, False))
    End Function

    ''' <summary>
    ''' GSTRate has no child tables here, so the method returns success. The Try keeps the failure
    ''' result in the same shape as other classes'.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & "GSTRate", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As GSTRate.FilterArguments
        Dim myFilterArguments As GSTRate.FilterArguments
        myFilterArguments = New GSTRate.FilterArguments()

        If EnforceDelete Then
            myFilterArguments.ClearFilterParameters()
        End If
        Return myFilterArguments
    End Function

    ''' <summary>
    ''' The work is done on a separate instance, so this instance's row is untouched. Clearing
    ''' DeletedDate and saving runs the full local save. ValidateRecord's overlap check can
    ''' therefore refuse the reactivation when another period now covers the same dates, and any
    ''' failure is thrown as ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        '!! is this called directly or is SaveRecord called first!
        ' if it is called directly, you must have a flag defined in 
        ' IBusinessObject (i.e., null or "NotDeleted") value to define previous value
        ' was null or a system currentdate. Then you will need to change this method
        ' receieve the new value as a parameter or access the private variable which will
        ' have to be accessed through the Find/GetbyPrimaryKey method so we have the old and current value.

        If "DeletedDate".Length = 0 Then Return

        Dim record As New GSTRate(mSysArgs, mDbTransaction)
        Dim result As IMethodResult

        result = record.OpenRecord(value)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        Else
            ' This captures the time one minute before the stored DeletedDate before it is
            ' cleared, for example 10:29 for a record deleted at 10:30, and hands it to
            ' ReActivateChildRecords.
            Dim deleteDate As DateTime = record.DeletedDate.AddMinutes(-1)

            record.DeletedDate = Constants.EmptyDateValue
            result = record.SaveRecord()

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            Else
                ReActivateChildRecords(value, deleteDate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The body is empty because there are no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "Fetch Data in a usuable format..."

    ''' <summary>
    ''' The returned IQueryable wraps an array already filled in memory, so LINQ operators applied
    ''' to it run in memory rather than as SQL.
    ''' </summary>
    Public Function GSTRates() As System.Linq.IQueryable(Of GSTRate)
        Dim myFilterArguments As GSTRate.FilterArguments
        myFilterArguments = New GSTRate.FilterArguments()

        Return GSTRates(myFilterArguments)
    End Function

    ''' <summary>
    ''' No client-type check is made here, so this always queries through mDb. Each row is opened
    ''' into its own instance that shares this instance's system arguments and transaction.
    ''' </summary>
    Private Function GSTRates(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of GSTRate)
        Dim returnArray As New System.Collections.Generic.List(Of GSTRate)
        Dim datTable As DataTable
        Dim record As GSTRate
        Dim mySelect As String = "SELECT " & _
         " GSTRateID, StartDate, EndDate, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, AccountingCode, AccountingDescription, TaxType " & _
         "FROM [dbo].[GSTRate]"
        Dim orderBySql As String = String.Empty

        Using specificCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, specificCommand)
        End Using

        For Each dRow As DataRow In datTable.Rows
            record = New GSTRate(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dRow)
            returnArray.Add(record)
        Next

        Return returnArray.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New GSTRate.FilterArguments())
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported locally, and any other value throws
    ''' SystemException. The resulting table has two columns, GSTRateID and [Start Date], ordered by
    ''' StartDate.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Optimised (Do not call standard Lib as this objects fields could change)
        ' ID, Code, Name fields should NEVER change
        Dim strSqlSelect As String
        Dim strSqlOrderBy As String
        Dim strGroupByFields As String
        Dim strWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strSqlSelect = LIST_SQL
                        strSqlOrderBy = LIST_SQL_ORDER_BY
                        strGroupByFields = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                strWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using specificCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSqlSelect, strWhere, strSqlOrderBy, strGroupByFields)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, specificCommand)
                End Using
        End Select
    End Function

    Private Const LIST_SQL As String = _
        "SELECT " & _
        "GSTRateID, " & _
        "StartDate As [Start Date] " & _
        "FROM [dbo].[GSTRate]"

    Private Const LIST_SQL_ORDER_BY As String = _
        " ORDER BY StartDate"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New GSTRate.FilterArguments())
    End Function

    ''' <summary>
    ''' The combo list aliases the key as [ID] and the date as [Start Date], ordered by start date
    ''' ascending. As elsewhere, only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        ' Table ID and Text Identifier Name
        Dim strSqlOrderBy As String
        Dim strGroupByFields As String
        Dim strSqlSelect1 As String
        Dim strWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupByFields = ""
                strSqlOrderBy = ""
                strSqlSelect1 = "SELECT " & _
                                " [dbo].[GSTRate].GSTRateID As [ID], " & _
                                "[dbo].[GSTRate].StartDate AS [Start Date] " & _
                                "FROM [dbo].[GSTRate]"
                strSqlOrderBy = " ORDER BY [dbo].[GSTRate].StartDate ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSqlSelect1, strWhere, strSqlOrderBy, strGroupByFields)

    End Function

    ''' <summary>
    ''' The mapped field names come from the base GetMappedFieldNames, starting from an empty array.
    ''' The row is compared against the table on every other column.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim fieldsToIgnore(-1) As String
        fieldsToIgnore = GetMappedFieldNames(fieldsToIgnore)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldsToIgnore)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String

        orderBySql = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' fetch list of GSTRate records based on the supplied filter and orderBy expressions
    ''' </summary>
    ''' <param name="filterArgs">
    ''' The filter to apply to the result
    ''' </param>
    ''' <param name="orderBySql">
    ''' The order by expression
    ''' </param>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim strGroupBy As String
        Dim strSqlSelect1 As String
        Dim strWhere As String


        If filterArgs Is Nothing Then
            filterArgs = New GSTRate.FilterArguments()
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSqlSelect1 = "SELECT" & _
                " [dbo].[GSTRate].GSTRateID AS [ID], " & _
                "[dbo].[GSTRate].StartDate AS [Start Date], " & _
                "[dbo].[GSTRate].EndDate AS [End Date], " & _
                "[dbo].[GSTRate].Rate AS [Rate], " & _
                "[dbo].[GSTRate].DeletedDate AS [Deleted Date], " & _
                "[dbo].[GSTRate].ConcurTimeStamp AS [Concur Time Stamp], " & _
                "[dbo].[GSTRate].AccountingCode AS [Accounting Code], " & _
                "[dbo].[GSTRate].AccountingDescription AS [Accounting Description], " & _
                "[dbo].[GSTRate].TaxType AS [Tax Type] " & _
                "FROM [dbo].[GSTRate] "
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSqlSelect1, strWhere, orderBySql, strGroupBy)
    End Function

    ''' <summary>
    ''' Locally no fetch name is recognised, so every call on that path throws SystemException;
    ''' named data sets come only through the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Locally every method name gets an explanatory errmsg and False, and only the provider path
    ''' can perform an operation.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebServer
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

#Region "RUnning local only"
    ''' <summary>
    ''' Nothing is passed as the filter here, whereas GSTRates() passes a new FilterArguments
    ''' carrying the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Function ListAsGSTRates() As System.Collections.Generic.List(Of GSTRate)
        Return ListAsGSTRates(Nothing)
    End Function

    Public Function ListAsGSTRatesByFilterArguments(args As IFilterArguments) As System.Collections.Generic.List(Of GSTRate)
        Return ListAsGSTRates(args)
    End Function

    ''' <summary>
    ''' Like GSTRates, this always queries through mDb and opens one instance per row, but it
    ''' returns a List that the caller can change rather than an IQueryable.
    ''' </summary>
    Private Function ListAsGSTRates(filterArgs As IFilterArguments) As System.Collections.Generic.List(Of GSTRate)
        Dim dRows As DataRowCollection
        Dim record As GSTRate
        Dim returnList As List(Of GSTRate)
        returnList = New List(Of GSTRate)

        Dim specificSelect As String
        Dim specificOrderBy As String
        specificSelect = "SELECT " & _
         " GSTRateID, StartDate, EndDate, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, AccountingCode, AccountingDescription, TaxType " & _
         "FROM [dbo].[GSTRate]"

        specificOrderBy = String.Empty

        Dim dt As DataTable
        Using specificCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, specificSelect, specificOrderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, specificCommand)
        End Using

        dRows = dt.Rows
        For Each dRow As DataRow In dRows
            record = New GSTRate(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dRow)
            returnList.Add(record)
        Next

        Return returnList
    End Function

    ''' <summary>
    ''' The four ByDeletedDate helpers select records whose DeletedDate is at or after the given
    ''' time, each passing the same filter to a different list or count method.
    ''' </summary>
    Public Function GSTRatesByDeletedDate(value As DateTime) As System.Linq.IQueryable(Of GSTRate)
        Dim filterArgs As GSTRate.FilterArguments = New GSTRate.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return GSTRates(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As GSTRate.FilterArguments = New GSTRate.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGSTRatesByDeletedDate(value As Date) As System.Collections.Generic.List(Of GSTRate)
        Dim filterArgs As GSTRate.FilterArguments = New GSTRate.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsGSTRates(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As GSTRate.FilterArguments = New GSTRate.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As GSTRate.FilterArguments = New GSTRate.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' A period matches when StartDate &lt;= queryDate &lt;= EndDate, and both ends are inclusive.
    ''' When nothing matches, ExecuteScalar returns its default, 0. The filter object also carries
    ''' the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Function GetGstRateByDate(queryDate As DateTime) As Decimal
        Dim filters = New FilterArguments
        filters.StartDate("<=") = queryDate
        filters.EndDate(">=") = queryDate

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filters, "SELECT Rate FROM GSTRate")
            Return Data.ExecuteScalar(Of Decimal)(mSysArgs, mDbTransaction, myDbCommand, 0)
        End Using
    End Function

    ''' <summary>
    ''' On success this instance now holds the matching period, so Rate returns its rate; otherwise
    ''' 0 comes back. IsRateUniqueForTimePeriod keeps saved periods from overlapping, which is what
    ''' lets this expect a single matching row.
    ''' </summary>
    Public Function OpenByDate(queryDate As DateTime) As Decimal
        Dim myFilterArguments = New GSTRate.FilterArguments()

        With myFilterArguments
            .StartDate("<=") = queryDate
            .EndDate(">=") = queryDate

            If OpenRecordByFilterArguments(myFilterArguments).Result = IMethodResult.MethodResultStatus.Success Then
                Return Rate
            End If
        End With
        Return 0
    End Function

    ''' <summary>
    ''' The method returns True when the count is 0. nExcludeId is the caller's own id, so editing a
    ''' saved period does not count it against itself, and a new record passes 0.
    ''' </summary>
    Private Function IsRateUniqueForTimePeriod(dStart As Date, dEnd As Date, nExcludeId As Integer) As Boolean
        Dim cmdCheckDate As DbCommand
        Dim nCount As Integer
        Dim szSql As String

        ' Two inclusive periods overlap when one contains an end of the other or lies wholly
        ' inside it, and the three tests cover those cases. Example: a stored period covering
        ' days 10 to 20 against a new one covering days 15 to 30 matches the first test,
        ' because the stored period contains the new start. Rows with a DeletedDate are not
        ' counted.
        szSql = "Select Count(*) From GSTRate Where GSTRateId <> @Id And " & _
                "(DeletedDate IS NULL OR DeletedDate = @NotDeletedDate) And " & _
                "((StartDate <= @StartDate AND EndDate >= @StartDate) OR (EndDate >= @EndDate AND StartDate <= @EndDate) OR " & _
                "(StartDate >= @StartDate AND EndDate <= @EndDate))"

        cmdCheckDate = mDb.GetSqlStringCommand(szSql)

        ' The parameter names must match the @StartDate, @EndDate, @Id and @NotDeletedDate
        ' placeholders in szSql. DISPLAY_FIELDNAME supplies "StartDate".
        mDb.AddInParameter(cmdCheckDate, GSTRate.DISPLAY_FIELDNAME, DbType.DateTime, dStart)
        mDb.AddInParameter(cmdCheckDate, "EndDate", DbType.DateTime, dEnd)
        mDb.AddInParameter(cmdCheckDate, "Id", DbType.Int32, nExcludeId)
        mDb.AddInParameter(cmdCheckDate, "NotDeletedDate", DbType.DateTime, Constants.EmptyDateValue)
        Try
            nCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmdCheckDate, 0)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try


        Return nCount = 0
    End Function

    ''' <summary>
    ''' Returns the GST rate for the period containing the specified date
    ''' </summary>
    ''' <param name="dReferenceDate">Valuation date</param>
    ''' <returns>Current GST rate (or 0 if none is set)</returns>
    Public Shared Function GetGSTRate(ByVal dReferenceDate As Date, sysargs As ISystemArguments) As Decimal
        ' Soft-deleted periods are not matched. When no
        ' period contains the date, ExecuteScalar returns Nothing and CDec turns that into 0.
        ' IsNull gives 0 for a null Rate. With more than one match, the first row returned is
        ' used.
        Dim szSql As String = "Select IsNUll(Rate,0)  From GSTRate Where StartDate <= @RefDate AND EndDate >= @RefDate AND (DeletedDate IS NULL OR DeletedDate = @NotDeletedDate)"
        Dim cmdGetRate As DbCommand

        ' The command runs through sysargs.Db with no DbTransaction, so it does not join a
        ' transaction held by an instance. There is no client-type branch, so it always queries
        ' the database directly.
        cmdGetRate = sysargs.Db.GetSqlStringCommand(szSql)
        sysargs.Db.AddInParameter(cmdGetRate, "RefDate", DbType.DateTime, dReferenceDate)
        sysargs.Db.AddInParameter(cmdGetRate, "NotDeletedDate", DbType.DateTime, Constants.EmptyDateValue)

        Return CDec(sysargs.Db.ExecuteScalar(cmdGetRate))
    End Function

#End Region

End Class
