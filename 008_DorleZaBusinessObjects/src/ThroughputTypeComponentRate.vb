' Maps one row of [dbo].[ThroughputTypeComponentRate] onto a business object backed by a single
' DataRow. Each row holds cost and charge rates for one throughput type, component, variety and
' grade. Every property reads and writes mDataRow, whose columns and defaults come from
' mDataTableInit. The nested FieldNames and FilterArguments classes supply the column names and
' filter entries that the SQL builders and Torvovia.Core.Data helpers consume. Most persistence
' methods first branch on mSysArgs.ClientType: web and mobile clients hand the work to
' DalvaVanProvider, while other clients build SQL and run it inside mDbTransaction. Updates depend
' on OldId and ConcurTimeStamp, which are captured when a record is loaded or saved, so a save
' only touches the row whose timestamp still matches.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Text

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

<DataContract>
Partial Public Class ThroughputTypeComponentRate
    Inherits BaseBusinessClass

#Region "DataObject Constants"

    ''' <summary>
    ''' DISPLAY_FIELDNAME doubles as the ThroughputTypeId column name. FieldNames.ThroughputTypeId,
    ''' the insert column list, the filter entries, DisplayMember and FindMember all read it, so
    ''' changing it renames that column in every statement this class generates.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ThroughputTypeId"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, so it appears in the messages that
    ''' DeleteRecord and the loaders build from that property.
    ''' </summary>
    Public Const ClassNameToText As String = "Throughput Type Component Rate"

    ''' <summary>
    ''' TABLE_NAME is used both as SQL text and as the table key passed with every FilterArguments
    ''' entry and parameter.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ThroughputTypeComponentRate]"

    ''' <summary>
    ''' ValidateRecordUsingDatabase files this message under the ConcurTimeStamp field whenever
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Turns a property name used in a filter expression into its column name, and accepts only the
    ''' listed members. For example, a member named "ID" yields "ThroughputTypeComponentRateId" and
    ''' "CostRate" yields "CostRate". A navigation property such as "Variety" or "Grade" falls
    ''' through to Case Else and throws NotSupportedException with the member name in the message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "ThroughputComponentId" : Return "ThroughputComponentId"
            Case "VarietyId" : Return "VarietyId"
            Case "GradeId" : Return "GradeId"
            Case "CostRate" : Return "CostRate"
            Case "ChargeRate" : Return "ChargeRate"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "RecalculateRequired" : Return "RecalculateRequired"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "Column Names"
    ''' <summary>
    ''' Id is an alias of the primary key column, so shared code can ask for FieldNames.Id without
    ''' knowing that the key column is ThroughputTypeComponentRateId.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = FieldNames.ThroughputTypeComponentRateId

        Public Const ThroughputTypeComponentRateId As String = "ThroughputTypeComponentRateId"
        Public Const ThroughputTypeId As String = DISPLAY_FIELDNAME
        Public Const ThroughputComponentId As String = "ThroughputComponentId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const CostRate As String = "CostRate"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const RecalculateRequired As String = "RecalculateRequired"

        ''' <summary>
        ''' OpenRecordSelect has no WHERE or ORDER BY because CreateCommand appends those. Its
        ''' column order matches ToArray, and ThroughputTypeComponentRates and
        ''' ListAsThroughputTypeComponentRates reuse it with any filter.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ThroughputTypeComponentRateId, ThroughputTypeId, ThroughputComponentId, VarietyId, GradeId, CostRate, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, RecalculateRequired FROM [dbo].[ThroughputTypeComponentRate]"

        ''' <summary>
        ''' The array literal is built inside the function, so each call returns a new array of all
        ''' eleven columns and a caller that edits it does not change later results. GetFieldNames
        ''' and InitDataRow both depend on this full list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim aFields() As String = {FieldNames.ThroughputTypeComponentRateId, FieldNames.ThroughputTypeId, FieldNames.ThroughputComponentId, FieldNames.VarietyId, FieldNames.GradeId, FieldNames.CostRate, FieldNames.ChargeRate, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.RecalculateRequired}
            Return aFields
        End Function
    End Class
#End Region


#Region "Custom Filter Arguments"
    ''' Special Filter Arguments class for ThroughputTypeComponentRate
    ''' <summary>
    ''' Specialised filter arguments for the [dbo].[ThroughputTypeComponentRate] table
    ''' </summary>
    ''' <remarks>
    ''' These filter arguments can be used to filter the [dbo].[ThroughputTypeComponentRate] table in ListAsDataTable, ListAsThroughputTypeComponentRate, ThroughputTypeComponentRates, 
    ''' FetchListForComboControl, RecordCount, DeleteRecordsByFilterArguments and DeleteRegisterByFilterArguments functions
    ''' </remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Filter Argument Properties"
        ''' <summary>
        ''' Filter Argument Property for filtering on Primary Key 'Id'
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Each getter asks GetFilterValue for the entry keyed by TABLE_NAME and the
                ' column, passing 0 as the fallback argument. The arithOperator index plays no
                ' part in reading, so the getter ignores whatever operator was used to set the
                ' entry.
                Return GetFilterValue(Of Integer)(ThroughputTypeComponentRate.TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                ' The setter records the column, DbType, value and operator together. Writing
                ' ".Id(">") = 5" builds an entry that compares ThroughputTypeComponentRateId with
                ' 5 using ">", while ".Id = 5" uses the default "=".
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Argument Property for filtering on: Throughput Type
        ''' </summary>
        Public Property ThroughputTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ThroughputTypeComponentRate.TABLE_NAME, ThroughputTypeComponentRate.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                ' The entry is keyed by DISPLAY_FIELDNAME, the same string as
                ' FieldNames.ThroughputTypeId, so filters set here and those built from FieldNames
                ' refer to one column.
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, ThroughputTypeComponentRate.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Argument Property for filtering on: Throughput Component
        ''' </summary>
        Public Property ThroughputComponentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ThroughputTypeComponentRate.TABLE_NAME, "ThroughputComponentId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The column name is written as a literal here rather than taken from FieldNames.
                ' Renaming the FieldNames constant alone would leave this filter on the old name,
                ' and the same holds for the other literal-named filters below.
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, "ThroughputComponentId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Argument Property for filtering on: Variety
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ThroughputTypeComponentRate.TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Argument Property for filtering on: Grade
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ThroughputTypeComponentRate.TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Argument Property for filtering on: Cost Rate
        ''' </summary>
        Public Property CostRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The fallback 0.0 is a Double literal that VB converts to Decimal 0 when passing
                ' it to GetFilterValue(Of Decimal).
                Return GetFilterValue(Of Decimal)(ThroughputTypeComponentRate.TABLE_NAME, "CostRate", 0.0)
            End Get
            Set(ByVal value As Decimal)
                ' DbType.Decimal matches the type that SaveRecordDbCommandCreateAddParameters uses
                ' for both rate columns.
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, "CostRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Argument Property for filtering on: Charge Rate
        ''' </summary>
        Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ThroughputTypeComponentRate.TABLE_NAME, "ChargeRate", 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Argument Property for filtering on: Deleted Date
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing as a Date is Date.MinValue in VB, which is not necessarily
                ' Constants.EmptyDateValue, the value the DeletedDate property stores for an
                ' active record.
                Return GetFilterValue(Of Date)(ThroughputTypeComponentRate.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filter Argument Property for filtering on a Date Range: Deleted Date
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both bounds go to the base SetDateRange helper in one call instead of through the
            ' single-value DeletedDate property with an operator.
            SetDateRange(ThroughputTypeComponentRate.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter Argument Property for filtering on: Created Date Time
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ThroughputTypeComponentRate.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filter Argument Property for filtering on a Date Range: Created Date Time
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ThroughputTypeComponentRate.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter Argument Property for filtering on: Concur Time Stamp
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent pairs this entry with Id so the query matches only a stored
                ' row whose timestamp equals the one this object holds. The value is sent as
                ' DbType.Binary.
                Return GetFilterValue(Of Byte())(ThroughputTypeComponentRate.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter Argument Property for filtering on: Recalculate Required
        ''' </summary>
        Public Property RecalculateRequired(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(ThroughputTypeComponentRate.TABLE_NAME, "RecalculateRequired", False)
            End Get
            Set(ByVal value As Boolean)
                ' DbType.Boolean matches the parameter type used when the flag is saved.
                ' UpdateRecalculateRequiredFlag writes the same column directly as 1.
                SetFilter(ThroughputTypeComponentRate.TABLE_NAME, "RecalculateRequired", DbType.Boolean, value, arithOperator)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Every new FilterArguments starts with the default deleted-date parameter for this table.
        ''' RecordExists, OpenRecord and IsTimeStampCurrent call ClearFilterParameters before
        ''' setting Id, and GetDeleteFilterArguments does so when EnforceDelete is set. The By...
        ''' list helpers, DeleteAllRecords and FetchDataForInvoicing keep whatever the constructor
        ''' added.
        ''' </summary>
        Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
    ''' <summary>
    ''' Lets base-class code get filter arguments of this table's own type, including the
    ''' constructor's default deleted-date parameter, without naming the nested class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ThroughputTypeComponentRate.FilterArguments
    End Function
#End Region


#Region "ToString / UniqueDescription"
    ''' <summary>
    ''' Bound controls and string conversions therefore show the throughput type id, not the rate
    ''' id.
    ''' </summary>
    Public Overrides Overloads Function ToString() As String
        Return UniqueDescription()
    End Function
    ''' <summary>
    ''' The description is only ThroughputTypeId as text: a record with ThroughputTypeId 5 gives
    ''' "5". Rates that share a throughput type produce the same text, so it does not pick out a
    ''' single rate.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(ThroughputTypeId.ToString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Returns False in every case, which keeps this class out of the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember name the ThroughputTypeId column, while ValueMember and
    ''' PrimaryKeyFieldName name the primary key. Lookups built from these members show the type id
    ''' and bind the rate id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region


#Region "ID Property"
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ThroughputTypeComponentRateId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ThroughputTypeComponentRateId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' UpdateRecalculateRequiredFlag reads TableName both as the filter key and as the UPDATE
    ''' target.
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

    ''' <summary>
    ''' A DBNull id reads as 0, which OpenRecord, DeleteRecord and the RecordData setter treat as
    ''' "no record yet". Any other value is returned as the raw column object, so callers convert it
    ''' with CInt.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.ThroughputTypeComponentRateId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ThroughputTypeComponentRateId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both store DBNull, which the getter then reports as 0. Any other
            ' value is stored as given and left to the Integer column to convert, so a non-numeric
            ' value throws at this assignment.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.ThroughputTypeComponentRateId) = System.DBNull.Value
            Else
                mDataRow(FieldNames.ThroughputTypeComponentRateId) = Value
            End If
        End Set
    End Property

#End Region


#Region "Properties"
    <DisplayName("Throughput Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ThroughputTypeId)>
    <Required(ErrorMessage:="Throughput Type is required")>
    <UIHint("DDLThroughputTypes"), RadListFilter(True, 0)>
    Public Property ThroughputTypeId() As Integer
        Get
            ' CInt on the raw column throws InvalidCastException if the column holds DBNull. The
            ' other Integer, Decimal, Date and Boolean properties use implicit conversion from
            ' Object and react the same way to DBNull.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Cache for the ThroughputType property. It is created on first access with the same mSysArgs
    ''' and mDbTransaction, so loading it runs inside the same transaction as this record.
    ''' </summary>
    Private _throughputType As ThroughputType
    ''' <summary>
    ''' Loads the ThroughputType row matching ThroughputTypeId only when the cached object's ID
    ''' differs. For example, if the cache holds ID 3 and ThroughputTypeId is now 8, OpenRecord(8)
    ''' runs; if ThroughputTypeId is -1, the cache is blanked with AddNew instead. A failed open
    ''' clears the cache and throws ApplicationException with the open's error message, so the next
    ''' access starts again from a new object.
    ''' </summary>
    Public ReadOnly Property ThroughputType() As ThroughputType
        Get
            If _throughputType Is Nothing Then
                _throughputType = New ThroughputType(mSysArgs, mDbTransaction)
                _throughputType.AddNew()
            End If
            With _throughputType
                If CInt(.ID) <> ThroughputTypeId Then
                    If ThroughputTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(ThroughputTypeId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            _throughputType = Nothing
                            ' The With block keeps its own reference, so .ClassNameAsWords still
                            ' reads the object after the field has been set to Nothing.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _throughputType
        End Get
    End Property
    <DisplayName("Throughput Component")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ThroughputComponentId)>
    <Required(ErrorMessage:="Throughput Component is required")>
    <UIHint("DDLThroughputComponents"), RadListFilter(True, 0)>
    Public Property ThroughputComponentId() As Integer
        Get
            Return mDataRow(FieldNames.ThroughputComponentId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.ThroughputComponentId) = value
        End Set
    End Property
    Private _throughputComponent As ThroughputComponent
    ''' <summary>
    ''' Follows the same compare-then-reload pattern for ThroughputComponentId. That column defaults
    ''' to 0, not -1, so an unset component never takes the AddNew branch. Instead it is compared
    ''' with the cached ID and passed to OpenRecord if they differ, where an id of 0 fails and the
    ''' property throws.
    ''' </summary>
    Public ReadOnly Property ThroughputComponent() As ThroughputComponent
        Get
            If _throughputComponent Is Nothing Then
                _throughputComponent = New ThroughputComponent(mSysArgs, mDbTransaction)
                _throughputComponent.AddNew()
            End If
            With _throughputComponent
                If CInt(.ID) <> ThroughputComponentId Then
                    If ThroughputComponentId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(ThroughputComponentId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            _throughputComponent = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _throughputComponent
        End Get
    End Property
    <DisplayName("Variety")>
    <RadPropertyKey(TABLE_NAME, FieldNames.VarietyId)>
    <Required(ErrorMessage:="Variety is required")>
    <UIHint("DDLVarietys"), RadListFilter(True, 0)>
    Public Property VarietyId() As Integer
        Get
            Return mDataRow(FieldNames.VarietyId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.VarietyId) = value
        End Set
    End Property
    Private _variety As Variety
    ''' <summary>
    ''' Same pattern for VarietyId. When VarietyId is -1, the column default in mDataTableInit, the
    ''' property returns a blank Variety made by AddNew without calling OpenRecord.
    ''' </summary>
    Public ReadOnly Property Variety() As Variety
        Get
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CInt(.ID) <> VarietyId Then
                    If VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(VarietyId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _variety
        End Get
    End Property
    <DisplayName("Grade")>
    <RadPropertyKey(TABLE_NAME, FieldNames.GradeId)>
    <Required(ErrorMessage:="Grade is required")>
    <UIHint("DDLGrades"), RadListFilter(True, 0)>
    Public Property GradeId() As Integer
        Get
            Return mDataRow(FieldNames.GradeId)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.GradeId) = value
        End Set
    End Property
    Private _grade As Grade
    ''' <summary>
    ''' Same pattern for GradeId. A GradeId of -1 takes the AddNew branch and yields a blank Grade,
    ''' while ValidateRecord accepts -1 as a grade and FetchList joins it to the Grade table by that
    ''' id.
    ''' </summary>
    Public ReadOnly Property Grade() As Grade
        Get
            If _grade Is Nothing Then
                _grade = New Grade(mSysArgs, mDbTransaction)
                _grade.AddNew()
            End If
            With _grade
                If CInt(.ID) <> GradeId Then
                    If GradeId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(GradeId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            _grade = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _grade
        End Get
    End Property
    ''' <summary>
    ''' ValidateRecord does not check CostRate, so a zero cost rate saves, unlike ChargeRate.
    ''' </summary>
    <DisplayName("Cost Rate")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CostRate)>
    <StringLength(12)>
    Public Property CostRate() As Decimal
        Get
            Return mDataRow(FieldNames.CostRate)
        End Get
        Set(value As Decimal)
            mDataRow(FieldNames.CostRate) = value
        End Set
    End Property
    ''' <summary>
    ''' A ChargeRate of exactly 0 fails ValidateRecord, so on non-web clients SaveRecord rejects a
    ''' record with no charge.
    ''' </summary>
    <DisplayName("Charge Rate")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ChargeRate)>
    <StringLength(12)>
    <Required(ErrorMessage:="Charge Rate is required")>
    Public Property ChargeRate() As Decimal
        Get
            Return mDataRow(FieldNames.ChargeRate)
        End Get
        Set(value As Decimal)
            mDataRow(FieldNames.ChargeRate) = value
        End Set
    End Property
    ''' <summary>
    ''' DeletedDate carries the deleted state: Constants.EmptyDateValue means active and any other
    ''' date means deleted. RecordIsDeleted is kept in step by this setter, by AddNew and by the
    ''' RecordData setter.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' Assigning Nothing (Date.MinValue) is turned into EmptyDateValue, so clearing the
            ' date and assigning EmptyDateValue both leave RecordIsDeleted False. Assigning any
            ' other date sets RecordIsDeleted to True.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only here. AddNew stamps the row with local Date.Now, but CreateInsertDbCommand does
    ''' not send this column, so the stored value is whatever the table supplies for an omitted
    ''' column. A DBNull reads as Nothing, which is Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Nothing until the record has been saved or loaded. SaveRecord overwrites it with the output
    ''' parameter after each successful write, and CreateUpdateDbCommand sends it back in the WHERE
    ''' clause. Editing it between load and save therefore makes the update match no row.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
    ''' <summary>
    ''' UpdateRecalculateRequiredFlag sets this column in bulk with its own UPDATE. An instance
    ''' loaded before that call keeps the value it read until it is reopened.
    ''' </summary>
    <DisplayName("Recalculate Required")>
    <RadPropertyKey(TABLE_NAME, FieldNames.RecalculateRequired)>
    <UIHint("CheckBox")>
    Public Property RecalculateRequired() As Boolean
        Get
            Return mDataRow(FieldNames.RecalculateRequired)
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.RecalculateRequired) = value
        End Set
    End Property

#End Region

#Region "Add_New / Clone"
    ''' <summary>
    ''' Replaces mDataRow with a fresh row, which drops every loaded value and unsaved change. OldId
    ''' 0 and mbIsNew True make the next SaveRecord insert. The cached related objects are not
    ''' reset, but their loaders compare ids on each access.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' This is local machine time, whereas DeleteRecord compares DeletedDate against
        ' mSysArgs.GetServerDate.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        ' The column is written directly, bypassing the DeletedDate setter; RecordIsDeleted was
        ' already cleared above.
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Clone keeps every other column of the current row, including ConcurTimeStamp,
    ''' CreatedDateTime, DeletedDate and RecalculateRequired. It only zeroes the id and marks the
    ''' object new, so the next SaveRecord inserts a copy through CreateInsertDbCommand.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.ThroughputTypeComponentRateId) = 0
    End Sub
#End Region


#Region "RecordExists"
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value goes through CInt, so Nothing becomes
    ''' Id 0 and a non-numeric string throws InvalidCastException. Existence is then tested with a
    ''' filter holding only Id = value, built after ClearFilterParameters.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            RecordExists = False
        Else
            Dim filterArgs As New ThroughputTypeComponentRate.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)

            End With
            RecordExists = Me.RecordExists(filterArgs)
        End If
    End Function
#End Region

#Region "InitDataRow"
    ''' <summary>
    ''' A throw-away instance is built only to get a NewRow from its table, which carries the column
    ''' defaults from mDataTableInit. The base InitDataRow then uses that row and the full field
    ''' list to fill dataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim o As New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
        Dim newRow As System.Data.DataRow = o.mDataTable.NewRow()
        Me.InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub
#End Region


#Region "GetIdByCode"
    'For this table IDByCode returns an integer
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' The base generic lookup is asked for an Integer id. What counts as a code is decided
        ' there.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region "GetFieldNames"
    ''' <summary>
    ''' Returns the same eleven-column list as FieldNames.ToArray, in OpenRecordSelect order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return ThroughputTypeComponentRate.FieldNames.ToArray()
    End Function
#End Region

#Region "OpenRecord"

    ''' <summary>
    ''' A value that CInt turns into 0, including Nothing and the string "0", fails with a message
    ''' and no query. DBNull or non-numeric text throws from CInt. Otherwise a filter holding only
    ''' Id = value goes to OpenRecordByFilterArguments, which loads the match into this instance.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim result As IMethodResult
        If CInt(value) = 0 Then
            result = New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New ThroughputTypeComponentRate.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            result = OpenRecordByFilterArguments(filterArgs)
        End If
        Return result
    End Function
#End Region
#Region "OpenRecord by filterArgs"
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region


#Region "SaveRecord"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On non-web clients the method first gathers field errors and the concurrency error and
    ''' returns them together. An unchanged record returns Success without SQL. Otherwise it runs
    ''' the insert or update, reads back the id and timestamp, writes the audit, accepts the row and
    ''' broadcasts. Any failure after validation leaves mbIsNew and OldId as they were.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim updateAction As IObjectEvents.zalbeRexAction
        ' The action is chosen before any work so that Broadcast and SaveRecordAudit both receive
        ' the same Insert or Update value.
        If mbIsNew Then
            updateAction = IObjectEvents.zalbeRexAction.Insert
        Else
            updateAction = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebMobile
                '-----------------------------------------------------------------------------
                ' Perform save via web api
                '-----------------------------------------------------------------------------
                Dim res As New MethodResult
                ' Web and mobile clients skip local validation and the concurrency check; the
                ' DalvaVanProvider does the save and fills ErrorMessage. Events are broadcast only
                ' when it reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(updateAction, Me.ID)
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                result = res

            Case Else
                '-----------------------------------------------------------------------------
                ' Perform save via the database
                '-----------------------------------------------------------------------------
                Dim errors As List(Of IValidateRecordResult)
                ' ReOpenRequired is cleared first, so afterwards it is True only when this save
                ' hit a zero row count.
                ReOpenRequired = False
                errors = Me.ValidateRecord
                ' The database check runs even when field validation already failed, so both kinds
                ' of error are returned in one MethodResult.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    result = New MethodResult(errors)
                ElseIf HasChanges = False Then
                    result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try

                        Dim myDbCommand As System.Data.Common.DbCommand
                        myDbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' The command runs inside mDbTransaction when one was given to the
                        ' constructor, so a later rollback of that transaction also undoes this
                        ' write.
                        Dim rowCount As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        ' A zero row count means the statement matched no row, for example because
                        ' the UPDATE's id and timestamp no longer match. The method returns
                        ' ConcurrencyFailure straight from inside the Try, skipping the audit,
                        ' AcceptChanges and the OldId update, and the caller must reopen the
                        ' record before saving again.
                        If rowCount = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                        End If
                        If mbIsNew Then
                            ' For an insert the new identity arrives through the ReturnId output
                            ' parameter, filled from SCOPE_IDENTITY in the same batch.
                            mDataRow(FieldNames.ThroughputTypeComponentRateId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If
                        'Lobs can not be populated using output parameters hence this code to populate hte timestamp
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            ' The If above tests the length of a non-empty constant, so the
                            ' timestamp output is copied back after every successful insert or
                            ' update, keeping the next update's WHERE clause current.
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                        End If
                        'Update Audit Log Information
                        Me.SaveRecordAudit(updateAction)

                        ' The audit call above runs while the row still has its pending changes.
                        ' AcceptChanges then commits them and the row state becomes Unchanged.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(updateAction, Me.ID)
                        End If
                        ' OldId takes the saved id so that the next update's WhereId and
                        ' IsTimeStampCurrent target this row. Setting mbIsNew to False switches
                        ' later saves to UPDATE.
                        OldId = ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' Any exception becomes a failed MethodResult that keeps the exception.
                        ' The row is not accepted and mbIsNew is unchanged, so a retry repeats the
                        ' same insert or update.
                        result = New MethodResult("Error Saving Throughput Type Component Rate", ex)
                    End Try
                    Return result
                End If

        End Select
        Return result
    End Function

    ''' <summary>
    ''' Web clients pass the whole call to DalvaVanProvider. Other clients walk checkedValues,
    ''' adding and saving a record whenever RecordExists returns False for the arguments, then walk
    ''' unCheckedValues and delete each existing id. The method stops at the first failed save or
    ''' delete and returns that result. Records written before the failure are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                ByVal parentObjectTypeName As String,
                                                ByVal parentId As Object,
                                                ByVal checkedValues() As Object,
                                                ByVal unCheckedValues() As Object,
                                                ByVal optionalArgument As Object) As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebMobile
                '-----------------------------------------------------------------------------
                ' Perform save check list data via web api
                '-----------------------------------------------------------------------------
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return res
            Case Else

                ' parentId goes through CInt before any work, so a non-numeric parentId throws
                ' before anything is saved or deleted.
                Dim parentRecordId As Integer = CInt(parentId)
                Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments

                With filterArguments
                    For n As Integer = 0 To checkedValues.Length - 1
                        'Create the record if it does not exists
                        'No Updates
                        Dim value As Integer = CInt(checkedValues(n))
                        .ClearFilterParameters()

                        ' The arguments here have just been cleared and no column filter is set
                        ' before RecordExists runs. AddNew then replaces this instance's own row,
                        ' so whatever record it held before the call is lost, and
                        ' SaveRecord(False) saves without broadcasting.
                        If Not Me.RecordExists(filterArguments) Then
                            Me.AddNew()
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next

                    'Delete Records
                    For n As Integer = 0 To unCheckedValues.Length - 1
                        'Delete the record if it exists
                        Dim value As Integer = CInt(unCheckedValues(n))
                        .ClearFilterParameters()
                        ' The unchecked values are treated as rate ids and matched against the
                        ' primary key.
                        .Id("=") = value

                        If Me.RecordExists(filterArguments) Then
                            ' EnforceDelete is set on this instance and stays True after the
                            ' method returns. That changes later DeleteRecord and
                            ' GetDeleteFilterArguments calls on the same object.
                            Me.EnforceDelete = True
                            ' Deletes by the Id filter with broadcasting off and warnings ignored.
                            Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArguments, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function
#End Region

#Region "Save Record Functions"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The insert or update text is picked from mbIsNew, while bIsInsert decides the timestamp
    ''' parameter's direction. SaveRecord passes mbIsNew for both, so they agree there. The update's
    ''' WhereId is added before the field parameters appended below.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbSaveCommand As System.Data.Common.DbCommand
        If mbIsNew = True Then
            dbSaveCommand = CreateInsertDbCommand(myDb)
        Else
            dbSaveCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbSaveCommand, bIsInsert)
        Return dbSaveCommand
    End Function

    ''' <summary>
    ''' Lists eight columns and leaves out the id, CreatedDateTime and ConcurTimeStamp. The
    ''' parameter names in VALUES must match those added by SaveRecordDbCommandCreateAddParameters,
    ''' which names them after the columns.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", " & FieldNames.ThroughputComponentId)
        sb.Append(", " & FieldNames.VarietyId)
        sb.Append(", " & FieldNames.GradeId)
        sb.Append(", " & FieldNames.CostRate)
        sb.Append(", " & FieldNames.ChargeRate)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(", " & FieldNames.RecalculateRequired)
        sb.Append(") VALUES(")
        sb.Append(" @ThroughputTypeId")
        sb.Append(", @ThroughputComponentId")
        sb.Append(", @VarietyId")
        sb.Append(", @GradeId")
        sb.Append(", @CostRate")
        sb.Append(", @ChargeRate")
        sb.Append(", @DeletedDate")
        sb.Append(", @RecalculateRequired")
        ' The trailing SELECT runs in the same batch and uses SCOPE_IDENTITY, so ReturnId and
        ' ConcurTimeStamp describe the row just inserted in this scope.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE ThroughputTypeComponentRateId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause requires both the
    ''' id and the timestamp read at load, so a row changed since then is not updated. The follow-up
    ''' SELECT copies WhereId into ReturnId and reads the row's new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[ThroughputTypeComponentRate] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet)
        sb.Append(" WHERE ThroughputTypeComponentRateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ThroughputTypeComponentRate] WHERE ThroughputTypeComponentRateId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)

        ' WhereId is taken from OldId, not ID, so the update targets the row that was loaded or
        ' last saved even if the id column has been changed in memory since.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId) 'This should be changed manually

        Return myDbCommand
    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ThroughputTypeId)

        myDb.AddInParameter(myDbCommand, FieldNames.ThroughputComponentId, DbType.Int32, ThroughputComponentId)
        myDb.AddInParameter(myDbCommand, FieldNames.VarietyId, DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, FieldNames.GradeId, DbType.Int32, GradeId)
        myDb.AddInParameter(myDbCommand, FieldNames.CostRate, DbType.Decimal, CostRate)
        myDb.AddInParameter(myDbCommand, FieldNames.ChargeRate, DbType.Decimal, ChargeRate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.RecalculateRequired, DbType.Boolean, RecalculateRequired)

        'See if there is a concurrency Time Stamp
        Dim paramConcurTimeStamp As System.Data.SqlClient.SqlParameter
        ' DirectCast requires the command produced by mDb to be a SqlCommand; any other provider's
        ' command throws InvalidCastException here. For an insert the timestamp is output only.
        ' For an update it is input-output, carrying the loaded value into the WHERE clause and
        ' bringing the new value back.
        paramConcurTimeStamp = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            paramConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
            paramConcurTimeStamp.Value = ConcurTimeStamp
        End If

        ' SaveRecord reads ReturnId only for inserts. Updates fill it from WhereId in the same
        ' batch.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "Validate Record Functions"

    ''' <summary>
    ''' Each rule that fails adds one entry keyed by the column name, so the caller can attach every
    ''' message to its field at once. An empty list means the record passes.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        '==========================================================
        'This Function validates the Current Record.
        '==========================================================
        Dim errors As New List(Of IValidateRecordResult)
        'Validations affecting this object

        If ThroughputTypeId <= 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Throughput Type must be specified."))
        ' Each missing reference adds its own error, so one call reports all of them. An id of 0
        ' or below, such as the -1 column default, counts as missing for the type and variety.
        ' Grade -1 is the seeded 'N/A' grade, so only 0 counts as missing for the grade.
        If ThroughputComponentId = 0 Then errors.Add(New ValidateRecordResult("ThroughputComponentId", "Throughput Component must be specified."))
        ' With the column defaults from mDataTableInit, a new row fails the ThroughputTypeId check
        ' (-1), the ThroughputComponentId check (0), the VarietyId check (-1) and the ChargeRate
        ' check (0), but passes GradeId (-1).
        If VarietyId <= 0 Then errors.Add(New ValidateRecordResult("VarietyId", "Variety must be specified."))
        If GradeId = 0 Then errors.Add(New ValidateRecordResult("GradeId", "Grade must be specified."))
        ' The comparison is exact on Decimal, so a negative ChargeRate passes validation.
        If ChargeRate = 0 Then errors.Add(New ValidateRecordResult("ChargeRate", "Charge Rate must be specified."))
        Return errors

    End Function

    ''' <summary>
    ''' Adds at most one error, the concurrency message under ConcurTimeStamp. SaveRecord calls it
    ''' after ValidateRecord with the same list.
    ''' </summary>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        'Validate the Concurrency Time Stamp
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ThroughputTypeComponentRate.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The filter holds Id = OldId and the current ConcurTimeStamp, and the base overload decides
    ''' whether a row matches. The constant's length is never zero, so the filter branch is the one
    ''' that runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Tests the Concurrency Time Stamp to see if the Record has been modified since we opened it
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            IsTimeStampCurrent = True
        Else
            Dim myFilterArguments As New ThroughputTypeComponentRate.FilterArguments
            With myFilterArguments
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp() = ConcurTimeStamp
            End With
            Return Me.IsTimeStampCurrent(myFilterArguments)

        End If
    End Function

#End Region

#Region "DeleteRecord"
    ''' <summary>
    ''' Web clients send the id, ignoreWarnings and EnforceDelete to DalvaVanProvider. Other clients
    ''' load the record into this instance, skip records already deleted before the server date
    ''' unless EnforceDelete is set, and run DeleteRecordOK and DeleteChildren. They then execute
    ''' the delete command for the id, write the audit and broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Deletes a record given is Id
        'Also deletes all of the children 

        '------------------------------------------------------------------------------------------
        Dim result As IMethodResult
        ' Equals(0) compares with a boxed Integer. Integer 0 is caught here, while a Long 0 or the
        ' string "0" passes on to OpenRecord, where CInt turns it into 0 and OpenRecord fails
        ' instead.
        If value.Equals(0) Then
            result = New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where ThroughputTypeComponentRateId has not been specified.")
            Return result
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebMobile
                '-----------------------------------------------------------------------------
                ' Perform delete via web api
                '-----------------------------------------------------------------------------
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                result = res

            Case Else

                Try
                    ' OpenRecord replaces whatever this instance held with the row being deleted,
                    ' so that DeletedDate can be tested below.
                    result = OpenRecord(value)
                    ' If the open failed, the AndAlso skips GetServerDate and the failure is
                    ' returned on the next line. For example, a record with DeletedDate yesterday
                    ' returns Success without running any SQL, unless EnforceDelete is True.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    ' DeleteRecordOK is called with ignoreWarnings True regardless of the caller's
                    ' argument. DeleteChildren runs only after it succeeds.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
                    With filterArguments
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    ' The delete command comes from the base CreateDeleteDbCommand with a filter
                    ' of Id alone. The row count is not tested, so Success follows even when no
                    ' row matched.
                    Using dbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArguments)
                        Dim rowCount As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using
                    ' RecordIsDeleted and the audit are set only after the command ran without an
                    ' exception.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' A SqlException carrying this Number is turned into the foreign-key
                    ' message built by CoreApplication. Every other exception gets the generic
                    ' delete message. Both keep the exception.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        result = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        result = New MethodResult("Error Deleting 'Throughput Type Component Rate' Record: " & ex.Message, ex)
                    End If
                End Try
                Return result

        End Select
        Return result

    End Function
    ''' <summary>
    ''' Web clients ask DalvaVanProvider, which fills ErrorMessage and WarningMessage. Other clients
    ''' make no lookups. The result begins as Failed and is returned unchanged only if it already
    ''' carries an error, or a warning while warnings are not ignored. Otherwise it becomes Success,
    ''' as a new object when ignoreWarnings is True.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebMobile
                '-----------------------------------------------------------------------------
                ' Perform check via web api
                '-----------------------------------------------------------------------------
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Dim className As String = Me.ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then Return result
                'Check if there are any warnings on the record
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If
                result.Result = IMethodResult.MethodResultStatus.Success
                '-----------------------------------------------------------------------------
                Return result
        End Select
    End Function


    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                ByVal broadCastEvents As Boolean,
                                ByVal ignoreWarnings As Boolean,
                                ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload gets a fresh instance built from mSysArgs alone to do the per-id work.
        Return DeleteRecordsByIds(New ThroughputTypeComponentRate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' The arguments keep the default deleted-date parameter added by the FilterArguments
    ''' constructor, and the call passes broadcast False and ignoreWarnings False. The rows affected
    ''' are those that filter selects.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        'Deletes all of the Records
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArguments, False, False)

    End Function

    ''' <summary>
    ''' No dependent tables are handled here, so the method returns Success. DeleteRecord still
    ''' calls it, so any children added later would be removed inside the same transaction before
    ''' the parent row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        'Note:=The forignkey Contsraint implemented in the database can either be
        '       -NO ACTION =Database Generate an error and roll back the transaction (default)
        '       -CASCADE   =Deletes All the Forgin Keys Records also
        '       -SET NULL  =Sets the ForeignKey Field where the ForwignKey is the Value

        'However to support Business Rules, This application does not use any of the 
        'Foreign Key Constaints.  Instead it manually Deletes the children within the
        'transaction

        'ThroughputTypeComponentRate has no Dependant Records 
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Throughput Type Component Rate", ex)
        End Try
    End Function
#End Region

#Region "DeleteRecordsByFilterArguments"

    ''' <summary>
    ''' With EnforceDelete set, the new arguments have ClearFilterParameters called on them.
    ''' Otherwise they keep the default deleted-date parameter from the constructor. Each
    ''' DeleteRecordsBy... method starts from these before adding its own column filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        If EnforceDelete Then
            filterArguments.ClearFilterParameters()
        End If
        Return filterArguments
    End Function
    ''' <summary>
    ''' Deletes every rate whose ThroughputTypeId equals value, for example all rates of type 5,
    ''' subject to the deleted-date parameter unless EnforceDelete was set. The two flags pass
    ''' straight to DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByThroughputTypeId(ByVal value As Integer,
                                                ByVal bBroadCastEvents As Boolean,
                                                ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim arguments As FilterArguments = GetDeleteFilterArguments()

        arguments.ThroughputTypeId("=") = value
        Return DeleteRecordsByFilterArguments(arguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByThroughputTypeId, but matching ThroughputComponentId.
    ''' </summary>
    Public Function DeleteRecordsByThroughputComponentId(ByVal value As Integer,
                                                ByVal bBroadCastEvents As Boolean,
                                                ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim arguments As FilterArguments = GetDeleteFilterArguments()

        arguments.ThroughputComponentId("=") = value
        Return DeleteRecordsByFilterArguments(arguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matching VarietyId.
    ''' </summary>
    Public Function DeleteRecordsByVarietyId(ByVal value As Integer,
                                                ByVal bBroadCastEvents As Boolean,
                                                ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim arguments As FilterArguments = GetDeleteFilterArguments()

        arguments.VarietyId("=") = value
        Return DeleteRecordsByFilterArguments(arguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matching GradeId.
    ''' </summary>
    Public Function DeleteRecordsByGradeId(ByVal value As Integer,
                                                ByVal bBroadCastEvents As Boolean,
                                                ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim arguments As FilterArguments = GetDeleteFilterArguments()

        arguments.GradeId("=") = value
        Return DeleteRecordsByFilterArguments(arguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivateRecord Methods"

    ''' <summary>
    ''' Opens the record in a separate instance that shares mSysArgs and mDbTransaction, so this
    ''' object's own row is not replaced. It clears DeletedDate, saves, and then passes a date one
    ''' minute before the old deletion to ReActivateChildRecords. A failed open or save throws
    ''' ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Only certain types of object will need the following code
        ' This method offers a different way to create an Un-Delete function.
        ' It allows the developer to be more specific about what happens with associated records
        ' This could mean that the record gets modified in some way or just left alone if the scenario is correct

        ' Note that it does reinstate the record (DeletedDate)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim recordToUpdate As New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
        Dim res As IMethodResult = recordToUpdate.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(res.ErrorMessage)
        End If

        ' For example, a record deleted at 10:30 passes 10:29 to ReActivateChildRecords. The date
        ' is taken before DeletedDate is cleared on the next line.
        Dim originalDeletedDate As Date = recordToUpdate.DeletedDate.AddMinutes(-1)
        ' Going through the property setter also sets RecordIsDeleted False on recordToUpdate.
        recordToUpdate.DeletedDate = Constants.EmptyDateValue
        res = recordToUpdate.SaveRecord
        If res.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(res.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' This class has no child records, so the method returns at once.
        Exit Sub

    End Sub

#End Region
#Region "RecordSet - Property and Functions"
    ' Torvovia Designer Client - ExcludeFromCoreBuild - Don't add to core build 
    Public Function ThroughputTypeComponentRates() As IQueryable(Of ThroughputTypeComponentRate)
        ' The new arguments carry the constructor's default deleted-date parameter.
        Dim argument As New ThroughputTypeComponentRate.FilterArguments
        Return ThroughputTypeComponentRates(argument)
    End Function
    ''' <summary>
    ''' Runs OpenRecordSelect with the filter, then builds one instance per row with
    ''' OpenRecordByDataRow, each sharing mSysArgs and mDbTransaction. No web branch exists here, so
    ''' the query always goes to mDb.
    ''' </summary>
    Private Function ThroughputTypeComponentRates(ByVal filterArgs As IFilterArguments) As IQueryable(Of ThroughputTypeComponentRate)
        Dim list As New System.Collections.Generic.List(Of ThroughputTypeComponentRate)
        Dim dt As System.Data.DataTable
        Dim fromSQL As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty

        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fromSQL, orderBySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each drow As System.Data.DataRow In dt.Rows
            Dim tmpThroughputTypeComponentRate As New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
            tmpThroughputTypeComponentRate.OpenRecordByDataRow(drow)

            list.Add(tmpThroughputTypeComponentRate)
        Next
        ' The list becomes an array wrapped by AsQueryable, so later LINQ operators run in memory
        ' over the loaded objects and do not become SQL.
        Return list.ToArray.AsQueryable()
    End Function

    'Note:=Fetching as System.Data.DataTable is useful for databinding a control or if there is no 
    '       record class for the Table 
    'Note:=The filterArguments and forif the user is permitted to retrieve setting is managed by 
    '      CreateCommand

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        Return ListAsDataTable(filterArguments)
    End Function

    ''' <summary>
    ''' Web clients get the table from DalvaVanProvider. Other clients accept only an empty
    ''' OptionalStringArgument and throw for anything else. filterArgs is read without a Nothing
    ''' check on that path, unlike FetchList.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim result As System.Data.DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim whereSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebMobile
                '-----------------------------------------------------------------------------
                ' Perform via web api
                '-----------------------------------------------------------------------------
                result = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' LIST_SQL returns the raw ThroughputTypeId under the caption [Throughput
                        ' Type], not the type's description as the combo list does.
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text and the parameters it refers to both come from the same
                ' filterArgs, so both go to CreateCommand together.
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, whereSql, sqlOrderBy, sqlGroupBy)
                    result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
        Return result
    End Function

    ''' <summary>
    ''' These constants are used only by ListAsDataTable, and ORDER BY sorts by the numeric type id.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ThroughputTypeComponentRateId, ThroughputTypeId As [Throughput Type] FROM [dbo].[ThroughputTypeComponentRate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ThroughputTypeId"
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Dim filterArgs As New ThroughputTypeComponentRate.FilterArguments
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Builds an ID and description list with no web branch. The LEFT OUTER JOIN keeps rates whose
    ''' throughput type row is missing, showing their description as NULL. Any
    ''' OptionalStringArgument other than empty throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                'We still need dbo. prefixes after all.
                sqlSelect = "SELECT  " & TABLE_NAME & "." & FieldNames.ThroughputTypeComponentRateId & " As [ID], [dbo].[ThroughputType].ThroughputTypeDescription AS [Throughput Type] " &
                                "FROM [dbo].[ThroughputTypeComponentRate]  " &
                                "LEFT OUTER JOIN [dbo].[ThroughputType] ON " & TABLE_NAME & "." & ThroughputTypeComponentRate.FieldNames.ThroughputTypeId & " = [dbo].[ThroughputType].ThroughputTypeId"


                ' This replaces the empty order set above, and ascending order in SQL Server
                ' places NULL descriptions first.
                sqlOrderBy = " ORDER BY dbo.ThroughputType.ThroughputTypeDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs,
                                            sqlSelect,
                                            whereSql,
                                            sqlOrderBy,
                                            sqlGroupBy)
    End Function

    ''' <summary>
    ''' The columns to test start as an empty array and are supplied by the base
    ''' GetMappedFieldNames. IsRecordUniqueInDataTable then checks row against datTable on those
    ''' columns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim testColumns() As String = {}
        testColumns = Me.GetMappedFieldNames(testColumns)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, testColumns)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filterArgs is replaced by new arguments with the default deleted-date parameter.
    ''' orderBySql passes through unchanged, so an empty string means no ORDER BY from this method.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New ThroughputTypeComponentRate.FilterArguments
        Dim sqlSelect As String
        Dim sqlGroupBy As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any rate whose throughput type, component, variety or grade
                ' row is missing, and any whose variety has no matching Produce row. For example,
                ' a rate with GradeId -1 appears only if a Grade row with id -1 exists.
                sqlSelect = "SELECT ThroughputTypeComponentRate.ThroughputTypeComponentRateId AS ID
                    , ThroughputType.ThroughputTypeId
                    , ThroughputType.ThroughputTypeDescription AS [Throughput Type]
                    , ThroughputComponent.ThroughputComponentId
                    , ThroughputComponent.ThroughputComponentDescription AS [Throughput Component]
                    , Variety.VarietyId
                    , Variety.VarietyDescription AS Variety
                    , Grade.GradeId
                    , Grade.GradeDescription AS Grade
                    , ThroughputTypeComponentRate.CostRate AS [Cost Rate]
                    , ThroughputTypeComponentRate.ChargeRate AS [Charge Rate]
                    , ThroughputTypeComponentRate.DeletedDate AS [Deleted Date]
                    , ThroughputTypeComponentRate.ConcurTimeStamp AS [Concur Time Stamp]
                    , ThroughputTypeComponentRate.RecalculateRequired AS [Recalculate Required]
                    , Produce.ProduceDescription AS [Produce]
                    FROM ThroughputTypeComponentRate INNER JOIN
                     ThroughputType ON ThroughputTypeComponentRate.ThroughputTypeId = ThroughputType.ThroughputTypeId INNER JOIN
                     ThroughputComponent ON ThroughputTypeComponentRate.ThroughputComponentId = ThroughputComponent.ThroughputComponentId INNER JOIN
                     Variety ON ThroughputTypeComponentRate.VarietyId = Variety.VarietyId INNER JOIN
                     Grade ON ThroughputTypeComponentRate.GradeId = Grade.GradeId INNER JOIN
                     Produce ON Variety.ProduceId = Produce.ProduceId"

                sqlGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, sqlSelect, whereSql, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Web clients pass fetchName to DalvaVanProvider. Locally no fetch names are defined, so every
    ''' call throws SystemException naming fetchName and the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebMobile
                '-----------------------------------------------------------------------------
                ' Perform via web api
                '-----------------------------------------------------------------------------
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Web clients pass the call to DalvaVanProvider. Locally no method names are defined, so every
    ''' call sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebMobile
                '-----------------------------------------------------------------------------
                ' Perform via web api
                '-----------------------------------------------------------------------------
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType().Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' The DataSet overload follows the same rule: provider on web clients, otherwise errMsg set
    ''' and False returned for any fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebMobile
                '-----------------------------------------------------------------------------
                ' Perform via web api
                '-----------------------------------------------------------------------------
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsThroughputTypeComponentRates() As List(Of ThroughputTypeComponentRate)
        ' This passes Nothing rather than new FilterArguments, so no default deleted-date
        ' parameter is added. How CreateCommand handles a Nothing filter is decided there.
        Return ListAsThroughputTypeComponentRates(Nothing)
    End Function
    ''' <summary>
    ''' Same load loop as ThroughputTypeComponentRates, but it returns the List itself, so callers
    ''' can add or remove items directly.
    ''' </summary>
    Private Function ListAsThroughputTypeComponentRates(ByVal filterArgs As IFilterArguments) As List(Of ThroughputTypeComponentRate)
        Dim list As New List(Of ThroughputTypeComponentRate)
        Dim dt As DataTable
        Dim fromSQL As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fromSQL, orderBySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each drow As DataRow In dt.Rows
            Dim tmpThroughputTypeComponentRate As New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
            tmpThroughputTypeComponentRate.OpenRecordByDataRow(drow)

            list.Add(tmpThroughputTypeComponentRate)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Combines DeletedDate "&gt;=" deletedDate with ThroughputTypeId "=" value. For example, value
    ''' 7 and deletedDate D ask for rates of type 7 whose DeletedDate is on or after D. The same
    ''' pair of filters drives the three sibling methods that follow.
    ''' </summary>
    Public Function ThroughputTypeComponentRatesByThroughputTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputTypeId("=") = value
        Return Me.ThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function ListAsDataTableByThroughputTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputTypeId("=") = value
        Return Me.ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsThroughputTypeComponentRatesByThroughputTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputTypeId("=") = value
        Return Me.ListAsThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function FetchListForComboControlByThroughputTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputTypeId("=") = value
        Return Me.FetchListForComboControl(filterArguments)
    End Function

    ''' <summary>
    ''' Same filter pair, but on ThroughputComponentId. It is repeated for the queryable, DataTable,
    ''' list and combo variants below.
    ''' </summary>
    Public Function ThroughputTypeComponentRatesByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputComponentId("=") = value
        Return Me.ThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function ListAsDataTableByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputComponentId("=") = value
        Return Me.ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsThroughputTypeComponentRatesByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputComponentId("=") = value
        Return Me.ListAsThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function FetchListForComboControlByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputComponentId("=") = value
        Return Me.FetchListForComboControl(filterArguments)
    End Function

    ''' <summary>
    ''' Same filter pair on VarietyId, across the four result shapes.
    ''' </summary>
    Public Function ThroughputTypeComponentRatesByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.VarietyId("=") = value
        Return Me.ThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.VarietyId("=") = value
        Return Me.ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsThroughputTypeComponentRatesByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.VarietyId("=") = value
        Return Me.ListAsThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.VarietyId("=") = value
        Return Me.FetchListForComboControl(filterArguments)
    End Function

    ''' <summary>
    ''' Same filter pair on GradeId, across the four result shapes.
    ''' </summary>
    Public Function ThroughputTypeComponentRatesByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.GradeId("=") = value
        Return Me.ThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function ListAsDataTableByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.GradeId("=") = value
        Return Me.ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsThroughputTypeComponentRatesByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.GradeId("=") = value
        Return Me.ListAsThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function FetchListForComboControlByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.GradeId("=") = value
        Return Me.FetchListForComboControl(filterArguments)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate "&gt;=" value alone, on top of the arguments' default deleted-date
    ''' parameter.
    ''' </summary>
    Public Function ThroughputTypeComponentRatesByDeletedDate(ByVal value As Date) As IQueryable(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return Me.ThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsThroughputTypeComponentRatesByDeletedDate(ByVal value As Date) As List(Of ThroughputTypeComponentRate)
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return Me.ListAsThroughputTypeComponentRates(filterArguments)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArguments)
    End Function


    ''' <summary>
    ''' RecordCount gets the same filter pairs as the list helpers, so a count matches the length of
    ''' the matching list for the same inputs.
    ''' </summary>
    Public Function RecordCountByThroughputTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputTypeId("=") = value
        Return Me.RecordCount(filterArguments)
    End Function

    Public Function RecordCountByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.ThroughputComponentId("=") = value
        Return Me.RecordCount(filterArguments)
    End Function

    Public Function RecordCountByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.VarietyId("=") = value
        Return Me.RecordCount(filterArguments)
    End Function

    Public Function RecordCountByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.GradeId("=") = value
        Return Me.RecordCount(filterArguments)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArguments As New ThroughputTypeComponentRate.FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return Me.RecordCount(filterArguments)
    End Function

#End Region

#Region "New BusinessObject"
    ''' <summary>
    ''' Each constructor hands its arguments to the matching base constructor. Instances that call
    ''' the database should be given sysArgs, since the save, list and delete paths read mSysArgs.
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

    ''' <summary>
    ''' Runs the base NewCommon first and then sets the display name and UsesDeletedDate. Setting
    ''' them after the base call means the base setup cannot overwrite them.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub
    
    ''' <summary>
    ''' Gives base-class loaders the same unfiltered SELECT that the list methods here use.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#End Region


#Region "RecordData"
    ''' <summary>
    ''' The getter turns the current row into a dictionary through DataRowToRecordData. The setter
    ''' creates a row with NewData when none exists, copies the dictionary in, and then derives
    ''' OldId, mbIsNew and RecordIsDeleted from the copied values. For example, a dictionary with id
    ''' 12 leaves OldId 12 and mbIsNew False, so the next save is an UPDATE of row 12.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' This reads the id column directly with CInt, not through the ID property, so an id
            ' of 0 marks the object as new and makes the next save an insert.
            mbIsNew = CInt(mDataRow(FieldNames.ThroughputTypeComponentRateId)) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property
#End Region

#Region "Init and Release"
    ''' <summary>
    ''' Defines the in-memory columns and their defaults: the id and ThroughputComponentId default
    ''' to 0, ThroughputTypeId, VarietyId and GradeId to -1, both rates to 0, DeletedDate to
    ''' EmptyDateValue and RecalculateRequired to False. CreatedDateTime has no default and stays
    ''' DBNull until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(FieldNames.ThroughputTypeComponentRateId, GetType(Integer)).DefaultValue = 0
            .Columns.Add(DISPLAY_FIELDNAME, GetType(Integer)).DefaultValue = -1
            .Columns.Add(FieldNames.ThroughputComponentId, GetType(Integer)).DefaultValue = 0
            .Columns.Add(FieldNames.VarietyId, GetType(Integer)).DefaultValue = -1
            .Columns.Add(FieldNames.GradeId, GetType(Integer)).DefaultValue = -1
            .Columns.Add(FieldNames.CostRate, GetType(Decimal)).DefaultValue = 0
            .Columns.Add(FieldNames.ChargeRate, GetType(Decimal)).DefaultValue = 0
            .Columns.Add(FieldNames.DeletedDate, GetType(Date)).DefaultValue = Constants.EmptyDateValue
            .Columns.Add(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(FieldNames.ConcurTimeStamp, GetType(Byte())).DefaultValue = Nothing
            .Columns.Add(FieldNames.RecalculateRequired, GetType(Boolean)).DefaultValue = False
        End With
    End Sub
#End Region

#Region "Specifc Fucntions"
    ''' <summary>
    ''' Sets RecalculateRequired to 1 in one UPDATE for rows that match the three id lists. Each
    ''' list is passed as a single parameter value with operator "="; how a list becomes SQL is
    ''' decided by AddParameter and CreateWhereFromArrayList. The arguments also keep the
    ''' constructor's default deleted-date parameter. Loaded instances are not refreshed, and a
    ''' failure returns DatabaseError with the exception text only.
    ''' </summary>
    Public Function UpdateRecalculateRequiredFlag(ByVal throughputTypeIds As List(Of Object), ByVal varietyIds As List(Of Object), ByVal gradeIds As List(Of Object)) As IMethodResult
        Try
            Dim filterArguments As New FilterArguments()
            filterArguments.AddParameter(TableName, DISPLAY_FIELDNAME, DbType.Int32, throughputTypeIds, "=")
            filterArguments.AddParameter(TableName, FieldNames.VarietyId, DbType.Int32, varietyIds, "=")
            filterArguments.AddParameter(TableName, FieldNames.GradeId, DbType.Int32, gradeIds, "=")

            ' The statement text is UPDATE [dbo].[ThroughputTypeComponentRate] SET
            ' RecalculateRequired = 1, and the WHERE built on the next line is passed separately
            ' to CreateCommand.
            Dim selectSql As String = String.Format("UPDATE {0} SET {1} = 1", TableName, FieldNames.RecalculateRequired)
            Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArguments, selectSql, whereSql, String.Empty, String.Empty)
                ' This overload of ExecuteNonQuery takes mDb rather than mSysArgs, and the
                ' returned row count is not used.
                Dim rowCount As Integer = Torvovia.Core.Data.ExecuteNonQuery(mDb, mDbTransaction, dbCommand)
            End Using
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, $"Error updating recalculate required flags: {ex.Message}")
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Returns the six pricing and key columns for every rate the default arguments select, with no
    ''' further filter and no ORDER BY. The row order is whatever the database returns.
    ''' </summary>
    Public Function FetchDataForInvoicing() As DataTable
        Dim filterArguments As New FilterArguments()
        Dim selectSql As String = "SELECT ThroughputComponentId, ThroughputTypeId, VarietyId, GradeId, ChargeRate, CostRate FROM ThroughputTypeComponentRate"

        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArguments, selectSql, whereSql, String.Empty, String.Empty)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Function
#End Region

End Class
