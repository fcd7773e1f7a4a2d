' Maps rows of the [dbo].[SundryCostType] table onto a business object that keeps every column
' value in one DataRow, mDataRow, whose schema comes from mDataTableInit and which the typed
' properties read and write directly. Queries are driven by the nested FilterArguments class,
' which records table, column, operator and value through its base, while the nested FieldNames
' class supplies every column name and the full-row select. Saving validates in memory and against
' the database, checks charge-method and prorate changes, then runs an INSERT or an UPDATE guarded
' by the row's ConcurTimeStamp. Deleting checks dependent tables, removes child rows and then the
' row itself, and reactivation clears DeletedDate and walks the same child tables. For Legacy and
' Uses_Auth_Provider clients most of these operations are handed whole to
' mSysArgs.DalvaVanProvider instead.
Imports System.ServiceModel
Imports System.Text
Imports DorleZa.Interfaces
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' All column values live in mDataRow, and the base class tells new from existing through mbIsNew
''' and OldId: a new record saves as an INSERT, and an existing one updates the row whose key is
''' OldId. The six Private fields further down hold no column data of their own; they only cache the
''' lookup record last loaded for each foreign key, so reading a lookup property twice for the same
''' key reads the database once.
''' </summary>
<DataContract()>
Public Class SundryCostType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Base-class query code calls this to get a filter of the nested FilterArguments type rather
    ''' than a generic one, so the filter already carries the default DeletedDate parameter its
    ''' constructor adds for [dbo].[SundryCostType].
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Turns a property's MemberInfo.Name into the table column used when a filter expression names
    ''' that property. 'ID' resolves to the SundryCostTypeId column, and 'GstApplicable' resolves to
    ''' the differently cased 'GSTApplicable' that FieldNames holds. Properties with no column of
    ''' their own, such as the lookup objects ChargeMethod or Produce and the child lists, are not
    ''' listed and so fall through to the exception below instead of yielding a column name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim InstanceString As String = m.Name
        Select Case InstanceString
            Case "ID"
                Return FieldNames.Id
            Case "SundryCostTypeId"
                Return FieldNames.SundryCostTypeId
            Case "SundryCostTypeCode"
                Return FieldNames.SundryCostTypeCode
            Case "SundryCostTypeDescription"
                Return FieldNames.SundryCostTypeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "AccountingDescription"
                Return FieldNames.AccountingDescription
            Case "AccountingCode"
                Return FieldNames.AccountingCode
            Case "AccountingTaxType"
                Return FieldNames.AccountingTaxType
            Case "ChargeMethodId"
                Return FieldNames.ChargeMethodId
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "GradeId"
                Return FieldNames.GradeId
            Case "DefaultRate"
                Return FieldNames.DefaultRate
            Case "GstApplicable"
                Return FieldNames.GstApplicable
            Case "OperationalCostGroupId"
                Return FieldNames.OperationalCostGroupId
            Case "AlternateAccountingCode"
                Return FieldNames.AlternateAccountingCode
            Case "AlternateAccountingTaxType"
                Return FieldNames.AlternateAccountingTaxType
            Case "ProrateChargeMethodId"
                Return FieldNames.ProrateChargeMethodId
            Case "CostAnalysisTypeId"
                Return FieldNames.CostAnalysisTypeId
            Case "ConvertToTons"
                Return FieldNames.ConvertToTons
            Case "UnitOfMeasure"
                Return FieldNames.UnitOfMeasure
            Case "AllowManualQuantity"
                Return FieldNames.AllowManualQuantity

            ' Reaching this branch means the member has no backing column in this table; the
            ' message carries the member name, so a caller building a filter from, say,
            ' ChargeMethod sees exactly which property was rejected.
            Case Else
                Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", InstanceString))
        End Select

    End Function
    ''' <summary>
    ''' The message at the step of the transaction where concurrency failure is detected.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "Constants"
    ''' <summary>
    ''' ClassNameToText becomes ClassNameAsWords in NewCommon, so it is the name that appears in
    ''' DeleteRecordOK's 'is currently assigned to' messages and the other messages built from
    ''' ClassNameAsWords.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SundryCostTypeDescription"
    Public Const ClassNameToText As String = "Sundry Cost Type"
    Public Const TABLE_NAME As String = "[dbo].[SundryCostType]"
    ''' <summary>
    ''' Grid query for ListAsDataTable: it returns the key plus code and description under spaced
    ''' captions. ListAsDataTable appends the WHERE text built from the filter and then
    ''' LIST_SQL_ORDER_BY, so rows come sorted by description; no lookup tables are joined here.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SundryCostTypeId, SundryCostTypeCode As [Sundry Cost Type Code], SundryCostTypeDescription As [Sundry Cost Type Description] FROM [dbo].[SundryCostType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SundryCostTypeDescription"
#End Region

#Region "Member Data"
    ''' <summary>
    ''' Lookup caches used by the matching read-only properties. Each keeps the related record
    ''' loaded last; the getter compares that record's ID with the current foreign-key column and
    ''' reloads only on a mismatch. They share mSysArgs and mDbTransaction with this object when
    ''' created.
    ''' </summary>
    Private _chargeMethod As ChargeMethod
    Private _produce As Produce
    Private _grade As Grade
    Private _operationalCostGroup As OperationalCostGroup
    Private _prorateChargeMethod As ProrateChargeMethod
    Private _costAnalysisType As CostAnalysisType
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Allows Skips the DB Uniqueness check 
    ''' </summary>
    ''' <remarks></remarks>
    Public SkipDbUniquesness As Boolean

#End Region

#Region "Torvovia.Interfaces.IDataObject Implementation"

#End Region

#Region "Public Properties - IDataObject"
    ''' <summary>
    ''' Always False for this type, so whatever generic editing path the base class gates on this
    ''' flag is switched off for sundry cost types.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    ''' <summary>
    ''' The builder starts empty, so the text is just SundryCostTypeCode; for a code 'FRT' both
    ''' UniqueDescription and ToString give 'FRT'. No description or key is included, so two records
    ''' are told apart only by their codes, which ValidateRecordUsingDatabase keeps distinct.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.SundryCostTypeCode)
            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' FindMember names the code column for lookups by typed text, while ValueMember and
    ''' DisplayMember below pair the key column with the description column for bound list controls;
    ''' PrimaryKeyFieldName gives the same key column to the base.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.SundryCostTypeCode
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.SundryCostTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.SundryCostTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return FieldNames.SundryCostTypeDescription
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region "Public Properties - Table Fields"
    ''' <summary>
    ''' The getter maps a DBNull key to 0, the value OpenRecord and DeleteRecord treat as 'no Id
    ''' specified' and RecordData treats as a new record. The setter stores DBNull.Value for both
    ''' Nothing and DBNull, so assigning Nothing leaves the key DBNull rather than 0 until it is
    ''' read back.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.SundryCostTypeId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.SundryCostTypeId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.SundryCostTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.SundryCostTypeId) = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The setter trims before storing, so ' AB ' is saved and compared for uniqueness as 'AB'.
    ''' Trim of Nothing yields an empty string, which ValidateRecord then rejects with 'Code must be
    ''' specified.'; the attributes carry the 50-character limit and required rule for UI validation
    ''' only.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[SundryCostType]", "SundryCostTypeCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property SundryCostTypeCode() As String
        Get
            Return mDataRow(FieldNames.SundryCostTypeCode)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.SundryCostTypeCode) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed the same way as the code; ValidateRecord rejects an empty result, ListAsDataTable
    ''' sorts by this column, and DisplayMember shows it in bound lists.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[SundryCostType]", "SundryCostTypeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property SundryCostTypeDescription() As String
        Get
            Return mDataRow(FieldNames.SundryCostTypeDescription)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.SundryCostTypeDescription) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate doubles as the soft-delete marker for this type, since NewCommon sets
    ''' UsesDeletedDate; Constants.EmptyDateValue means live and any other date means deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[SundryCostType]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' A default Date (Nothing) is turned into Constants.EmptyDateValue, so 'not deleted'
            ' always has one stored value. RecordIsDeleted is then derived from what is stored:
            ' any other date sets it, the empty value clears it. ReActivateRecord relies on this
            ' by assigning the empty value and saving.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here: AddNew stamps it with the local clock and a load fills it from the database.
    ''' The column has no default, so a row that has been through neither holds DBNull and the
    ''' getter returns Nothing. The child list properties pass this value on as their date argument.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[SundryCostType]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            End If
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Holds the row version last returned by the database. SaveRecordDbCommandCreateAddParameters
    ''' sends it in with every UPDATE so the WHERE clause only matches an unchanged row,
    ''' IsTimeStampCurrent compares it before saving, and SaveRecord overwrites it with the new
    ''' version after each write. Nothing stands for a row that has never been saved.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[SundryCostType]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
    ''' <summary>
    ''' The accounting and alternate accounting text fields are trimmed on set, default to empty
    ''' strings, and are checked only against their StringLength attributes; ValidateRecord does not
    ''' require any of them.
    ''' </summary>
    <DisplayName("Accounting Description")>
    <RadPropertyKey("[dbo].[SundryCostType]", "AccountingDescription")>
    <StringLength(50)>
    Public Property AccountingDescription() As String
        Get
            Return mDataRow(FieldNames.AccountingDescription)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.AccountingDescription) = Trim(Value)
        End Set
    End Property

    <DisplayName("Accounting Code")>
    <RadPropertyKey("[dbo].[SundryCostType]", "AccountingCode")>
    <StringLength(20)>
    Public Property AccountingCode() As String
        Get
            Return mDataRow(FieldNames.AccountingCode)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.AccountingCode) = Trim(Value)
        End Set
    End Property

    <DisplayName("Accounting Tax Type")>
    <RadPropertyKey("[dbo].[SundryCostType]", "AccountingTaxType")>
    <StringLength(50)>
    Public Property AccountingTaxType() As String
        Get
            Return mDataRow(FieldNames.AccountingTaxType)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.AccountingTaxType) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to ChargeMethod, default -1 in mDataTableInit. Changing it on a saved record is
    ''' checked in SaveRecord: the change is refused while the type is in use, and ConvertToTons is
    ''' cleared when the new method is not weight-based.
    ''' </summary>
    <DisplayName("Charge Method")>
    <RadPropertyKey("[dbo].[SundryCostType]", "ChargeMethodId")>
    <Required(ErrorMessage:="Charge Method is required")>
    <UIHint("DDLChargeMethods")>
    <RadListFilterAttribute(True)>
    Public Property ChargeMethodId() As Integer
        Get
            Return mDataRow(FieldNames.ChargeMethodId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ChargeMethodId) = Value
        End Set
    End Property

    ''' <summary>
    ''' On first read the cache becomes a blank ChargeMethod on this object's system arguments and
    ''' transaction. If its ID differs from ChargeMethodId, -1 resets it to a blank record and any
    ''' other value reopens it from the database; e.g. with the cache on 3 and ChargeMethodId set to
    ''' 5, the next read loads record 5 once and later reads return it untouched. If opening fails
    ''' the cache is dropped and an ApplicationException carries the lookup's error text.
    ''' </summary>
    Public ReadOnly Property ChargeMethod As ChargeMethod
        Get
            'To Save reading the Database again, store the last Referenced object and check the current ident
            'matches the record we are asking for.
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
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _chargeMethod = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", result.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _chargeMethod
        End Get
    End Property

    <DisplayName("Produce")>
    <RadPropertyKey("[dbo].[SundryCostType]", "ProduceId")>
    <Required(ErrorMessage:="Produce is required")>
    <UIHint("DDLProduces")>
    <RadListFilterAttribute(True)>
    Public Property ProduceId() As Integer
        Get
            Return mDataRow(FieldNames.ProduceId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProduceId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same caching rule as ChargeMethod, keyed on ProduceId: -1 gives a blank Produce, another
    ''' value reopens the cache only when its ID differs, and a failed open drops the cache and
    ''' throws.
    ''' </summary>
    Public ReadOnly Property Produce As Produce
        Get
            'To Save reading the Database again, store the last Referenced object and check the current ident
            'matches the record we are asking for.
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                If CInt(.ID) <> ProduceId Then
                    If ProduceId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProduceId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _produce = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", result.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _produce
        End Get
    End Property

    <DisplayName("Grade")>
    <RadPropertyKey("[dbo].[SundryCostType]", "GradeId")>
    <Required(ErrorMessage:="Grade is required")>
    <UIHint("DDLGrades")>
    <RadListFilterAttribute(True)>
    Public Property GradeId() As Integer
        Get
            Return mDataRow(FieldNames.GradeId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.GradeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same caching rule keyed on GradeId; a failed open clears _grade before throwing, so the next
    ''' read starts again from a blank Grade rather than the stale one.
    ''' </summary>
    Public ReadOnly Property Grade As Grade
        Get
            'To Save reading the Database again, store the last Referenced object and check the current ident
            'matches the record we are asking for.
            If _grade Is Nothing Then
                _grade = New Grade(mSysArgs, mDbTransaction)
                _grade.AddNew()
            End If
            With _grade
                If CInt(.ID) <> GradeId Then
                    If GradeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(GradeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _grade = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", result.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _grade
        End Get
    End Property
    <DisplayName("Default Rate")>
    <RadPropertyKey("[dbo].[SundryCostType]", "DefaultRate")>
    <StringLength(12)>
    Public Property DefaultRate() As Decimal
        Get
            Return mDataRow(FieldNames.DefaultRate)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.DefaultRate) = Value
        End Set
    End Property

    ''' <summary>
    ''' The property name and the column name differ only in case ('GSTApplicable' in FieldNames),
    ''' which is why GetPropertysFieldName lists it explicitly and the FetchList grid shows it under
    ''' the 'GSTApplicable' caption.
    ''' </summary>
    <DisplayName("GSTApplicable")>
    <RadPropertyKey("[dbo].[SundryCostType]", "GSTApplicable")>
    <UIHint("CheckBox")>
    Public Property GstApplicable() As Boolean
        Get
            Return mDataRow(FieldNames.GstApplicable)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.GstApplicable) = Value
        End Set
    End Property

    <DisplayName("Operational Cost Group")>
    <RadPropertyKey("[dbo].[SundryCostType]", "OperationalCostGroupId")>
    <Required(ErrorMessage:="Operational Cost Group is required")>
    <UIHint("DDLOperationalCostGroups")>
    <RadListFilterAttribute(True)>
    Public Property OperationalCostGroupId() As Integer
        Get
            Return mDataRow(FieldNames.OperationalCostGroupId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.OperationalCostGroupId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same caching rule keyed on OperationalCostGroupId; FetchList shows the group's code rather
    ''' than this object's description.
    ''' </summary>
    Public ReadOnly Property OperationalCostGroup As OperationalCostGroup
        Get
            'To Save reading the Database again, store the last Referenced object and check the current ident
            'matches the record we are asking for.
            If _operationalCostGroup Is Nothing Then
                _operationalCostGroup = New OperationalCostGroup(mSysArgs, mDbTransaction)
                _operationalCostGroup.AddNew()
            End If
            With _operationalCostGroup
                If CInt(.ID) <> OperationalCostGroupId Then
                    If OperationalCostGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(OperationalCostGroupId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _operationalCostGroup = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", result.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _operationalCostGroup
        End Get
    End Property
    <DisplayName("Alternate Accounting Code")>
    <RadPropertyKey("[dbo].[SundryCostType]", "AlternateAccountingCode")>
    <StringLength(20)>
    Public Property AlternateAccountingCode() As String
        Get
            Return mDataRow(FieldNames.AlternateAccountingCode)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.AlternateAccountingCode) = Trim(Value)
        End Set
    End Property

    <DisplayName("Alternate Accounting Tax Type")>
    <RadPropertyKey("[dbo].[SundryCostType]", "AlternateAccountingTaxType")>
    <StringLength(20)>
    Public Property AlternateAccountingTaxType() As String
        Get
            Return mDataRow(FieldNames.AlternateAccountingTaxType)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.AlternateAccountingTaxType) = Trim(Value)
        End Set
    End Property

    <DisplayName("Prorate Charge Method")>
    <RadPropertyKey("[dbo].[SundryCostType]", "ProrateChargeMethodId")>
    <Required(ErrorMessage:="Prorate Charge Method is required")>
    <UIHint("DDLProrateChargeMethods")>
    Public Property ProrateChargeMethodId() As Integer
        Get
            Return mDataRow(FieldNames.ProrateChargeMethodId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProrateChargeMethodId) = Value
        End Set
    End Property


    ''' <summary>
    ''' Same caching rule keyed on ProrateChargeMethodId; changing that key on a saved record also
    ''' queues pallet lines in SaveRecord before the row is written.
    ''' </summary>
    Public ReadOnly Property ProrateChargeMethod As ProrateChargeMethod
        Get
            'To Save reading the Database again, store the last Referenced object and check the current ident
            'matches the record we are asking for.
            If _prorateChargeMethod Is Nothing Then
                _prorateChargeMethod = New ProrateChargeMethod(mSysArgs, mDbTransaction)
                _prorateChargeMethod.AddNew()
            End If
            With _prorateChargeMethod
                If CInt(.ID) <> ProrateChargeMethodId Then
                    If ProrateChargeMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProrateChargeMethodId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _prorateChargeMethod = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", result.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _prorateChargeMethod
        End Get
    End Property

    <DisplayName("Cost Analysis Type")>
    <RadPropertyKey("[dbo].[SundryCostType]", "CostAnalysisTypeId")>
    <Required(ErrorMessage:="Cost Analysis Type is required")>
    <UIHint("DDLCostAnalysisTypes")>
    <RadListFilterAttribute(True)>
    Public Property CostAnalysisTypeId() As Integer
        Get
            Return mDataRow(FieldNames.CostAnalysisTypeId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CostAnalysisTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same caching rule keyed on CostAnalysisTypeId; ValidateRecord compares this key, not the
    ''' loaded object, when rejecting percentage charge methods under FreeOnBoard.
    ''' </summary>
    Public ReadOnly Property CostAnalysisType As CostAnalysisType
        Get
            'To Save reading the Database again, store the last Referenced object and check the current ident
            'matches the record we are asking for.
            If _costAnalysisType Is Nothing Then
                _costAnalysisType = New CostAnalysisType(mSysArgs, mDbTransaction)
                _costAnalysisType.AddNew()
            End If
            With _costAnalysisType
                If CInt(.ID) <> CostAnalysisTypeId Then
                    If CostAnalysisTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CostAnalysisTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _costAnalysisType = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", result.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _costAnalysisType
        End Get
    End Property

    ''' <summary>
    ''' SaveRecord sets this to False when ChargeMethodId changes on an existing record to a method
    ''' whose IsWeightBased is false; on a new record or with an unchanged charge method the stored
    ''' value is kept.
    ''' </summary>
    <DisplayName("Convert To Tons")>
    <RadPropertyKey("[dbo].[SundryCostType]", "ConvertToTons")>
    <UIHint("CheckBox")>
    Public Property ConvertToTons() As Boolean
        Get
            Return mDataRow(FieldNames.ConvertToTons)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.ConvertToTons) = Value
        End Set
    End Property

    ''' <summary>
    ''' Always written on insert and update, but FetchList only adds it to the grid when the
    ''' registry's AccountingSystemId equals 15.
    ''' </summary>
    <DisplayName("Unit Of Measure")>
    <RadPropertyKey("[dbo].[SundryCostType]", "UnitOfMeasure")>
    <StringLength(50)>
    Public Property UnitOfMeasure() As String
        Get
            Return mDataRow(FieldNames.UnitOfMeasure)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.UnitOfMeasure) = Trim(Value)
        End Set
    End Property

    <DisplayName("Allow Manual Quantity")>
    <RadPropertyKey("[dbo].[SundryCostType]", "AllowManualQuantity")>
    <UIHint("CheckBox")>
    Public Property AllowManualQuantity() As Boolean
        Get
            Return mDataRow(FieldNames.AllowManualQuantity)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.AllowManualQuantity) = Value
        End Set
    End Property

    ''' <summary>
    ''' Each child list property builds a throwaway child object on the same transaction and queries
    ''' rows for this key, passing CreatedDateTime as the date argument. Nothing is cached, so every
    ''' read runs a new query; an unsaved record has key 0, so the query is made for key 0.
    ''' </summary>
    Public ReadOnly Property DespatchProductSummaryChargeLines() As List(Of DespatchProductSummaryChargeLine)
        Get
            Dim data As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
            Return data.ListAsDespatchProductSummaryChargeLinesBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property DespatchSundryCosts() As List(Of DespatchSundryCost)
        Get
            Dim data As New DespatchSundryCost(mSysArgs, mDbTransaction)
            Return data.ListAsDespatchSundryCostsBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property OperationalCostTemplateLines() As List(Of OperationalCostTemplateLine)
        Get
            Dim data As New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
            Return data.ListAsOperationalCostTemplateLinesBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunOperationalCosts() As List(Of PackrunOperationalCost)
        Get
            Dim data As New PackrunOperationalCost(mSysArgs, mDbTransaction)
            Return data.ListAsPackrunOperationalCostsBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentInvoiceCostLines() As List(Of PaymentInvoiceCostLine)
        Get
            Dim data As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
            Return data.ListAsPaymentInvoiceCostLinesBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolSundryCostTypes() As List(Of PaymentPoolSundryCostType)
        Get
            Dim data As New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
            Return data.ListAsPaymentPoolSundryCostTypesBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderSundryCosts() As List(Of PurchaseOrderSundryCost)
        Get
            Dim data As New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
            Return data.ListAsPurchaseOrderSundryCostsBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property
#End Region

#Region "Public Methods - IDataObject Implementation"
    ''' <summary>
    ''' Starts a blank insert: mbIsNew and OldId 0 make the next SaveRecord build an INSERT, and
    ''' mDataRow is replaced by a new row from CreateDataRow. CreatedDateTime takes the local clock
    ''' and DeletedDate the empty value, so the record counts as live. The lookup caches are left
    ''' alone; their getters reload when the IDs differ.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and OldId and sets mbIsNew, so the next
    ''' SaveRecord inserts a copy under a new identity; the copy still has to pass the code
    ''' uniqueness check, so its code must be changed before saving.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.SundryCostTypeId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; any other value goes through CInt, so a non-numeric
    ''' value throws before the filter is built. The filter is cleared and then tested on the key
    ''' alone.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
            Return RecordExists(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' A second SundryCostType is built only to get a fresh NewRow from its own table; that row,
    ''' the caller's row and the full field list go to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dat As New SundryCostType(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, dat.mDataTable.NewRow(), FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Typed wrapper over the base lookup by code, returning the key as Integer.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' An Id of 0 fails with a warning before any query; CInt turns Nothing into 0 as well, so that
    ''' case fails the same way, while a non-numeric value throws. Otherwise the record is found by
    ''' key through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedWithWarning, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
            Return OpenRecordByFilterArguments(filterArgs)
        End With


    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code instead of key; ValidateRecordUsingDatabase refuses to save a second row with
    ''' the same code, so a code lookup is expected to match one row.
    ''' </summary>
    Public Function OpenRecordBySundryCostTypeCode(costTypeCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SundryCostTypeCode = costTypeCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Existence test by code, for callers that have a code but no key; it goes through the same
    ''' RecordExists(filterArgs) overload as the key version.
    ''' </summary>
    Public Function RecordExistsForSundryCostTypeCode(costTypeCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SundryCostTypeCode = costTypeCode
            Return RecordExists(filterArgs)
        End With
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Save the record
    ''' </summary>
    ''' <returns>True if record saved successfully, false if failed.</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed before anything else runs, so audit and broadcast report Add for a
        ' record that was new when the call began, even though mbIsNew is cleared on success.
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' Legacy and Uses_Auth_Provider clients hand the whole save to DalvaVanProvider and return
        ' here, so none of the validation, change checks, concurrency handling or auditing below
        ' runs for them; events are still broadcast when the provider reports success and
        ' broadCastEvents is set.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Legacy, ISystemArguments.ClientTypeIndex.Uses_Auth_Provider
                Dim legacyResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, legacyResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    legacyResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    legacyResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return legacyResult
        End Select

        ' ReOpenRequired is reset so that only a zero-row write further down can set it. In-memory
        ' checks run first and ValidateRecordUsingDatabase appends to the same list, so a blank
        ' code and a stale timestamp come back together in one failed result.
        ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' A valid record with no pending changes reports success without touching the database,
        ' writing an audit entry or broadcasting.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        'Charge Method ID Check
        If Not mbIsNew Then
            ' Only an existing record whose ChargeMethodId changed is checked.
            ' UsingOperationalCostType counts PurchaseOrderSundryCost and PackrunOperationalCost
            ' rows, and any such row rejects the change with FailedWithWarning. Otherwise the
            ' ChargeMethod property loads the newly chosen method, and when it is not weight-based
            ' ConvertToTons is cleared before the row is written.
            If GetListOfChangedFields.Contains("ChargeMethodId") Then
                If UsingOperationalCostType(Convert.ToInt32(ID)) Then
                    errors.Add(New ValidateRecordResult("ChargeMethodId", "This operational cost type is currently in-use, the charge method can not be modified."))
                    Return New MethodResult(IMethodResult.MethodResultStatus.FailedWithWarning, errors)
                End If
                If Not ChargeMethod.IsWeightBased Then ConvertToTons = False
            End If
        End If

        'DO ProrateChargeMethod Check
        If Not mbIsNew Then
            ' When an existing record's ProrateChargeMethodId changes, its key is queued through
            ' StoredCostsProcessQueue.QueueSundryCostTypePalletLines on the same transaction
            ' before the write. A queueing failure returns that result and the row is not written;
            ' on success the same result object is later marked Successful and returned.
            If GetListOfChangedFields.Contains("ProrateChargeMethodId") Then
                Dim sundryCostTypeIds As New List(Of Integer) From {CInt(ID)}
                result = New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction).QueueSundryCostTypePalletLines(sundryCostTypeIds)
                If Not result.IsSuccessful Then Return result
            End If
        End If

        Try
            ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and fills every
            ' parameter from the current property values, so any property set after this line is
            ' not saved.
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero rows affected means the UPDATE's WHERE found no row with OldId and the
            ' ConcurTimeStamp sent, so the row changed or vanished since it was read.
            ' ReOpenRequired tells the caller to reload, and RecordWithIdentCodeAlreadyExists is
            ' returned without throwing.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordWithIdentCodeAlreadyExists)
            End If

            ' New rows take their key from the ReturnId output that the insert batch fills from
            ' SCOPE_IDENTITY().
            If mbIsNew Then
                mDataRow(FieldNames.SundryCostTypeId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            ' The output ConcurTimeStamp from either batch replaces the stored one, so the next
            ' UPDATE from this instance matches the new row version instead of failing with zero
            ' rows.
            If "ConcurTimeStamp".Length > 0 Then _
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)


            ' Auditing runs while the row still reports its pending changes; AcceptChanges then
            ' clears them. OldId follows the key so the next UPDATE targets this row, and mbIsNew
            ' is cleared last.
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(action, ID)
            End If
            Me.OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Any exception is wrapped in a MethodResult. mbIsNew, OldId and the row's change
            ' state stay as they were, so calling SaveRecord again repeats the same insert or
            ' update.
            result = New MethodResult("Error Saving Sundry Cost Type", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Outside the provider path, each checked value is tested as a key of this table: existing
    ''' keys are skipped, and others trigger AddNew and an event-free SaveRecord, stopping at the
    ''' first failed result. Each unchecked value that exists is then deleted by key. E.g. checked
    ''' {4, 9} with 4 already present saves one new record; unchecked {7} deletes record 7 if
    ''' present.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Legacy, ISystemArguments.ClientTypeIndex.Uses_Auth_Provider
                Dim legacyResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, legacyResult.ErrorMessage) Then
                    legacyResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    legacyResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return legacyResult
        End Select

        Dim filterArgs As FilterArguments

        Dim siId As Integer = CInt(parentId)
        filterArgs = New FilterArguments

        With filterArgs
            For checkedcounter As Integer = 0 To checkedValues.Length - 1
                Dim value As Integer = CInt(checkedValues(checkedcounter))

                'Check record doesn't already exist
                .ClearFilterParameters()
                .Id = value
                If RecordExists(filterArgs) Then Continue For

                AddNew()

                Dim result As IMethodResult = SaveRecord(False)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            Next

            For unCheckedCounter As Integer = 0 To unCheckedValues.Length - 1
                Dim value As Integer = CInt(unCheckedValues(unCheckedCounter))
                'Check delete
                .ClearFilterParameters()
                .Id = value
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set on this instance and is not reset afterwards, so any
                    ' later delete through the same object is also forced.
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function



    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property



    ''' <summary>
    ''' The statement choice reads mbIsNew while the parameter directions read bIsInsert; SaveRecord
    ''' passes mbIsNew for both, which keeps the statement and the ConcurTimeStamp direction in
    ''' agreement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function


    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder

        sql.Append("INSERT INTO [dbo].[SundryCostType](")
        sql.Append(FieldNames.SundryCostTypeCode)
        sql.Append(", " & FieldNames.SundryCostTypeDescription)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(", " & FieldNames.AccountingDescription)
        sql.Append(", " & FieldNames.AccountingCode)
        sql.Append(", " & FieldNames.AccountingTaxType)
        sql.Append(", " & FieldNames.ChargeMethodId)
        sql.Append(", " & FieldNames.ProduceId)
        sql.Append(", " & FieldNames.GradeId)
        sql.Append(", " & FieldNames.DefaultRate)
        sql.Append(", " & FieldNames.GstApplicable)
        sql.Append(", " & FieldNames.OperationalCostGroupId)
        sql.Append(", " & FieldNames.AlternateAccountingCode)
        sql.Append(", " & FieldNames.AlternateAccountingTaxType)
        sql.Append(", " & FieldNames.ProrateChargeMethodId)
        sql.Append(", " & FieldNames.CostAnalysisTypeId)
        sql.Append(", " & FieldNames.ConvertToTons)
        sql.Append(", " & FieldNames.UnitOfMeasure)
        sql.Append(", " & FieldNames.AllowManualQuantity)
        sql.Append(") VALUES(")
        sql.Append(" @" & FieldNames.SundryCostTypeCode)
        sql.Append(", @" & FieldNames.SundryCostTypeDescription)
        sql.Append(", @" & FieldNames.DeletedDate)
        sql.Append(", @" & FieldNames.AccountingDescription)
        sql.Append(", @" & FieldNames.AccountingCode)
        sql.Append(", @" & FieldNames.AccountingTaxType)
        sql.Append(", @" & FieldNames.ChargeMethodId)
        sql.Append(", @" & FieldNames.ProduceId)
        sql.Append(", @" & FieldNames.GradeId)
        sql.Append(", @" & FieldNames.DefaultRate)
        sql.Append(", @" & FieldNames.GstApplicable)
        sql.Append(", @" & FieldNames.OperationalCostGroupId)
        sql.Append(", @" & FieldNames.AlternateAccountingCode)
        sql.Append(", @" & FieldNames.AlternateAccountingTaxType)
        sql.Append(", @" & FieldNames.ProrateChargeMethodId)
        sql.Append(", @" & FieldNames.CostAnalysisTypeId)
        sql.Append(", @" & FieldNames.ConvertToTons)
        sql.Append(", @" & FieldNames.UnitOfMeasure)
        sql.Append(", @" & FieldNames.AllowManualQuantity)
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SundryCostType] WHERE " & FieldNames.SundryCostTypeId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[SundryCostType] SET ")
        sql.Append(SaveRecordUpdateSQLGet)

        sql.Append(" WHERE " & FieldNames.SundryCostTypeId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SundryCostType] WHERE " & FieldNames.SundryCostTypeId & "=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Parameter names equal the FieldNames values, matching the @ placeholders in the INSERT text;
    ''' text fields go as DbType.String and keys as Int32.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.SundryCostTypeCode, System.Data.DbType.String, SundryCostTypeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.SundryCostTypeDescription, System.Data.DbType.String, SundryCostTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.AccountingDescription, System.Data.DbType.String, AccountingDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.AccountingCode, System.Data.DbType.String, AccountingCode)
        myDb.AddInParameter(myDbCommand, FieldNames.AccountingTaxType, System.Data.DbType.String, AccountingTaxType)
        myDb.AddInParameter(myDbCommand, FieldNames.ChargeMethodId, System.Data.DbType.Int32, ChargeMethodId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProduceId, System.Data.DbType.Int32, ProduceId)
        myDb.AddInParameter(myDbCommand, FieldNames.GradeId, System.Data.DbType.Int32, GradeId)
        myDb.AddInParameter(myDbCommand, FieldNames.DefaultRate, System.Data.DbType.Decimal, DefaultRate)
        myDb.AddInParameter(myDbCommand, FieldNames.GstApplicable, System.Data.DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, FieldNames.OperationalCostGroupId, System.Data.DbType.Int32, OperationalCostGroupId)
        myDb.AddInParameter(myDbCommand, FieldNames.AlternateAccountingCode, System.Data.DbType.String, AlternateAccountingCode)
        myDb.AddInParameter(myDbCommand, FieldNames.AlternateAccountingTaxType, System.Data.DbType.String, AlternateAccountingTaxType)
        myDb.AddInParameter(myDbCommand, FieldNames.ProrateChargeMethodId, System.Data.DbType.Int32, ProrateChargeMethodId)
        myDb.AddInParameter(myDbCommand, FieldNames.CostAnalysisTypeId, System.Data.DbType.Int32, CostAnalysisTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.ConvertToTons, System.Data.DbType.Boolean, ConvertToTons)
        myDb.AddInParameter(myDbCommand, FieldNames.UnitOfMeasure, System.Data.DbType.String, Me.UnitOfMeasure)
        myDb.AddInParameter(myDbCommand, FieldNames.AllowManualQuantity, System.Data.DbType.Boolean, AllowManualQuantity)

        ' The row-version parameter is added through SqlClient, so the command must be a
        ' SqlCommand or the cast throws. On insert it is output only; on update it carries the
        ' current ConcurTimeStamp in and the new version back out.
        Dim ConcurTimeStampParameter As System.Data.SqlClient.SqlParameter
        ConcurTimeStampParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            ConcurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampParameter.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParameter.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output for both statements: SCOPE_IDENTITY() on insert, @WhereId echoed
        ' on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "Public Methods - ICoreProcessDataObject Implementation"

    ''' <summary>
    ''' Checks needing no database: an empty code or description, and a value of 0 in any of the six
    ''' foreign keys, each add one error keyed by the column name. Errors accumulate rather than
    ''' stopping, so a record with both texts empty returns at least two errors at once.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)


        If String.IsNullOrEmpty(Me.SundryCostTypeCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.SundryCostTypeCode, "Code must be specified."))
        End If


        If String.IsNullOrEmpty(Me.SundryCostTypeDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.SundryCostTypeDescription, "Description must be specified."))
        End If


        If Me.ChargeMethodId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ChargeMethodId, "Charge Method must be specified."))
        End If


        If Me.ProduceId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProduceId, "Produce must be specified."))
        End If


        If Me.GradeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.GradeId, "Grade must be specified."))
        End If


        If Me.OperationalCostGroupId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.OperationalCostGroupId, "Operational Cost Group must be specified."))
        End If


        If Me.ProrateChargeMethodId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProrateChargeMethodId, "Prorate Charge Method must be specified."))
        End If


        If Me.CostAnalysisTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CostAnalysisTypeId, "Cost Analysis Type must be specified."))
        End If

        ' Rule across two fields: PercentageOfFob or PercentageofSales cannot be combined with the
        ' FreeOnBoard cost analysis type, and the error is filed against ChargeMethodId. E.g.
        ' PercentageofSales with FreeOnBoard adds one error, while the same method with any other
        ' analysis type passes.
        If ChargeMethodId = BusinessObjects.ChargeMethod.ChargeMethodIndex.PercentageOfFob OrElse ChargeMethodId = BusinessObjects.ChargeMethod.ChargeMethodIndex.PercentageofSales Then
            If CostAnalysisTypeId = BusinessObjects.CostAnalysisType.CostAnalysisTypeIndex.FreeOnBoard Then
                errors.Add(New ValidateRecordResult(FieldNames.ChargeMethodId, "This Charge Method can not be used with the Free On Board Cost Analysis Type."))
            End If
        End If

        Return errors
    End Function


    ''' <summary>
    ''' Counts other rows with the same code; the Id &lt;&gt; test leaves out this record's own key,
    ''' and a new record with key 0 leaves out no saved row. IsTimeStampCurrent then adds the
    ''' concurrency message when the stored row version no longer matches. Overridable, so a derived
    ''' type can add more database checks to the same list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SundryCostTypeCode = Me.SundryCostTypeCode
            .Id("<>") = CInt(Me.ID)
            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.SundryCostTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End With

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub


    ''' <summary>
    ''' Builds a filter on OldId and the in-memory ConcurTimeStamp and lets the base overload
    ''' decide, so the test targets the row as last loaded even if ID has been edited since.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Delete the record
    ''' </summary>
    ''' <returns>True if record deleted successfully, false if failed.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' A zero value is refused up front, before the provider path or any query runs.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.FailedWithWarning, "Unable to delete " & ClassNameAsWords & " record where SundryCostTypeId has not been specified.")

        ' Provider clients delegate the whole delete, including this object's EnforceDelete flag,
        ' and broadcast only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Legacy, ISystemArguments.ClientTypeIndex.Uses_Auth_Provider
                Dim legacyResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, legacyResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    legacyResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    legacyResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return legacyResult
        End Select

        Try
            ' OpenRecord loads the target into this instance, replacing whatever it held, so
            ' afterwards the object carries the values of the record being deleted.
            Dim Result = OpenRecord(value)


            ' A record whose DeletedDate is earlier than the server's date, with EnforceDelete
            ' off, is treated as already gone and reports success without deleting again or
            ' broadcasting. The comparison uses the server date from mSysArgs rather than the
            ' local clock.
            If Result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return Result
            End If

            ' DeleteRecordOK is called with ignoreWarnings True, so only hard dependents block
            ' here; the caller's own ignoreWarnings goes on to DeleteChildren instead.
            Result = DeleteRecordOK(value, True)
            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return Result
            End If

            ' Children are removed before the row itself, so their foreign keys no longer point at
            ' it when the delete statement runs.
            Result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return Result
            End If

            ' The delete statement comes from the base CreateDeleteDbCommand for a key filter; its
            ' affected-row count is not checked, so a row already gone still ends in success.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)

                Using myDBCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDBCommand)
                End Using

            End With

            ' RecordIsDeleted is set before the audit entry is written and before any broadcast.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' Only a SqlException with this Number gets the foreign-key message. Every
            ' other exception is reported with its own message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Return New MethodResult("Error Deleting 'Sundry Cost Type' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Test whether the deletion of a record is ok.
    ''' </summary>
    ''' <returns>True if record deletion is ok, false if not.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as FailedWithWarning and collects text in two places: rows in six dependent
        ' tables add to ErrorMessage, while OperationalCostTemplateLine rows, which DeleteChildren
        ' removes itself, only add to WarningMessage. Each count passes Date.Now as its date
        ' argument.
        Dim theResult As New MethodResult(IMethodResult.MethodResultStatus.FailedWithWarning)

        ' Provider clients get FailedWithWarning on refusal, with the provider's error and warning
        ' text filled in.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Legacy, ISystemArguments.ClientTypeIndex.Uses_Auth_Provider
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, theResult.ErrorMessage, theResult.WarningMessage, ignoreWarnings) Then
                    theResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    theResult.Result = IMethodResult.MethodResultStatus.FailedWithWarning
                End If
                Return theResult
        End Select


        Dim classDescription As String = ClassNameAsWords
        Dim rowCount As Integer


        Dim ChildObject1 As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
        rowCount = ChildObject1.RecordCountBySundryCostTypeId(CInt(value), Date.Now())
        If rowCount > 0 Then
            theResult.ErrorMessage &= classDescription & " is currently assigned to " & rowCount & " " & ChildObject1.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim ChildObject2 As New DespatchSundryCost(mSysArgs, mDbTransaction)
        rowCount = ChildObject2.RecordCountBySundryCostTypeId(CInt(value), Date.Now())
        If rowCount > 0 Then
            theResult.ErrorMessage &= classDescription & " is currently assigned to " & rowCount & " " & ChildObject2.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim ChildObject3 As New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
        rowCount = ChildObject3.RecordCountBySundryCostTypeId(CInt(value), Date.Now())
        If rowCount > 0 Then
            theResult.WarningMessage &= classDescription & " is currently assigned to " & rowCount & " " & ChildObject3.ClassNameAsWords & " record(s)." & vbCrLf
        End If

        Dim ChildObject4 As New PackrunOperationalCost(mSysArgs, mDbTransaction)
        rowCount = ChildObject4.RecordCountBySundryCostTypeId(CInt(value), Date.Now())
        If rowCount > 0 Then
            theResult.ErrorMessage &= classDescription & " is currently assigned to " & rowCount & " " & ChildObject4.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim ChildObject6 As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
        rowCount = ChildObject6.RecordCountBySundryCostTypeId(CInt(value), Date.Now())
        If rowCount > 0 Then
            theResult.ErrorMessage &= classDescription & " is currently assigned to " & rowCount & " " & ChildObject6.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim ChildObject7 As New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
        rowCount = ChildObject7.RecordCountBySundryCostTypeId(CInt(value), Date.Now())
        If rowCount > 0 Then
            theResult.ErrorMessage &= classDescription & " is currently assigned to " & rowCount & " " & ChildObject7.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        Dim ChildObject8 As New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
        rowCount = ChildObject8.RecordCountBySundryCostTypeId(CInt(value), Date.Now())
        If rowCount > 0 Then
            theResult.ErrorMessage &= classDescription & " is currently assigned to " & rowCount & " " & ChildObject8.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        ' Decision order: any error returns the failure; then ignoreWarnings returns a fresh
        ' success, dropping any warning text; then a warning returns the failure with it;
        ' otherwise success. E.g. 2 DespatchSundryCost rows fail whatever ignoreWarnings is, while
        ' 3 template lines alone fail only when ignoreWarnings is False.
        If Len(theResult.ErrorMessage) > 0 Then
            Return theResult
        End If

        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        If Len(theResult.WarningMessage) > 0 Then Return theResult

        theResult.Result = IMethodResult.MethodResultStatus.Successful
        Return theResult
    End Function

    ''' <summary>
    ''' Delete the records identified by the list of Ids.
    ''' </summary>
    ''' <param name="ids">Array of record Ids to delete</param>
    ''' <param name="ignoreWarnings">True if warnings should be ignored when checking whether deletion is possible.</param>
    ''' <param name="allowEnforcedDelete">True if enforced delete requested when deleting.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Delegates to the base overload, handing it a fresh SundryCostType built from mSysArgs as
        ' the object that performs each delete.
        Return DeleteRecordsByIds(New SundryCostType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The new filter holds only the constructor's default DeletedDate parameter; events are off
    ''' and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete the child records of a given record
    ''' </summary>
    ''' <returns>True if child records deletion successfully, false if one delete failed.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Removes rows in four child tables in order, each on the same transaction and inheriting
        ' this object's EnforceDelete. The first non-successful result is returned and later
        ' tables are not touched; tables already processed are not restored here. Any exception
        ' becomes an error MethodResult rather than escaping.
        Try
            Dim childEntity1 As Torvovia.Interfaces.IMethodResult
            childEntity1 = New OperationalCostTemplateLine(mSysArgs, mDbTransaction) With {
                .EnforceDelete = Me.EnforceDelete
            }.DeleteRecordsBySundryCostTypeId(CInt(value), broadCastEvents, ignoreWarnings)
            If childEntity1.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return childEntity1
            End If

            Dim childEntity2 As Torvovia.Interfaces.IMethodResult
            childEntity2 = New SundryCostTypeGrade(mSysArgs, mDbTransaction) With {
                .EnforceDelete = Me.EnforceDelete
            }.DeleteRecordsBySundryCostTypeId(CInt(value), broadCastEvents, ignoreWarnings)
            If childEntity2.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return childEntity2
            End If

            Dim childEntity3 As Torvovia.Interfaces.IMethodResult
            childEntity3 = New SundryCostTypeHandlingUnit(mSysArgs, mDbTransaction) With {
                .EnforceDelete = Me.EnforceDelete
            }.DeleteRecordsBySundryCostTypeId(CInt(value), broadCastEvents, ignoreWarnings)
            If childEntity3.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return childEntity3
            End If

            Dim childEntity4 As Torvovia.Interfaces.IMethodResult
            childEntity4 = New SundryCostTypeProduce(mSysArgs, mDbTransaction) With {
                .EnforceDelete = Me.EnforceDelete
            }.DeleteRecordsBySundryCostTypeId(CInt(value), broadCastEvents, ignoreWarnings)
            If childEntity4.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return childEntity4
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Sundry Cost Type", ex)
        End Try
    End Function
#End Region

#Region "Public Deletion Methods"
    ''' <summary>
    ''' A new filter carries the constructor's default DeletedDate parameter; with EnforceDelete on,
    ''' ClearFilterParameters runs before the caller adds its foreign-key test, so an enforced
    ''' delete starts from a cleared parameter set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every SundryCostType row that points at the given charge method through the base
    ''' DeleteRecordsByFilterArguments; the five methods below follow the same pattern for their own
    ''' foreign key.
    ''' </summary>
    Public Function DeleteRecordsByChargeMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .ChargeMethodId = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function


    Public Function DeleteRecordsByProduceId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .ProduceId = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function


    Public Function DeleteRecordsByGradeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .GradeId = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function


    Public Function DeleteRecordsByOperationalCostGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .OperationalCostGroupId = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function


    Public Function DeleteRecordsByProrateChargeMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .ProrateChargeMethodId = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function


    Public Function DeleteRecordsByCostAnalysisTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .CostAnalysisTypeId = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

#End Region

#Region "Reactivation Methods"
    ''' <summary>
    ''' Works on a separate instance so this object's own row is untouched. The deleted date minus
    ''' one minute becomes the cutoff for children: a parent deleted at 10:30 gives 10:29, so
    ''' children whose DeletedDate is at or after 10:29 are candidates if their list methods treat
    ''' the date as a minimum, as this class's do. DeletedDate is cleared and saved first; any
    ''' failure throws InvalidOperationException before children are touched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub

        Dim data As New SundryCostType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = data.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

        Dim originalDeletedDateHolder As Date = data.DeletedDate.AddMinutes(-1)
        data.DeletedDate = Constants.EmptyDateValue
        result = data.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDateHolder)
    End Sub

    ''' <summary>
    ''' Lists rows in ten child tables for this key with the cutoff date and calls ReActivateRecord
    ''' on each. No result is checked here, so an exception from one child stops the rest, and
    ''' children already reactivated stay so.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim data1 As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
        Dim result1 As List(Of DespatchProductSummaryChargeLine) = data1.ListAsDespatchProductSummaryChargeLinesBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result1
            row.ReActivateRecord(row.ID)
        Next

        Dim data2 As New DespatchSundryCost(mSysArgs, mDbTransaction)
        Dim result2 As List(Of DespatchSundryCost) = data2.ListAsDespatchSundryCostsBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result2
            row.ReActivateRecord(row.ID)
        Next

        Dim data3 As New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
        Dim result3 As List(Of OperationalCostTemplateLine) = data3.ListAsOperationalCostTemplateLinesBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result3
            row.ReActivateRecord(row.ID)
        Next

        Dim data4 As New PackrunOperationalCost(mSysArgs, mDbTransaction)
        Dim result4 As List(Of PackrunOperationalCost) = data4.ListAsPackrunOperationalCostsBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result4
            row.ReActivateRecord(row.ID)
        Next

        Dim data5 As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
        Dim result5 As List(Of PaymentInvoiceCostLine) = data5.ListAsPaymentInvoiceCostLinesBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result5
            row.ReActivateRecord(row.ID)
        Next

        Dim data6 As New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
        Dim result6 As List(Of PaymentPoolSundryCostType) = data6.ListAsPaymentPoolSundryCostTypesBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result6
            row.ReActivateRecord(row.ID)
        Next

        Dim data7 As New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
        Dim result7 As List(Of PurchaseOrderSundryCost) = data7.ListAsPurchaseOrderSundryCostsBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result7
            row.ReActivateRecord(row.ID)
        Next

        Dim data8 As New SundryCostTypeGrade(mSysArgs, mDbTransaction)
        Dim result8 As List(Of SundryCostTypeGrade) = data8.ListAsSundryCostTypeGradesBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result8
            row.ReActivateRecord(row.ID)
        Next

        Dim data9 As New SundryCostTypeHandlingUnit(mSysArgs, mDbTransaction)
        Dim result9 As List(Of SundryCostTypeHandlingUnit) = data9.ListAsSundryCostTypeHandlingUnitsBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result9
            row.ReActivateRecord(row.ID)
        Next

        Dim data10 As New SundryCostTypeProduce(mSysArgs, mDbTransaction)
        Dim result10 As List(Of SundryCostTypeProduce) = data10.ListAsSundryCostTypeProducesBySundryCostTypeId(CInt(value), originalDeletedDate)
        For Each row In result10
            row.ReActivateRecord(row.ID)
        Next


    End Sub
#End Region

#Region "List Methods"
    ''' <summary>
    ''' Reads the full column set with OpenRecordSelect and the caller's filter, then builds one
    ''' SundryCostType per row on the same transaction via OpenRecordByDataRow; each item owns its
    ''' own row.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of SundryCostType)
        Dim list As New List(Of SundryCostType)
        Dim datTable As DataTable
        Dim item As SundryCostType
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            item = New SundryCostType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function SundryCostTypes() As IQueryable(Of SundryCostType)
        Return SundryCostTypes(New FilterArguments)
    End Function

    Private Function SundryCostTypes(filterArgs As IFilterArguments) As IQueryable(Of SundryCostType)
        Dim list As New List(Of SundryCostType)
        Dim datTable As DataTable
        Dim item As SundryCostType
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            item = New SundryCostType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        ' The list is turned into an array before AsQueryable, so LINQ over the result runs in
        ' memory on rows already read, not against the database.
        Return list.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Provider clients get the provider's table; otherwise only an empty OptionalStringArgument is
    ''' accepted and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sql, orderBySql, groupBySql, whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Legacy, ISystemArguments.ClientTypeIndex.Uses_Auth_Provider
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built explicitly from the filter and passed with LIST_SQL's ORDER BY,
        ' so the result has the three aliased columns sorted by description.
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The query inner-joins ChargeMethod, so a row whose ChargeMethodId has no ChargeMethod is
    ''' left out, and the ChargeMethod filter properties can be used here.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sql, orderBySql, groupBySql, whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = " ORDER BY [dbo].[SundryCostType].SundryCostTypeCode ASC, [dbo].[SundryCostType].SundryCostTypeDescription ASC"
                sql = "SELECT  [dbo].[SundryCostType].SundryCostTypeId As [ID], [dbo].[SundryCostType].SundryCostTypeCode AS [Code], [dbo].[SundryCostType].SundryCostTypeDescription AS [Description] FROM [dbo].[SundryCostType] INNER JOIN ChargeMethod ON SundryCostType.ChargeMethodId = ChargeMethod.ChargeMethodId"
                ' When the filter's Id reads 0, an Id > 0 test is added, keeping only rows with a
                ' positive key.
                If DirectCast(filterArgs, FilterArguments).Id = 0 Then
                    DirectCast(filterArgs, FilterArguments).Id(">") = 0
                End If
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        ' Unless IncludeFOBCosts is set, rows whose charge method is in
        ' ChargeMethod.SaleRelatedChargeMethods, or whose CostAnalysisTypeId is 1, are excluded.
        ' If the list held 3 and 4, the appended text is 'SundryCostType.ChargeMethodId NOT IN
        ' (3,4) AND SundryCostType.CostAnalysisTypeId <> 1', joined by 'WHERE ' or ' AND '
        ' depending on whether a clause already exists. The values are placed in the text, not
        ' passed as parameters.
        If Not DirectCast(filterArgs, FilterArguments).IncludeFOBCosts Then
            If whereSql.Length = 0 Then
                whereSql = "WHERE "
            Else
                whereSql &= " AND "
            End If
            whereSql &= String.Format(" SundryCostType.ChargeMethodId NOT IN ({0}) AND SundryCostType.CostAnalysisTypeId <> {1}", String.Join(Of Integer)(",", DorleZa.BusinessObjects.ChargeMethod.SaleRelatedChargeMethods), 1)
        End If

        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Uniqueness inside an in-memory table is judged on the code column alone, translated through
    ''' GetMappedFieldNames to the name that table uses.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueFieldNames() As String = {FieldNames.SundryCostTypeCode}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A missing filter becomes the default one, and as in the combo list an Id of 0 becomes Id
    ''' &gt; 0. The grid query inner-joins six lookup tables, so a row whose foreign key matches
    ''' nothing in any of them is left out.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        If DirectCast(filterArgs, FilterArguments).Id = 0 Then
            DirectCast(filterArgs, FilterArguments).Id(">") = 0
        End If

        Dim sql, groupBySql, whereSql As String
        Dim datTable As Object

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                ' The UnitOfMeasure column is added to the select only when the registry's
                ' AccountingSystemId equals 15; otherwise the grid has no such column.
                sql = "SELECT [dbo].[SundryCostType].SundryCostTypeId AS [ID], [dbo].[SundryCostType].SundryCostTypeCode AS [Code], [dbo].[SundryCostType].SundryCostTypeDescription AS [Description], [dbo].[SundryCostType].DeletedDate AS [Deleted Date], [dbo].[SundryCostType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[SundryCostType].AccountingDescription AS [Accounting Description], [dbo].[SundryCostType].AccountingCode AS [Accounting Code], [dbo].[SundryCostType].AccountingTaxType AS [Accounting Tax Type], [dbo].[SundryCostType].AlternateAccountingCode AS [Alternate Accounting Code], [dbo].[SundryCostType].AlternateAccountingTaxType AS [Alternate Accounting Tax Type], [dbo].[ChargeMethod].ChargeMethodDescription AS [Charge Method], [dbo].[SundryCostType].DefaultRate AS [Default Rate], [dbo].[SundryCostType].GSTApplicable AS [GSTApplicable], [dbo].[OperationalCostGroup].OperationalCostGroupCode AS [Operational Cost Group], dbo.ProrateChargeMethod.ProrateChargeMethodId, dbo.ProrateChargeMethod.ProrateChargeMethodDescription AS [Prorate Charge Method], dbo.CostAnalysisType.CostAnalysisTypeId, dbo.CostAnalysisType.CostAnalysisTypeDescription AS [Cost Analysis Type], dbo.SundryCostType.AllowManualQuantity AS [Allow Manual Quantity]" &
                    If(Registry.AppReg(mSysArgs, mDbTransaction).AccountingSystemId = 15, ", [dbo].[SundryCostType].UnitOfMeasure AS [Unit Of Measure]", "") &
                    " FROM [dbo].[SundryCostType]  INNER JOIN dbo.[ChargeMethod] ON [dbo].[SundryCostType].[ChargeMethodId] = dbo.[ChargeMethod].[ChargeMethodID] INNER JOIN dbo.[Produce] ON [dbo].[SundryCostType].[ProduceId] = dbo.[Produce].[ProduceId] INNER JOIN dbo.[Grade] ON [dbo].[SundryCostType].[GradeId] = dbo.[Grade].[GradeId] INNER JOIN dbo.[OperationalCostGroup] ON [dbo].[SundryCostType].[OperationalCostGroupId] = dbo.[OperationalCostGroup].[OperationalCostGroupId] INNER JOIN  dbo.ProrateChargeMethod ON [dbo].[SundryCostType].[ProrateChargeMethodId] = dbo.ProrateChargeMethod.[ProrateChargeMethodId] INNER JOIN dbo.CostAnalysisType ON [dbo].[SundryCostType].[CostAnalysisTypeId] = dbo.CostAnalysisType.[CostAnalysisTypeId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        datTable = FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)

        Dim gradeView As vw_SundryGrade
        Dim gradeKeyMap As Tuple(Of String, String, Type)
        Dim produceView As vw_SundryProduce
        Dim produceKeyMap As Tuple(Of String, String, Type)

        ' With the registry flag EnableCostCharsV2 off, code columns from the grade, produce and
        ' handling-unit views are added through Util.AddCsvColumnsToDatatable, keyed on the ID
        ' column and looked up through each view's ListAsDataTable. The calls sit inside loops
        ' over the table's rows, so an empty result gets none of these columns; with the flag on,
        ' the table is returned as fetched.
        If Not Registry.AppReg(mSysArgs).EnableCostCharsV2 Then
            For Each row As DataRow In CType(datTable, DataTable).Rows
                gradeView = New vw_SundryGrade(mSysArgs, mDbTransaction)
                gradeKeyMap = gradeView.GetKeyFieldnameMap("ID")
                Util.AddCsvColumnsToDatatable(CType(datTable, DataTable), gradeKeyMap, gradeView.GetFieldnameLookupDictionary(New String() {"GradeCode"}), New Util.RelationValuesLookup(AddressOf gradeView.ListAsDataTable))
            Next

            For Each row As DataRow In CType(datTable, DataTable).Rows
                produceView = New vw_SundryProduce(mSysArgs, mDbTransaction)
                produceKeyMap = produceView.GetKeyFieldnameMap("ID")
                Util.AddCsvColumnsToDatatable(CType(datTable, DataTable), produceKeyMap, produceView.GetFieldnameLookupDictionary(New String() {"ProduceCode"}), New Util.RelationValuesLookup(AddressOf produceView.ListAsDataTable))
            Next

            For Each row As DataRow In CType(datTable, DataTable).Rows
                Dim handlingUnitView As New vw_SundryHandlingUnit(mSysArgs, mDbTransaction)
                Dim handlingUnitKeyMap As Tuple(Of String, String, Type) = handlingUnitView.GetKeyFieldnameMap("ID")
                Util.AddCsvColumnsToDatatable(CType(datTable, DataTable), handlingUnitKeyMap, handlingUnitView.GetFieldnameLookupDictionary(New String() {"HandlingUnitCode"}), New Util.RelationValuesLookup(AddressOf handlingUnitView.ListAsDataTable))
            Next
        End If

        Return datTable
    End Function

    ''' <summary>
    ''' Only the provider path serves data sets; otherwise every fetchName throws
    ''' NotImplementedException naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Legacy, ISystemArguments.ClientTypeIndex.Uses_Auth_Provider
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Same split as FetchDataSet, but outside the provider path an unknown method name fills
    ''' errmsg and returns False instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Legacy, ISystemArguments.ClientTypeIndex.Uses_Auth_Provider
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload follows the same rule: the provider handles it, otherwise errMsg is
    ''' filled and False returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Legacy, ISystemArguments.ClientTypeIndex.Uses_Auth_Provider
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter to the private overload, unlike SundryCostTypes(), which passes
    ''' a new default FilterArguments.
    ''' </summary>
    Public Function ListAsSundryCostTypes() As List(Of SundryCostType)
        Return ListAsSundryCostTypes(Nothing)
    End Function

    Private Function ListAsSundryCostTypes(filterArgs As IFilterArguments) As List(Of SundryCostType)
        Dim list As New List(Of SundryCostType)
        Dim datTable As DataTable
        Dim item As SundryCostType
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            item = New SundryCostType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Rows come from the base FetchListWithProperties limited to propertyList, and each row
    ''' becomes a SundryCostType through OpenRecordByDataRow on the same transaction.
    ''' </summary>
    Public Function ListAsSundryCostTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of SundryCostType)
        Dim list As New List(Of SundryCostType)
        Dim datTable As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim item As SundryCostType
        For Each row As DataRow In datTable.Rows
            item = New SundryCostType(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Every ...ByDeletedDate method sets DeletedDate &gt;= value; e.g. a value of today keeps rows
    ''' whose DeletedDate is today or later. The four variants differ only in result shape:
    ''' IQueryable, grid DataTable, object list or combo DataTable.
    ''' </summary>
    Public Function SundryCostTypesByDeletedDate(value As Date) As IQueryable(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return SundryCostTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSundryCostTypesByDeletedDate(value As Date) As List(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsSundryCostTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The foreign-key families below add an equality test on one key to the same minimum
    ''' DeletedDate and hand off to the matching list method; this group filters on ChargeMethodId.
    ''' </summary>
    Public Function SundryCostTypesByChargeMethodId(value As Integer, minDeletedDate As Date) As IQueryable(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ChargeMethodId = value
        Return SundryCostTypes(filterArgs)
    End Function

    ''' <summary>
    ''' The grid variants go through ListAsDataTable, so provider clients get the provider's table
    ''' for the same filter.
    ''' </summary>
    Public Function ListAsDataTableByChargeMethodId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ChargeMethodId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSundryCostTypesByChargeMethodId(value As Integer, minDeletedDate As Date) As List(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ChargeMethodId = value
        Return ListAsSundryCostTypes(filterArgs)
    End Function

    ''' <summary>
    ''' The combo variants go through FetchListForComboControl, so the Id &gt; 0 test and, unless
    ''' IncludeFOBCosts is set, the sale-related exclusion also apply.
    ''' </summary>
    Public Function FetchListForComboControlByChargeMethodId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ChargeMethodId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function SundryCostTypesByProduceId(value As Integer, minDeletedDate As Date) As IQueryable(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProduceId = value
        Return SundryCostTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByProduceId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProduceId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSundryCostTypesByProduceId(value As Integer, minDeletedDate As Date) As List(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProduceId = value
        Return ListAsSundryCostTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByProduceId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProduceId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function SundryCostTypesByGradeId(value As Integer, minDeletedDate As Date) As IQueryable(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.GradeId = value
        Return SundryCostTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByGradeId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.GradeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSundryCostTypesByGradeId(value As Integer, minDeletedDate As Date) As List(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.GradeId = value
        Return ListAsSundryCostTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByGradeId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.GradeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function SundryCostTypesByOperationalCostGroupId(value As Integer, minDeletedDate As Date) As IQueryable(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.OperationalCostGroupId = value
        Return SundryCostTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByOperationalCostGroupId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.OperationalCostGroupId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSundryCostTypesByOperationalCostGroupId(value As Integer, minDeletedDate As Date) As List(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.OperationalCostGroupId = value
        Return ListAsSundryCostTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByOperationalCostGroupId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.OperationalCostGroupId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function SundryCostTypesByProrateChargeMethodId(value As Integer, minDeletedDate As Date) As IQueryable(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProrateChargeMethodId = value
        Return SundryCostTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByProrateChargeMethodId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProrateChargeMethodId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSundryCostTypesByProrateChargeMethodId(value As Integer, minDeletedDate As Date) As List(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProrateChargeMethodId = value
        Return ListAsSundryCostTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByProrateChargeMethodId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProrateChargeMethodId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function SundryCostTypesByCostAnalysisTypeId(value As Integer, minDeletedDate As Date) As IQueryable(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.CostAnalysisTypeId = value
        Return SundryCostTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByCostAnalysisTypeId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.CostAnalysisTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSundryCostTypesByCostAnalysisTypeId(value As Integer, minDeletedDate As Date) As List(Of SundryCostType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.CostAnalysisTypeId = value
        Return ListAsSundryCostTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByCostAnalysisTypeId(value As Integer, minDeletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.CostAnalysisTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same minimum DeletedDate rule; the per-key
    ''' counts below add one foreign-key equality to it.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByChargeMethodId(value As Integer, minDeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ChargeMethodId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProduceId(value As Integer, minDeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProduceId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByGradeId(value As Integer, minDeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.GradeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByOperationalCostGroupId(value As Integer, minDeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.OperationalCostGroupId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProrateChargeMethodId(value As Integer, minDeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.ProrateChargeMethodId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByCostAnalysisTypeId(value As Integer, minDeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = minDeletedDate
        filterArgs.CostAnalysisTypeId = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "Public Methods - ImasterDA Implementation"

#End Region

#Region "Public Shared Constants - Stored Procedure Names - DEPRECATED"
#End Region

#Region "Constructor - ICoreProcessDataObject Implementation"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base setup, the display name used in messages is set, and UsesDeletedDate marks
    ''' the type as using the DeletedDate column, which the DeletedDate setter and RecordData keep
    ''' in step with RecordIsDeleted.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts the row to a dictionary. The setter creates a row if none exists, copies
    ''' the dictionary in, then re-derives state: OldId from the loaded key, new when the key is 0,
    ''' deleted when DeletedDate is not the empty value. E.g. key 12 with the empty DeletedDate
    ''' gives a live, existing record whose next save updates row 12.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.SundryCostTypeId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Schema for mDataRow. The key defaults to 0, which OpenRecord, DeleteRecord and RecordData
    ''' read as unsaved; CreatedDateTime alone has no default, so it stays DBNull until AddNew or a
    ''' load fills it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        Dim column As DataColumn
        With mDataTable
            column = New DataColumn(FieldNames.SundryCostTypeId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.SundryCostTypeCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.SundryCostTypeDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn(FieldNames.AccountingDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.AccountingCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.AccountingTaxType, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            ' Foreign keys default to -1, the value the lookup properties answer with a blank
            ' object instead of a database read.
            column = New DataColumn(FieldNames.ChargeMethodId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ProduceId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.GradeId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DefaultRate, GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.GstApplicable, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            column = New DataColumn(FieldNames.OperationalCostGroupId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.AlternateAccountingCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.AlternateAccountingTaxType, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ProrateChargeMethodId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.CostAnalysisTypeId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConvertToTons, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            column = New DataColumn(FieldNames.UnitOfMeasure, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.AllowManualQuantity, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
        End With
    End Sub
#End Region

#Region "Related Records"
    ''' <summary>
    ''' True when any PurchaseOrderSundryCost or PackrunOperationalCost row refers to the type, each
    ''' counted with Now as the date argument; OrElse skips the packrun count once a purchase-order
    ''' row is found. SaveRecord uses it to refuse charge-method changes.
    ''' </summary>
    Public Function UsingOperationalCostType(typeId As Integer) As Boolean
        Return New PurchaseOrderSundryCost(mSysArgs, MyBase.DbTransaction).RecordCountBySundryCostTypeId(Convert.ToInt32(typeId), Now) > 0 OrElse New PackrunOperationalCost(mSysArgs, MyBase.DbTransaction).RecordCountBySundryCostTypeId(Convert.ToInt32(typeId), Now) > 0
    End Function

    ''' <summary>
    ''' Like the other child lists, this is queried again on every read, with CreatedDateTime as the
    ''' date argument.
    ''' </summary>
    Public ReadOnly Property SundryCostTypeGrades() As List(Of SundryCostTypeGrade)
        Get
            Dim data As New SundryCostTypeGrade(mSysArgs, mDbTransaction)
            Return data.ListAsSundryCostTypeGradesBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SundryCostTypeProduces() As List(Of SundryCostTypeProduce)
        Get
            Dim data As New SundryCostTypeProduce(mSysArgs, mDbTransaction)
            Return data.ListAsSundryCostTypeProducesBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SundryCostTypeHandlingUnits() As List(Of SundryCostTypeHandlingUnit)
        Get
            Dim data As New SundryCostTypeHandlingUnit(mSysArgs, mDbTransaction)
            Return data.ListAsSundryCostTypeHandlingUnitsBySundryCostTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property
#End Region

#Region "FilterArguments class - ICoreProcessDataObject Implementation"

    ''' <summary>
    ''' Each property pairs a table and column with the base SetFilter and GetFilterValue; the
    ''' optional arithOperator chooses the comparison, '=' by default, so setting Id("&lt;&gt;") = 5
    ''' records an inequality test. Each getter passes a fallback value as its third argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' A plain flag, not a filter parameter; in this class only FetchListForComboControl reads
        ''' it.
        ''' </summary>
        Public Property IncludeFOBCosts As Boolean

        'ChargeMethodFilter
        Public Property IsCreditChargeMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' These five filters name [dbo].[ChargeMethod] columns, so they only make sense in
                ' queries that join ChargeMethod, as FetchListForComboControl and FetchList do;
                ' LIST_SQL and OpenRecordSelect do not join it.
                Return GetFilterValue(Of Boolean)("[dbo].[ChargeMethod]", "IsCreditChargeMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter("[dbo].[ChargeMethod]", "IsCreditChargeMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsDespatchChargeMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)("[dbo].[ChargeMethod]", "IsDespatchMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter("[dbo].[ChargeMethod]", "IsDespatchMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsPackrunChargeMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)("[dbo].[ChargeMethod]", "IsPackrunMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter("[dbo].[ChargeMethod]", "IsPackrunMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsPurchaseOrderChargeMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)("[dbo].[ChargeMethod]", "IsPurchaseOrderMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter("[dbo].[ChargeMethod]", "IsPurchaseOrderMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsPaymentAccountChargeMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)("[dbo].[ChargeMethod]", "IsPaymentAccountChargeMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter("[dbo].[ChargeMethod]", "IsPaymentAccountChargeMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Ids and ChargeMethodIds take a list of integers for the same columns as Id and
        ''' ChargeMethodId; how a list becomes SQL is left to SetFilter.
        ''' </summary>
        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, FieldNames.SundryCostTypeId, New List(Of Integer))
            End Get
            Set(ByVal values As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, values, arithOperator)
            End Set
        End Property


        Public Property ChargeMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, FieldNames.ChargeMethodId, New List(Of Integer))
            End Get
            Set(ByVal values As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ChargeMethodId, DbType.Int32, values, arithOperator)
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SundryCostTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SundryCostTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SundryCostTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SundryCostTypeDescription, "")
            End Get
            Set(ByVal value As String)
                 SetFilter(TABLE_NAME, FieldNames.SundryCostTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The fallback #12:00:00 AM# is the default Date; every list and count method above sets
        ''' this with '&gt;=' to give a minimum DeletedDate.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, #12:00:00 AM#)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property



        ''' <summary>
        ''' Puts both bounds on DeletedDate through the base SetDateRange, for callers that need a
        ''' closed range rather than a minimum.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property


        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this together with Id = OldId to test whether the stored row
        ''' still has the version held in memory.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal values As Byte())
                 SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, values, arithOperator)
            End Set
        End Property


        Public Property AccountingDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AccountingTaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingTaxType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingTaxType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ChargeMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ChargeMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ChargeMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DefaultRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.DefaultRate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.DefaultRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property OperationalCostGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OperationalCostGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AlternateAccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AlternateAccountingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AlternateAccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AlternateAccountingTaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AlternateAccountingTaxType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AlternateAccountingTaxType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProrateChargeMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProrateChargeMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProrateChargeMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CostAnalysisTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CostAnalysisTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CostAnalysisTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ConvertToTons(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ConvertToTons, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ConvertToTons, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property UnitOfMeasure(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.UnitOfMeasure, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.UnitOfMeasure, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AllowManualQuantity(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.AllowManualQuantity, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.AllowManualQuantity, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the base default DeletedDate parameter for this table; code
        ''' that calls ClearFilterParameters afterwards starts from a cleared parameter set instead.
        ''' </summary>
        Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
#End Region
#Region "FieldNames structure - ICoreProcessDataObject Implementation"

    ''' <summary>
    ''' Central column names. Id is an alias of SundryCostTypeId, and GstApplicable's value is
    ''' 'GSTApplicable', the spelling used in the SQL.
    ''' </summary>
    Public Class FieldNames
        Public Const Id = "SundryCostTypeId"
        Public Const SundryCostTypeId = "SundryCostTypeId"
        Public Const SundryCostTypeCode = "SundryCostTypeCode"
        Public Const SundryCostTypeDescription = "SundryCostTypeDescription"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        Public Const AccountingDescription = "AccountingDescription"
        Public Const AccountingCode = "AccountingCode"
        Public Const AccountingTaxType = "AccountingTaxType"
        Public Const ChargeMethodId = "ChargeMethodId"
        Public Const ProduceId = "ProduceId"
        Public Const GradeId = "GradeId"
        Public Const DefaultRate = "DefaultRate"
        Public Const GstApplicable = "GSTApplicable"
        Public Const OperationalCostGroupId = "OperationalCostGroupId"
        Public Const AlternateAccountingCode = "AlternateAccountingCode"
        Public Const AlternateAccountingTaxType = "AlternateAccountingTaxType"
        Public Const ProrateChargeMethodId = "ProrateChargeMethodId"
        Public Const CostAnalysisTypeId = "CostAnalysisTypeId"
        Public Const ConvertToTons = "ConvertToTons"
        Public Const UnitOfMeasure = "UnitOfMeasure"
        Public Const AllowManualQuantity = "AllowManualQuantity"
        ''' <summary>
        ''' Full-row select with no WHERE; list methods append the filter's clause. Its columns are
        ''' in the same order as ToArray.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  SundryCostTypeId, SundryCostTypeCode, SundryCostTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, AccountingDescription, AccountingCode, AccountingTaxType, ChargeMethodId, ProduceId, GradeId, DefaultRate, GSTApplicable, OperationalCostGroupId, AlternateAccountingCode, AlternateAccountingTaxType, ProrateChargeMethodId, CostAnalysisTypeId, ConvertToTons, UnitOfMeasure, AllowManualQuantity FROM [dbo].[SundryCostType]"

        ''' <summary>
        ''' Lists each column once, leaving out the Id alias; GetFieldNames and InitDataRow both use
        ''' it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {SundryCostTypeId, SundryCostTypeCode, SundryCostTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, AccountingDescription, AccountingCode, AccountingTaxType, ChargeMethodId, ProduceId, GradeId, DefaultRate, GstApplicable, OperationalCostGroupId, AlternateAccountingCode, AlternateAccountingTaxType, ProrateChargeMethodId, CostAnalysisTypeId, ConvertToTons, FieldNames.UnitOfMeasure, AllowManualQuantity}
        End Function
    End Class

#End Region


End Class
