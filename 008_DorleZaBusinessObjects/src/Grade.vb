' Represents one row of the [dbo].[Grade] table as an editable business object: the record lives
' in a single DataRow (mDataRow) and the typed properties read and write its columns directly. The
' nested FilterArguments class builds the column filters that open, count, list, delete and check
' records, and FieldNames keeps the matching column names. Saves, deletes, list fetches and
' generic operations first check mSysArgs.ClientType: DirectToDatabase and WindowsServiceBacklog
' hand the work to DalvaVanProvider, and every other client type builds SQL here, using the
' ConcurTimeStamp column for optimistic concurrency. A record must be started with AddNew,
' OpenRecord or RecordData before its properties are used, because every accessor indexes
' mDataRow. Deleting and reactivating a grade cascades through the same eight child types that the
' navigation properties list.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Z.BulkOperations

Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.Models.ThroughputCharges
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' The class inherits BaseBusinessClass for its shared persistence plumbing and implements
''' IFileImportObjectValidator and ICharacteristicType, so a Grade can be used by file import
''' validation and wherever a characteristic type is expected.
''' </summary>
<DataContract()>
Public Class Grade
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator
    Implements ICharacteristicType


    ''' <summary>
    ''' Column that holds the description. DisplayMember, DescriptionField, the insert parameter
    ''' name and the data table column all use this constant, so renaming it renames all of them
    ''' together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "GradeDescription"
    ''' <summary>
    ''' Text returned by DisplayClassName and copied into ClassNameAsWords by NewCommon. The delete
    ''' error messages build on ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText As String = "Grade"
    ''' <summary>
    ''' Schema-qualified table name. The filter properties use it to tag every condition with its
    ''' table, and TableName returns it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Grade]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Text attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored stamp differs from the one this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Returns GradeId, ALRATRACode and the description aliased to [Grade Description].
    ''' LIST_SQL_ORDER_BY names the column, not the alias.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT GradeId, ALRATRACode, GradeDescription As [Grade Description] FROM [dbo].[Grade]"
    ''' <summary>
    ''' Appended after the WHERE clause that ListAsDataTable builds, so the plain list is always
    ''' ordered by description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GradeDescription"

    ''' <summary>
    ''' The base class calls this when it needs a filter object for this type. It returns the
    ''' Grade-specific FilterArguments, whose constructor already adds the default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Typed wrapper over BaseFilterArguments. Each property reads back, or adds, a condition for
    ''' one Grade column. The optional argument is the comparison operator, so .Id("&lt;&gt;") = 5
    ''' adds a "GradeId &lt;&gt; 5" condition, and a getter returns its default (0, "", False,
    ''' Date.MinValue or Nothing) when no condition has been set.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        ''' <summary>
        ''' The property is Id, but it filters on the GradeId column. RecordExists, OpenRecord,
        ''' IsTimeStampCurrent and the delete paths all locate a single record through this filter.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Adds a from/to pair for DeletedDate through the base SetDateRange. It is the ranged
        ''' alternative to setting one DeletedDate comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Sets a binary comparison against the row version. IsTimeStampCurrent pairs it with Id so
        ''' that the check matches only when both the id and the stamp agree.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property Marketable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Marketable", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Marketable", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property IsRegrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsRegrade", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsRegrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property IsWaste(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsWaste", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsWaste", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Tag(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Tag", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Tag", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property IncludeInSizeProfile(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IncludeInSizeProfile", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IncludeInSizeProfile", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property ExcludeFromThroughputRateAdjustements(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ExcludeFromThroughputRateAdjustements", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ExcludeFromThroughputRateAdjustements", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The property name is mixed case, but the column is ALRATRACode. Both the getter and the
        ''' setter use the column spelling.
        ''' </summary>
        Public Property AlratraCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ALRATRACode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ALRATRACode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SortOrder", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SendAsKgsToAlratra(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "SendAsKgsToALRATRA", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "SendAsKgsToALRATRA", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property ReportingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReportingCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ReportingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the base default condition on DeletedDate. Callers that
        ''' need other conditions call ClearFilterParameters first, as OpenRecord and RecordExists
        ''' do.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants. Id and GradeId both resolve to "GradeId", so code can use either name
    ''' when it refers to the key.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "GradeId"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Marketable As String = "Marketable"
        Public Const IsRegrade As String = "IsRegrade"
        Public Const IsWaste As String = "IsWaste"
        Public Const Tag As String = "Tag"
        Public Const IncludeInSizeProfile As String = "IncludeInSizeProfile"
        Public Const ExcludeFromThroughputRateAdjustements As String = "ExcludeFromThroughputRateAdjustements"
        Public Const AlratraCode As String = "ALRATRACode"
        Public Const SortOrder As String = "SortOrder"
        Public Const SendAsKgsToAlratra As String = "SendAsKgsToALRATRA"
        Public Const ReportingCode As String = "ReportingCode"
        ''' <summary>
        ''' Selects the same sixteen columns, in the same order, as GetOpenRecordSelect, Grades and
        ''' ListAsGrades. Keep all of these copies in step when a column is added.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  GradeId, GradeCode, GradeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, Marketable, IsRegrade, IsWaste, Tag, IncludeInSizeProfile, ExcludeFromThroughputRateAdjustements, ALRATRACode, SortOrder, SendAsKgsToALRATRA, ReportingCode FROM [dbo].[Grade]"

        ''' <summary>
        ''' Returns the sixteen column names in table order. GetFieldNames returns this list, and
        ''' InitDataRow passes it to the base overload to choose which columns to fill.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"GradeId",
                                 GradeCode,
                                 "GradeDescription",
                                 DeletedDate,
                                 CreatedDateTime,
                                 ConcurTimeStamp,
                                 Marketable,
                                 IsRegrade,
                                 IsWaste,
                                 Tag,
                                 IncludeInSizeProfile,
                                 ExcludeFromThroughputRateAdjustements,
                                 AlratraCode,
                                 SortOrder,
                                 SendAsKgsToAlratra,
                                 ReportingCode}
        End Function

    End Class

    ''' <summary>
    ''' Turns a reflected member into its column name so that filter expressions written against
    ''' properties can be converted to SQL. Any member not listed below throws
    ''' NotSupportedException, including DescriptionField, so a new property needs a case here
    ''' before it can be used in a filter expression.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            ' The match is case sensitive: "ID" is matched here, and a member spelled "Id" would
            ' fall through to the NotSupportedException.
            Case "ID"
                Return "GradeId"
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "Marketable"
                Return FieldNames.Marketable
            Case "IsRegrade"
                Return FieldNames.IsRegrade
            Case "IsWaste"
                Return FieldNames.IsWaste
            Case "Tag"
                Return FieldNames.Tag
            Case "IncludeInSizeProfile"
                Return FieldNames.IncludeInSizeProfile
            Case "ExcludeFromThroughputRateAdjustements"
                Return FieldNames.ExcludeFromThroughputRateAdjustements
            ' The property is AlratraCode, but the column is ALRATRACode.
            Case "AlratraCode"
                Return FieldNames.AlratraCode
            Case "SortOrder"
                Return FieldNames.SortOrder
            Case "SendAsKgsToAlratra"
                Return FieldNames.SendAsKgsToAlratra
            Case "ReportingCode"
                Return FieldNames.ReportingCode
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' When set to False, ValidateRecord skips its Tag-required check. The Required attribute on
    ''' Tag itself is not affected.
    ''' </summary>
    Public Property ValidateTag As Boolean = True

    Public ReadOnly Property DisplayClassName() As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    ''' <summary>
    ''' Returns False so that generic UI does not edit grades through the base-class screens.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text from GradeCode alone. ToString returns the same value, so a grade shows as
    ''' its code wherever it is converted to a string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sUnique As New StringBuilder

            If sUnique.Length > 0 Then sUnique.Append(", ")
            sUnique.Append(Me.GradeCode)

            Return sUnique.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Data-binding key column. Lists bound with this object use GradeId as the value and
    ''' DISPLAY_FIELDNAME as the shown text.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "GradeId"
        End Get
    End Property


    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' The getter turns DBNull into 0, so callers can test ID = 0 for "no key". It returns the
    ''' stored Integer boxed as an Object, which is why callers wrap it in CInt or CType.
    ''' </summary>
    Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow("GradeId")) Then Return 0
            Return mDataRow("GradeId")
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull store DBNull. A later read then returns 0 rather than
            ' throwing.
            If (Value Is Nothing) OrElse (IsDBNull(Value)) Then
                mDataRow("GradeId") = System.DBNull.Value
            Else
                mDataRow("GradeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The validation attributes allow up to 10 characters and require a value. ValidateRecord
    ''' repeats the required check in code.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "GradeCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property GradeCode() As String
        Get
            Return CType(mDataRow("GradeCode"), String)
        End Get
        Set(ByVal Value As String)
            ' The VB Trim returns an empty string for Nothing, so assigning Nothing stores "".
            ' ValidateRecord then reports that the code is missing.
            mDataRow("GradeCode") = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' DeletedDate marks the record as soft-deleted. The EmptyDateValue constant stands for "not
    ''' deleted", and the column defaults to it.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Nothing for a Date is the default Date value, so assigning Nothing is treated as
            ' "not deleted". For example, DeletedDate = Nothing stores EmptyDateValue and sets
            ' RecordIsDeleted to False, while any other date sets RecordIsDeleted to True.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)

            mDataRow("DeletedDate") = Value
        End Set
    End Property


    ''' <summary>
    ''' Read-only because the value is set only by AddNew or loaded from the database. The insert
    ''' statement does not include this column.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns Date.MinValue (Nothing) while the row has no created time, because the data
            ' table column has no default.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property


    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency. SaveRecord copies the new value back
    ''' after every write, and the update compares it in its WHERE clause.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    <DisplayName("Marketable")>
    <RadPropertyKey(TABLE_NAME, "Marketable")>
    <UIHint("CheckBox")>
    Public Property Marketable() As Boolean
        Get
            Return CBool(mDataRow("Marketable"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Marketable") = Value
        End Set
    End Property


    <DisplayName("Is Regrade")>
    <RadPropertyKey(TABLE_NAME, "IsRegrade")>
    <UIHint("CheckBox")>
    Public Property IsRegrade() As Boolean
        Get
            Return CBool(mDataRow("IsRegrade"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IsRegrade") = Value
        End Set
    End Property


    <DisplayName("Is Waste")>
    <RadPropertyKey(TABLE_NAME, "IsWaste")>
    <UIHint("CheckBox")>
    Public Property IsWaste() As Boolean
        Get
            Return CBool(mDataRow("IsWaste"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IsWaste") = Value
        End Set
    End Property


    <DisplayName("Tag")>
    <RadPropertyKey(TABLE_NAME, "Tag")>
    <StringLength(5)>
    <Required(ErrorMessage:="Tag is required")>
    Public Property Tag() As String
        Get
            Return CType(mDataRow("Tag"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("Tag") = Trim(Value)
        End Set
    End Property


    <DisplayName("Include In Size Profile")>
    <RadPropertyKey(TABLE_NAME, "IncludeInSizeProfile")>
    <UIHint("CheckBox")>
    Public Property IncludeInSizeProfile() As Boolean
        Get
            Return CBool(mDataRow("IncludeInSizeProfile"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IncludeInSizeProfile") = Value
        End Set
    End Property


    <DisplayName("Exclude From Throughput Rate Adjustements")>
    <RadPropertyKey(TABLE_NAME, "ExcludeFromThroughputRateAdjustements")>
    <UIHint("CheckBox")>
    Public Property ExcludeFromThroughputRateAdjustements() As Boolean
        Get
            Return CBool(mDataRow("ExcludeFromThroughputRateAdjustements"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ExcludeFromThroughputRateAdjustements") = Value
        End Set
    End Property


    ''' <summary>
    ''' Allows up to 50 characters and is not required. FindMember returns this column, so lookups
    ''' find a grade by this code.
    ''' </summary>
    <DisplayName("ALRATRACode")>
    <RadPropertyKey(TABLE_NAME, "ALRATRACode")>
    <StringLength(50)>
    Public Property AlratraCode() As String
        Get
            Return CType(mDataRow("ALRATRACode"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("ALRATRACode") = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' The Required attribute has no effect on an Integer, which always holds a value. New rows
    ''' start at the column default of 0.
    ''' </summary>
    <DisplayName("Sort Order")>
    <RadPropertyKey(TABLE_NAME, "SortOrder")>
    <Required(ErrorMessage:="Sort Order is required")>
    Public Property SortOrder() As Integer
        Get
            Return CType(mDataRow("SortOrder"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SortOrder") = Value
        End Set
    End Property


    <DisplayName("Send As Kgs To ALRATRA")>
    <RadPropertyKey(TABLE_NAME, "SendAsKgsToALRATRA")>
    <UIHint("CheckBox")>
    Public Property SendAsKgsToAlratra() As Boolean
        Get
            Return CBool(mDataRow("SendAsKgsToALRATRA"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("SendAsKgsToALRATRA") = Value
        End Set
    End Property


    <DisplayName("Reporting Code")>
    <RadPropertyKey(TABLE_NAME, "ReportingCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Reporting Code is required")>
    Public Property ReportingCode() As String
        Get
            Return CType(mDataRow("ReportingCode"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("ReportingCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Each read creates a new child object on this object's sysArgs and transaction and calls its
    ''' list method again; nothing is cached here. The eight navigation properties below all pass
    ''' the id and CreatedDateTime in the same way.
    ''' </summary>
    Public ReadOnly Property PaymentInvoiceCostLines() As System.Collections.Generic.List(Of PaymentInvoiceCostLine)
        Get
            Dim instance As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
            Return instance.ListAsPaymentInvoiceCostLinesByGradeId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentInvoiceLines() As System.Collections.Generic.List(Of PaymentInvoiceLine)
        Get
            Dim instance As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
            Return instance.ListAsPaymentInvoiceLinesByGradeId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolGrades() As System.Collections.Generic.List(Of PaymentPoolGrade)
        Get
            Dim instance As New PaymentPoolGrade(mSysArgs, mDbTransaction)
            Return instance.ListAsPaymentPoolGradesByGradeId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolSupplierCostLines() As System.Collections.Generic.List(Of PaymentPoolSupplierCostLine)
        Get
            Dim instance As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
            Return instance.ListAsPaymentPoolSupplierCostLinesByGradeId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentPoolSupplierPaymentLines() As System.Collections.Generic.List(Of PaymentPoolSupplierPaymentLine)
        Get
            Dim instance As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
            Return instance.ListAsPaymentPoolSupplierPaymentLinesByGradeId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Products() As System.Collections.Generic.List(Of Product)
        Get
            Dim instance As New Product(mSysArgs, mDbTransaction)
            Return instance.ListAsProductsByGradeId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ScaleRebateGradess() As System.Collections.Generic.List(Of ScaleRebateGrades)
        Get
            Dim instance As New ScaleRebateGrades(mSysArgs, mDbTransaction)
            Return instance.ListAsScaleRebateGradessByGradeId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ThroughputChargeRates() As System.Collections.Generic.List(Of ThroughputChargeRate)
        Get
            Dim instance As New ThroughputChargeRate(mSysArgs, mDbTransaction)
            Return instance.ListAsThroughputChargeRatesByGradeId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ThroughputTypeComponentRates() As System.Collections.Generic.List(Of ThroughputTypeComponentRate)
        Get
            Dim instance As New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
            Return instance.ListAsThroughputTypeComponentRatesByGradeId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property


    ''' <summary>
    ''' Starts a blank record: it marks the object new, clears OldId and the deleted flag, and
    ''' replaces mDataRow with a new row carrying the data table defaults.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' CreatedDateTime is stamped from the local clock of the process, not from the server date
        ' used in DeleteRecord.
        mDataRow("CreatedDateTime") = System.DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: every field value is kept, but the id is reset
    ''' to 0 and the object is flagged new, so the next SaveRecord inserts a new row. The old
    ''' ConcurTimeStamp stays in the row, but an insert treats that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True

        OldId = 0

        mDataRow("GradeId") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull counts as "no record". Any other value must convert to Integer, so Nothing becomes 0
    ''' and is looked up as GradeId 0.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments

            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With

            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Builds a blank row from a separate Grade's table and passes it, with the full column list,
    ''' to the base overload. The caller's row is then initialised from the fresh defaults rather
    ''' than from this object's current row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim instance As Grade = New Grade(mSysArgs, mDbTransaction)

        Dim additionalRow As DataRow
        additionalRow = instance.mDataTable.NewRow

        InitDataRow(dataRow, additionalRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Passes the lookup to the generic base method with Integer as the key type.
    ''' </summary>
    Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' CType(Nothing, Integer) gives 0 in VB, so both Nothing and 0 return UnableToOpenRecord
    ''' without a query. A DBNull value throws InvalidCastException instead.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult Implements ICharacteristicType.OpenRecord

        If CType(value, Integer) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.UnableToOpenRecord, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments

            With filterArgs
                ' ClearFilterParameters runs before the Id condition so that this lookup carries
                ' only the id filter.
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With

            Return OpenRecordByFilterArguments(filterArgs)

        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the grade whose GradeCode equals the given text exactly. ValidateRecordForImport uses
    ''' it to prove that an imported code exists.
    ''' </summary>
    Public Function OpenRecordByGradeCode(gradeCode As String) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .GradeCode("=") = gradeCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Returns True when a record with this GradeCode exists. It uses the same single-condition
    ''' filter as OpenRecordByGradeCode.
    ''' </summary>
    Public Function RecordExistsForGradeCode(ByVal gradeCode As String) As Boolean

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .GradeCode("=") = gradeCode
        End With

        Return RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current record. The order of the steps below matters: validation, the change
    ''' check, the SQL write, copying back the key and row version, audit, AcceptChanges, broadcast,
    ''' and finally updating OldId and mbIsNew. The event type is chosen from mbIsNew before
    ''' anything is written.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim bEvent As IObjectEvents.zalbeRexAction
        Dim oMR As Torvovia.Interfaces.IMethodResult
        Dim lsErrors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        oMR = New Torvovia.Core.MethodResult

        If mbIsNew = True Then
            bEvent = IObjectEvents.zalbeRexAction.Inserted
        Else
            bEvent = IObjectEvents.zalbeRexAction.Updated
        End If

        ' DirectToDatabase and WindowsServiceBacklog hand the whole save to DalvaVanProvider.
        ' None of the validation, concurrency, audit or key handling below runs on that path.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DirectToDatabase,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceBacklog

                oMR = New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oMR.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Me.Broadcast(bEvent, Me.ID)
                    End If
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SaveRecordError
                End If

                Return oMR

            Case Else

                ' Cleared at the start so that the flag reflects only this save. It is set again
                ' only when the write affects no rows.
                Me.ReOpenRequired = False

                ' Field checks run first, then the database checks add to the same list. Any error
                ' returns the whole list, and nothing is written.
                lsErrors = Me.ValidateRecord()
                ValidateRecordUsingDatabase(lsErrors)
                If lsErrors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(lsErrors)
                End If

                ' An unchanged record returns Success without touching the database, so no audit
                ' or broadcast happens for it.
                If Me.HasChanges = False Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim myDbCommand As System.Data.Common.DbCommand

                    ' Both the statement and the parameters are built from mbIsNew. See
                    ' SaveRecordDbCommandCreate for how the two arguments interact.
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' An update whose WHERE clause includes the stored ConcurTimeStamp matches no
                    ' rows when another save has changed the record in the meantime. The zero
                    ' count is returned as ReOpenRequired instead of an error, and the record
                    ' keeps its pending changes.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ReOpenRequired)
                    Else

                        If mbIsNew = True Then
                            ' A new row gets its identity from the ReturnId output parameter.
                            ' Without this line the object would keep GradeId 0 after the insert.
                            mDataRow("GradeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If

                        If "ConcurTimeStamp".Length > 0 Then
                            ' The SQL reads back the stamp the server has just given the row.
                            ' Keeping it here lets the next update on this object pass the
                            ' concurrency check.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If

                        ' Runs while mDataRow still holds its pending changes. AcceptChanges on
                        ' the next line makes the current values the original ones.
                        SaveRecordAudit(bEvent)

                        mDataRow.AcceptChanges()

                        If broadCastEvents = True Then
                            Me.Broadcast(bEvent, Me.ID)
                        End If
                        ' OldId becomes the key that the next update targets through @WhereId, and
                        ' that IsTimeStampCurrent looks up.
                        OldId = Me.ID
                        mbIsNew = False

                        oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                        Return oMR
                    End If

                Catch ex As Exception
                    oMR = New Torvovia.Core.MethodResult("Error Saving Grade", ex)
                    Return oMR
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Syncs grade ids with a checked list. Checked ids that are missing cause a new record to be
    ''' saved without a broadcast, and unchecked ids that exist are deleted with EnforceDelete. The
    ''' first failure returns immediately, so any earlier inserts or deletes in the loop stay done.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Dim oMR As Torvovia.Interfaces.IMethodResult
        Dim i As Integer
        Dim pId As Integer

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DirectToDatabase,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceBacklog

                oMR = New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oMR.ErrorMessage) = True Then
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SaveRecordError
                End If

                Return oMR

            Case Else

                pId = CInt(parentId)

                Dim filterArgs As New FilterArguments

                With filterArgs
                    ' ClearFilterParameters runs on each pass so that only the current id is
                    ' tested. Without it, the id conditions from earlier passes would pile up on
                    ' the same filter object.
                    For i = 0 To checkedValues.Length - 1
                        Dim existingObjectIdValue As Integer = CInt(checkedValues(i))

                        .ClearFilterParameters()
                        .Id("=") = existingObjectIdValue
                        If RecordExists(filterArgs) = False Then
                            ' AddNew replaces mDataRow with a blank row, so the record saved here
                            ' takes its values from the column defaults and a new identity, not
                            ' from the checked id.
                            Me.AddNew()

                            oMR = Me.SaveRecord(False)

                            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return oMR
                            End If
                        End If

                    Next i

                    For i = 0 To unCheckedValues.Length - 1
                        Dim existingObjectIdValue As Integer = CInt(unCheckedValues(i))

                        .ClearFilterParameters()
                        .Id("=") = existingObjectIdValue
                        If RecordExists(filterArgs) = True Then
                            ' EnforceDelete is set on this object and is never reset here, so it
                            ' stays True for later calls on the same instance.
                            EnforceDelete = True
                            oMR = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return oMR
                            End If
                        End If
                    Next i

                End With

                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen from mbIsNew, but parameter directions follow bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so the two agree; a caller passing different values would get an
    ''' insert with update-style parameters or the reverse.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSqlNames As New StringBuilder
        Dim sSqlValues As New StringBuilder
        Dim oDbCommand As System.Data.Common.DbCommand

        sSqlNames.Append("INSERT INTO [dbo].[Grade](")
        sSqlNames.Append(FieldNames.GradeCode)
        sSqlNames.Append(", GradeDescription")
        sSqlNames.Append(", DeletedDate")
        sSqlNames.Append(", Marketable")
        sSqlNames.Append(", IsRegrade")
        sSqlNames.Append(", IsWaste")
        sSqlNames.Append(", Tag")
        sSqlNames.Append(", IncludeInSizeProfile")
        sSqlNames.Append(", ExcludeFromThroughputRateAdjustements")
        sSqlNames.Append(", ALRATRACode")
        sSqlNames.Append(", SortOrder")
        sSqlNames.Append(", SendAsKgsToALRATRA")
        sSqlNames.Append(", ReportingCode")

        sSqlValues.Append(") VALUES(")
        sSqlValues.Append(" @GradeCode")
        sSqlValues.Append(", @GradeDescription")
        sSqlValues.Append(", @DeletedDate")
        sSqlValues.Append(", @Marketable")
        sSqlValues.Append(", @IsRegrade")
        sSqlValues.Append(", @IsWaste")
        sSqlValues.Append(", @Tag")
        sSqlValues.Append(", @IncludeInSizeProfile")
        sSqlValues.Append(", @ExcludeFromThroughputRateAdjustements")
        sSqlValues.Append(", @ALRATRACode")
        sSqlValues.Append(", @SortOrder")
        sSqlValues.Append(", @SendAsKgsToALRATRA")
        sSqlValues.Append(", @ReportingCode")
        ' In the same batch, the new identity is read with SCOPE_IDENTITY and the row's stamp is
        ' copied into the @ConcurTimeStamp output, so SaveRecord can store both without a second
        ' round trip.
        sSqlValues.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Grade] WHERE GradeId= SCOPE_IDENTITY()")

        oDbCommand = myDb.GetSqlStringCommand(sSqlNames.ToString() & sSqlValues.ToString())

        Return oDbCommand

    End Function

    ''' <summary>
    ''' Builds the UPDATE statement. The SET list comes from the base SaveRecordUpdateSQLGet, and
    ''' the WHERE clause targets OldId while requiring the stored stamp to match.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSql As New StringBuilder
        Dim oDbCommand As System.Data.Common.DbCommand

        sSql.Append("UPDATE [dbo].[Grade] SET ")

        sSql.Append(SaveRecordUpdateSQLGet())

        sSql.Append(" WHERE GradeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' @ReturnId is simply echoed from @WhereId so that the insert and update paths expose the
        ' same output parameters. The fresh stamp is read back into @ConcurTimeStamp.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Grade] WHERE GradeId=@WhereId")

        oDbCommand = myDb.GetSqlStringCommand(sSql.ToString())

        ' WhereId is OldId, the key as last loaded or saved, not the current ID. A record whose ID
        ' was changed in memory still updates the row it came from.
        myDb.AddInParameter(oDbCommand, "WhereId", DbType.Int32, OldId)

        Return oDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "GradeCode", System.Data.DbType.String, Me.GradeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, Me.DescriptionField)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "Marketable", System.Data.DbType.Boolean, Me.Marketable)
        myDb.AddInParameter(myDbCommand, "IsRegrade", System.Data.DbType.Boolean, Me.IsRegrade)
        myDb.AddInParameter(myDbCommand, "IsWaste", System.Data.DbType.Boolean, Me.IsWaste)
        myDb.AddInParameter(myDbCommand, "Tag", System.Data.DbType.String, Me.Tag)
        myDb.AddInParameter(myDbCommand, "IncludeInSizeProfile", System.Data.DbType.Boolean, Me.IncludeInSizeProfile)
        myDb.AddInParameter(myDbCommand, "ExcludeFromThroughputRateAdjustements", System.Data.DbType.Boolean, Me.ExcludeFromThroughputRateAdjustements)
        myDb.AddInParameter(myDbCommand, "ALRATRACode", System.Data.DbType.String, Me.AlratraCode)
        myDb.AddInParameter(myDbCommand, "SortOrder", System.Data.DbType.Int32, Me.SortOrder)
        myDb.AddInParameter(myDbCommand, "SendAsKgsToALRATRA", System.Data.DbType.Boolean, Me.SendAsKgsToAlratra)
        myDb.AddInParameter(myDbCommand, "ReportingCode", System.Data.DbType.String, Me.ReportingCode)

        Dim oParam As System.Data.SqlClient.SqlParameter
        ' The command is cast to SqlCommand to use SqlDbType.Binary with a fixed size of 14, so
        ' this path needs a SqlClient command. Any other provider's command fails the cast.
        oParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no stamp yet, so the parameter is output only. An update both sends the
        ' stored stamp for the WHERE comparison and receives the new one.
        If bIsInsert = True Then
            oParam.Direction = ParameterDirection.Output
        Else
            oParam.Direction = ParameterDirection.InputOutput
            oParam.Value = Me.ConcurTimeStamp
        End If

        ' Output parameter that SaveRecord reads for the new key. The update statement fills it
        ' too, so the command shape is the same for both paths.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Adds the database-backed errors to the list ValidateRecord returned: a GradeCode that
    ''' another record already uses, and a stale row version. SaveRecord calls it even when field
    ''' errors were found, so all errors are reported together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))

        Dim filterArgs As New FilterArguments

        With filterArgs

            .ClearFilterParameters()
            .GradeCode("=") = GradeCode
            ' Excludes this record's own id so that re-saving an existing grade does not clash
            ' with itself. For a new record ID is 0, so every record with the same code counts.
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("GradeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The timestamp check runs here, before any write, in addition to the WHERE clause of the
        ' update.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Looks up the row by OldId together with the stamp this object holds. The base overload
    ''' decides currency from that filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' Deletes one grade by id. On the local path the order is: open the record, skip it if it is
    ''' already deleted, run DeleteRecordOK, delete every child type, run the delete command, audit,
    ''' then broadcast. A failure at any step returns that step's result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Only a boxed Integer 0 equals 0 here. A Long 0 or a string "0" passes this check and
        ' goes on to OpenRecord.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnableToOpenRecord, "Unable to delete " & ClassNameAsWords & " & record where GradeId has not been specified.")
        End If

        ' The two service client types pass the delete, with EnforceDelete, to
        ' DalvaVanProvider. The open, the checks and the child deletes below run only on the
        ' other path.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DirectToDatabase,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceBacklog

                Dim oMR As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oMR.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SaveRecordError
                End If

                Return oMR

            Case Else

                Dim oMR As Torvovia.Interfaces.IMethodResult

                Try
                    oMR = OpenRecord(value)
                    ' A record that opens and whose DeletedDate is before the server date already
                    ' counts as deleted, so Success is returned and nothing else happens unless
                    ' EnforceDelete is set. The non-short-circuit And evaluates both sides, so the
                    ' server date is fetched even when EnforceDelete is True.
                    If oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                    If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return oMR
                    End If

                    ' Runs with ignoreWarnings True whatever the caller passed, so warnings never
                    ' stop a delete on this path.
                    oMR = DeleteRecordOK(value, True)
                    If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return oMR
                    End If

                    ' Children are removed before the grade's own row, and a child failure stops
                    ' the delete before the grade itself changes.
                    oMR = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return oMR
                    End If

                    Dim filterArgs As New FilterArguments

                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)
                    End With

                    ' The delete statement comes from the base CreateDeleteDbCommand using the id
                    ' filter built above. Its affected-row count is not checked.
                    Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents = True Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    ' SQL Server error 547 is a constraint conflict, such as a row still
                    ' referenced by a foreign key. It is given a friendlier message through
                    ' CreateForeignKeyConstraintErrorMessage; other exceptions keep their own
                    ' message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Dim oMRR = New Torvovia.Core.MethodResult("Error Deleting 'Grade' Record: " + ex.Message, ex)
                        Return oMRR
                    End If

                End Try

        End Select

    End Function

    ''' <summary>
    ''' Checks whether a delete may proceed. The service client types ask DalvaVanProvider, which
    ''' fills the error and warning text. Locally, ignoreWarnings returns Success straight away, and
    ''' otherwise the fresh result is checked for error and then warning text before being set to
    ''' Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DirectToDatabase,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceBacklog

                Dim oMR As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnableToOpenRecord)

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oMR.ErrorMessage, oMR.WarningMessage, ignoreWarnings) = True Then
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnableToOpenRecord
                End If

                Return oMR

            Case Else

                Dim oMR As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnableToOpenRecord)

                Dim sClassNameAsWords As String = Me.ClassNameAsWords

                If Len(oMR.ErrorMessage) > 0 Then
                    Return oMR
                End If

                If ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If

                If Len(oMR.WarningMessage) > 0 Then
                    Return oMR
                End If

                oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                Return oMR

        End Select

    End Function

    ''' <summary>
    ''' Delegates to the base worker with a new Grade built from mSysArgs only, without this
    ''' object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        Return DeleteRecordsByIds(New Grade(mSysArgs),
                             ids,
                             broadCastEvents,
                             ignoreWarnings,
                             allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, which carries only its constructor's default DeletedDate
    ''' condition, with broadcasting off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New FilterArguments

        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Deletes the rows of each child type that belong to the grade, in a fixed order, stopping at
    ''' the first failure. Each child gets this object's sysArgs and transaction and copies
    ''' EnforceDelete, so an enforced delete is enforced down the whole cascade. Exceptions become
    ''' an error result rather than propagating.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            Dim oMR As Torvovia.Interfaces.IMethodResult

            Dim instance_PaymentInvoiceCostLine As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
            instance_PaymentInvoiceCostLine.EnforceDelete = EnforceDelete
            oMR = instance_PaymentInvoiceCostLine.DeleteRecordsByGradeId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oMR
            End If
            Dim instance_PaymentInvoiceLine As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
            instance_PaymentInvoiceLine.EnforceDelete = EnforceDelete
            oMR = instance_PaymentInvoiceLine.DeleteRecordsByGradeId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oMR
            End If
            Dim instance_PaymentPoolGrade As New PaymentPoolGrade(mSysArgs, mDbTransaction)
            instance_PaymentPoolGrade.EnforceDelete = EnforceDelete
            oMR = instance_PaymentPoolGrade.DeleteRecordsByGradeId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oMR
            End If
            Dim instance_PaymentPoolSupplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
            instance_PaymentPoolSupplierCostLine.EnforceDelete = EnforceDelete
            oMR = instance_PaymentPoolSupplierCostLine.DeleteRecordsByGradeId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oMR
            End If
            Dim instance_PaymentPoolSupplierPaymentLine As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
            instance_PaymentPoolSupplierPaymentLine.EnforceDelete = EnforceDelete
            oMR = instance_PaymentPoolSupplierPaymentLine.DeleteRecordsByGradeId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oMR
            End If
            Dim instance_Product As New Product(mSysArgs, mDbTransaction)
            instance_Product.EnforceDelete = EnforceDelete
            oMR = instance_Product.DeleteRecordsByGradeId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oMR
            End If
            Dim instance_ScaleRebateGrades As New ScaleRebateGrades(mSysArgs, mDbTransaction)
            instance_ScaleRebateGrades.EnforceDelete = EnforceDelete
            oMR = instance_ScaleRebateGrades.DeleteRecordsByGradeId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oMR
            End If
            Dim instance_ThroughputChargeRate As New ThroughputChargeRate(mSysArgs, mDbTransaction)
            instance_ThroughputChargeRate.EnforceDelete = EnforceDelete
            oMR = instance_ThroughputChargeRate.DeleteRecordsByGradeId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oMR
            End If
            Dim instance_ThroughputTypeComponentRate As New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
            instance_ThroughputTypeComponentRate.EnforceDelete = EnforceDelete
            oMR = instance_ThroughputTypeComponentRate.DeleteRecordsByGradeId(CInt(value), broadCastEvents, ignoreWarnings)
            If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return oMR
            End If

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Grade", ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a new filter that keeps its constructor defaults unless EnforceDelete is set, in
    ''' which case ClearFilterParameters is called on it first.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As Grade.FilterArguments

        Dim filterArgs As New FilterArguments

        If EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function

    ''' <summary>
    ''' Undoes a soft delete. A separate Grade instance is opened and saved with DeletedDate
    ''' cleared, then this object reactivates the children. Any failed open or save throws
    ''' ApplicationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim instance As New Grade(mSysArgs, mDbTransaction)

        Dim oMR As Torvovia.Interfaces.IMethodResult
        oMR = instance.OpenRecord(value)
        If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(oMR.ErrorMessage)

        'Set deleted date so relevant child rows are reinstated
        Dim restoreDeletedDate As Date = instance.DeletedDate.AddMinutes(-1)

        instance.DeletedDate = Constants.EmptyDateValue
        ' SaveRecord runs the full local validation, so a grade whose code now clashes with
        ' another record, or whose stamp is stale, fails here and its children are left untouched.
        oMR = instance.SaveRecord()
        If oMR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(oMR.ErrorMessage)

        'Reactivate children
        Me.ReActivateChildRecords(value, restoreDeletedDate)

    End Sub

    ''' <summary>
    ''' For each of the eight child types, lists the rows for this grade id and the given date, then
    ''' calls ReActivateRecord on each one in turn. A child's own reactivation can cascade further
    ''' through its own override.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim instancePaymentInvoiceCostLine As New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
        Dim lsPaymentInvoiceCostLines As System.Collections.Generic.List(Of PaymentInvoiceCostLine)

        lsPaymentInvoiceCostLines = instancePaymentInvoiceCostLine.ListAsPaymentInvoiceCostLinesByGradeId(CType(value, Integer), originalDeletedDate)
        For Each dat As PaymentInvoiceCostLine In lsPaymentInvoiceCostLines
            dat.ReActivateRecord(dat.ID)
        Next
        Dim instancePaymentInvoiceLine As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
        Dim lsPaymentInvoiceLines As System.Collections.Generic.List(Of PaymentInvoiceLine)

        lsPaymentInvoiceLines = instancePaymentInvoiceLine.ListAsPaymentInvoiceLinesByGradeId(CType(value, Integer), originalDeletedDate)
        For Each dat As PaymentInvoiceLine In lsPaymentInvoiceLines
            dat.ReActivateRecord(dat.ID)
        Next
        Dim instancePaymentPoolGrade As New PaymentPoolGrade(mSysArgs, mDbTransaction)
        Dim lsPaymentPoolGrades As System.Collections.Generic.List(Of PaymentPoolGrade)

        lsPaymentPoolGrades = instancePaymentPoolGrade.ListAsPaymentPoolGradesByGradeId(CType(value, Integer), originalDeletedDate)
        For Each dat As PaymentPoolGrade In lsPaymentPoolGrades
            dat.ReActivateRecord(dat.ID)
        Next
        Dim instancePaymentPoolSupplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
        Dim lsPaymentPoolSupplierCostLines As System.Collections.Generic.List(Of PaymentPoolSupplierCostLine)

        lsPaymentPoolSupplierCostLines = instancePaymentPoolSupplierCostLine.ListAsPaymentPoolSupplierCostLinesByGradeId(CType(value, Integer), originalDeletedDate)
        For Each dat As PaymentPoolSupplierCostLine In lsPaymentPoolSupplierCostLines
            dat.ReActivateRecord(dat.ID)
        Next
        Dim instancePaymentPoolSupplierPaymentLine As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
        Dim lsPaymentPoolSupplierPaymentLines As System.Collections.Generic.List(Of PaymentPoolSupplierPaymentLine)

        lsPaymentPoolSupplierPaymentLines = instancePaymentPoolSupplierPaymentLine.ListAsPaymentPoolSupplierPaymentLinesByGradeId(CType(value, Integer), originalDeletedDate)
        For Each dat As PaymentPoolSupplierPaymentLine In lsPaymentPoolSupplierPaymentLines
            dat.ReActivateRecord(dat.ID)
        Next
        Dim instanceProduct As New Product(mSysArgs, mDbTransaction)
        Dim lsProducts As System.Collections.Generic.List(Of Product)

        lsProducts = instanceProduct.ListAsProductsByGradeId(CType(value, Integer), originalDeletedDate)
        For Each dat As Product In lsProducts
            dat.ReActivateRecord(dat.ID)
        Next
        Dim instanceScaleRebateGrades As New ScaleRebateGrades(mSysArgs, mDbTransaction)
        Dim lsScaleRebateGradess As System.Collections.Generic.List(Of ScaleRebateGrades)

        lsScaleRebateGradess = instanceScaleRebateGrades.ListAsScaleRebateGradessByGradeId(CType(value, Integer), originalDeletedDate)
        For Each dat As ScaleRebateGrades In lsScaleRebateGradess
            dat.ReActivateRecord(dat.ID)
        Next
        Dim instanceThroughputChargeRate As New ThroughputChargeRate(mSysArgs, mDbTransaction)
        Dim lsThroughputChargeRates As System.Collections.Generic.List(Of ThroughputChargeRate)

        lsThroughputChargeRates = instanceThroughputChargeRate.ListAsThroughputChargeRatesByGradeId(CType(value, Integer), originalDeletedDate)
        For Each dat As ThroughputChargeRate In lsThroughputChargeRates
            dat.ReActivateRecord(dat.ID)
        Next
        Dim instanceThroughputTypeComponentRate As New ThroughputTypeComponentRate(mSysArgs, mDbTransaction)
        Dim lsThroughputTypeComponentRates As System.Collections.Generic.List(Of ThroughputTypeComponentRate)

        lsThroughputTypeComponentRates = instanceThroughputTypeComponentRate.ListAsThroughputTypeComponentRatesByGradeId(CType(value, Integer), originalDeletedDate)
        For Each dat As ThroughputTypeComponentRate In lsThroughputTypeComponentRates
            dat.ReActivateRecord(dat.ID)
        Next
    End Sub

    ''' <summary>
    ''' Returns every grade matching a new FilterArguments, which means the constructor's default
    ''' DeletedDate condition applies.
    ''' </summary>
    Public Function Grades() As System.Linq.IQueryable(Of Grade)
        Return Grades(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the query, loads each returned row into its own Grade sharing this object's sysArgs and
    ''' transaction, and returns the list as an IQueryable. Any LINQ applied afterwards filters in
    ''' memory, not in SQL.
    ''' </summary>
    Private Function Grades(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of Grade)

        Dim collection As New List(Of Grade)
        Dim dat As Grade
        Dim aDat As DataTable
        Dim sSql As String = "SELECT " & " " _
                                        & "GradeId" _
                                        & ", GradeCode" _
                                        & ", GradeDescription" _
                                        & ", DeletedDate" _
                                        & ", CreatedDateTime" _
                                        & ", ConcurTimeStamp" _
                                        & ", Marketable" _
                                        & ", IsRegrade" _
                                        & ", IsWaste" _
                                        & ", Tag" _
                                        & ", IncludeInSizeProfile" _
                                        & ", ExcludeFromThroughputRateAdjustements" _
                                        & ", ALRATRACode" _
                                        & ", SortOrder" _
                                        & ", SendAsKgsToALRATRA" _
                                        & ", ReportingCode" _
                                        & " FROM " & "[dbo].[Grade]"
        Dim sGroupBy As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sGroupBy)
            aDat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In aDat.Rows
            dat = New Grade(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(row)
            collection.Add(dat)
        Next

        ' The list is copied into an array before AsQueryable, so later changes to the local list
        ' cannot affect the returned sequence.
        Return collection.ToArray().AsQueryable

    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate condition applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sSql As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sWhere As String

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DirectToDatabase,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceBacklog
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Locally, only an empty OptionalStringArgument is supported. It selects LIST_SQL
                ' ordered by description; any other value throws SystemException.
                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        sSql = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function

    ''' <summary>
    ''' Builds the ID, Code and Description combo list ordered by GradeCode. An Id greater than -1
    ''' condition is added to the caller's filter, which also changes the filter object the caller
    ''' passed in. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sSql As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sWhere As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSql = "SELECT  [dbo].[Grade].GradeId As [ID], [dbo].[Grade].GradeCode AS [Code] FROM [dbo].[Grade]"
                sOrderBy = " ORDER BY [dbo].[Grade].GradeCode ASC"
                sSql = "SELECT  [dbo].[Grade].GradeId As [ID], [dbo].[Grade].GradeCode AS [Code], [dbo].[Grade].GradeDescription AS [Description] FROM [dbo].[Grade]"
                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                CType(filterArgs, FilterArguments).Id(">") = -1

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' MyClass calls the base-class overload with the built SQL pieces without virtual
        ' dispatch, so a subclass override of that overload is not used here.
        Return MyClass.FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sGroupBy)

    End Function

    ''' <summary>
    ''' Tests whether row's GradeCode is unique within datTable. The column name is first passed
    ''' through GetMappedFieldNames so it matches the table's own column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As DataRow) As Boolean

        Dim arr As String() = New String() {FieldNames.GradeCode}
        arr = GetMappedFieldNames(arr)
        Return Data.IsRecordUniqueInDataTable(datTable, row, arr)

    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim sOrderBy As String = String.Empty
        Return FetchList(filterArgs, sOrderBy)

    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments before use. orderBySql is passed
    ''' straight through, and the one-argument overload passes an empty string, leaving the order to
    ''' the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSql As String
        Dim sGroupBy As String
        Dim sWhere As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sSql = "SELECT [dbo].[Grade].GradeId AS [ID], [dbo].[Grade].GradeCode AS [Code], [dbo].[Grade].GradeDescription AS [Description], [dbo].[Grade].DeletedDate AS [Deleted Date], [dbo].[Grade].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Grade].Marketable AS [Marketable], [dbo].[Grade].IsRegrade AS [Is Regrade], [dbo].[Grade].IsWaste AS [Is Waste], [dbo].[Grade].Tag AS [Tag], [dbo].[Grade].IncludeInSizeProfile AS [Include In Size Profile], [dbo].[Grade].ExcludeFromThroughputRateAdjustements AS [Exclude From Throughput Rate Adjustements], [dbo].[Grade].ALRATRACode AS [ALRATRACode], [dbo].[Grade].SortOrder AS [Sort Order], [dbo].[Grade].SendAsKgsToALRATRA AS [Send As Kgs To ALRATRA], [dbo].[Grade].ReportingCode AS [Reporting Code] FROM [dbo].[Grade] "
                sGroupBy = ""
                ' The ALRATRA Code and Send As Kgs To ALRATRA columns are added only when
                ' UseAlratraFunctionality is on, so consumers of this list must allow for both
                ' column sets.
                Dim sALRATRA_SelectSQL As String = If(Registry.AppReg(mSysArgs).UseAlratraFunctionality, ", [dbo].[Grade].ALRATRACode AS [ALRATRA Code], [dbo].[Grade].SendAsKgsToALRATRA AS [Send As Kgs To ALRATRA]", "")
                sSql = "SELECT [dbo].[Grade].GradeId AS [ID], [dbo].[Grade].GradeCode AS [Code], [dbo].[Grade].GradeDescription AS [Description], [dbo].[Grade].DeletedDate AS [Deleted Date], [dbo].[Grade].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Grade].Marketable AS [Marketable], [dbo].[Grade].IsRegrade AS [Is Regrade], [dbo].[Grade].IsWaste AS [Is Waste], [dbo].[Grade].Tag AS [Tag], [dbo].[Grade].IncludeInSizeProfile AS [Include In Size Profile], [dbo].[Grade].SortOrder AS [Sort Order], [dbo].[Grade].ExcludeFromThroughputRateAdjustements AS [Exclude From Throughput Rate Adjustements], [dbo].[Grade].ReportingCode AS [Reporting Code]" & sALRATRA_SelectSQL & " FROM [dbo].[Grade] "
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is built from the filter, while the base FetchList also receives the
        ' filter itself.
        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs,
                     sSql,
                     sWhere,
                     orderBySql,
                     sGroupBy)

    End Function

    ''' <summary>
    ''' No fetch names are handled locally. Any name throws unless the client type routes the
    ''' call to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DirectToDatabase,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceBacklog
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' No method names are handled locally. Unless the client type routes the call to
    ''' DalvaVanProvider, this returns False with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DirectToDatabase,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceBacklog
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' DataSet overload of the generic operation hook. Like the string overload, no names are
    ''' handled locally: unless the client type routes to DalvaVanProvider, it sets errMsg and
    ''' returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DirectToDatabase,
                 Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceBacklog
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter to the private overload, so unlike Grades() no default
    ''' DeletedDate condition is supplied here; how a Nothing filter is handled is left to
    ''' CreateCommand.
    ''' </summary>
    Public Function ListAsGrades() As System.Collections.Generic.List(Of Grade)
        Return ListAsGrades(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row loading as the private Grades, but returns a List of Grade instead of an
    ''' IQueryable.
    ''' </summary>
    Private Function ListAsGrades(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of Grade)

        Dim collection As New List(Of Grade)
        Dim dat As Grade
        Dim aDat As DataTable
        Dim sSql As String = "SELECT " & " " _
                                        & "GradeId" _
                                        & ", GradeCode" _
                                        & ", GradeDescription" _
                                        & ", DeletedDate" _
                                        & ", CreatedDateTime" _
                                        & ", ConcurTimeStamp" _
                                        & ", Marketable" _
                                        & ", IsRegrade" _
                                        & ", IsWaste" _
                                        & ", Tag" _
                                        & ", IncludeInSizeProfile" _
                                        & ", ExcludeFromThroughputRateAdjustements" _
                                        & ", ALRATRACode" _
                                        & ", SortOrder" _
                                        & ", SendAsKgsToALRATRA" _
                                        & ", ReportingCode" _
                                        & " FROM " & "[dbo].[Grade]"
        Dim sGroupBy As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sGroupBy)
            aDat = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In aDat.Rows
            dat = New Grade(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(row)
            collection.Add(dat)
        Next

        Return collection

    End Function

    ''' <summary>
    ''' The ByDeletedDate helpers below all build a filter with DeletedDate on or after the given
    ''' value and pass it to the matching list, combo or count method.
    ''' </summary>
    Public Function GradesByDeletedDate(value As Date) As IQueryable(Of Grade)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Grades(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGradesByDeletedDate(value As Date) As System.Collections.Generic.List(Of Grade)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsGrades(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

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
    ''' Runs after the base setup. ClassNameAsWords feeds the delete messages, and UsesDeletedDate
    ''' tells the base class that this table soft-deletes through DeletedDate.
    ''' </summary>
    Protected Overloads Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = Me.ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Column list the base class uses to open a single record. It must keep the same columns as
    ''' mDataTableInit for rows to load.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " & " " _
                            & "GradeId" _
                            & ", GradeCode" _
                            & ", GradeDescription" _
                            & ", DeletedDate" _
                            & ", CreatedDateTime" _
                            & ", ConcurTimeStamp" _
                            & ", Marketable" _
                            & ", IsRegrade" _
                            & ", IsWaste" _
                            & ", Tag" _
                            & ", IncludeInSizeProfile" _
                            & ", ExcludeFromThroughputRateAdjustements" _
                            & ", ALRATRACode" _
                            & ", SortOrder" _
                            & ", SendAsKgsToALRATRA" _
                            & ", ReportingCode" _
                            & " FROM " & "[dbo].[Grade]"
    End Function

    ''' <summary>
    ''' The getter copies the row into a dictionary. The setter loads a dictionary into the row,
    ''' creating one through NewData when none exists yet, and then rebuilds the tracking state from
    ''' the loaded values.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then

                NewData()

            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' OldId is set from the loaded id so that a later update targets this row through
            ' @WhereId.
            OldId = Me.ID

            ' A record with GradeId 0 counts as new and is inserted on save. For example, a
            ' dictionary with GradeId 12 gives OldId 12 and mbIsNew False.
            mbIsNew = (CInt(mDataRow("GradeId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory shape of a Grade row. Column names must match the SQL column names,
    ''' and the defaults are the values a blank row from AddNew or CreateDataRow starts with.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable

            Dim Column As System.Data.DataColumn

            Column = New System.Data.DataColumn("GradeId", GetType(Integer))
            Column.DefaultValue = 0
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("GradeCode", GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)

            Column = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("DeletedDate", GetType(DateTime))
            Column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(Column)

            ' No default is given, which is why the CreatedDateTime getter checks for DBNull and
            ' why AddNew stamps a value.
            Column = New System.Data.DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(Column)

            ' A new row carries no stamp until a save reads one back from the server. The getter
            ' returns Nothing while the column is DBNull.
            Column = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
            Column.DefaultValue = Nothing
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("Marketable", GetType(Boolean))
            Column.DefaultValue = False
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("IsRegrade", GetType(Boolean))
            Column.DefaultValue = False
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("IsWaste", GetType(Boolean))
            Column.DefaultValue = False
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("Tag", GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("IncludeInSizeProfile", GetType(Boolean))
            Column.DefaultValue = False
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("ExcludeFromThroughputRateAdjustements", GetType(Boolean))
            Column.DefaultValue = False
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("ALRATRACode", GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("SortOrder", GetType(Integer))
            Column.DefaultValue = 0
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("SendAsKgsToALRATRA", GetType(Boolean))
            Column.DefaultValue = False
            .Columns.Add(Column)

            Column = New System.Data.DataColumn("ReportingCode", GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)

        End With

    End Sub

    ''' <summary>
    ''' Same DeletedDate-on-or-after filter as the other ByDeletedDate helpers, but passed to
    ''' FetchListForComboControlIncludeNA, which does not add the Id condition.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateIncludeNA(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControlIncludeNA(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the highest ConcurTimeStamp across the whole Grade table. The scalar helper is given
    ''' Nothing as its fallback value.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()

        Dim sSql As String = "SELECT MAX(ConcurTimeStamp) FROM Grade"

        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database
        ' Casts mSysArgs to the concrete SystemArguments to reach its Db, so this method fails
        ' with an InvalidCastException for any other ISystemArguments implementation.
        db = CType(mSysArgs, SystemArguments).Db

        Try
            Dim myDbCommand As System.Data.Common.DbCommand
            myDbCommand = db.GetSqlStringCommand(sSql)

            Dim retValue As Byte()

            retValue = ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, myDbCommand, Nothing)


            Return retValue
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Find lookups go by the ALRATRA code, not by GradeCode.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String Implements ICharacteristicType.FindMember
        Get
            Return FieldNames.AlratraCode
        End Get
    End Property

    ''' <summary>
    ''' Implements the ICharacteristicType key name with the same column that ValueMember and
    ''' FieldNames.GradeId use.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return "GradeId"
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String Implements ICharacteristicType.TableName
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' The description property that ICharacteristicType exposes. It reads and writes the
    ''' DISPLAY_FIELDNAME column and trims on set, so assigning Nothing stores "".
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, "GradeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Read-only alias for DescriptionField. Writes must go through DescriptionField.
    ''' </summary>
    Public ReadOnly Property GradeDescription() As String
        Get
            Return Me.DescriptionField
        End Get
    End Property

    ''' <summary>
    ''' Starts from a new FilterArguments, so the result carries the default DeletedDate condition
    ''' plus the Id condition added by the filtered overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable Implements ICharacteristicType.FetchListForComboControl
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <returns>Error messages for invalid fields</returns>
    ''' <remarks>
    ''' Note: Range checking is done here, but checking uniqueness and other cross-referencing requires database access, so occurs
    '''       in SaveRecord.  Checking occurs here first and therefore if this returns an error, any other repeated checking 
    '''       will not occur.
    ''' </remarks>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' GradeCode and DescriptionField are checked with IsNullOrEmpty after their setters have
        ' trimmed them, so a value made only of spaces is reported as missing.
        Dim lsErrors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(GradeCode) Then
            lsErrors.Add(New Torvovia.Core.ValidateRecordResult("GradeCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(DescriptionField) Then
            lsErrors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        If ValidateTag AndAlso String.IsNullOrEmpty(Tag) Then
            lsErrors.Add(New Torvovia.Core.ValidateRecordResult("Tag", "Tag must be specified."))
        End If

        Return lsErrors

    End Function


    ''' <summary>
    ''' Lists the grades used by live products that match the given ids. The grades are joined
    ''' through Product to its handling unit, size, produce and variety, and grouped so that each
    ''' grade appears once, ordered by code.
    ''' </summary>
    Public Function FetchListForComboControlByHandlingUnitIdProductSizeIdVarietyIdProduceIdProductId(ByVal handlingUnitId As Integer,
                                                                                                     ByVal productSizeId As Integer,
                                                                                                     ByVal varietyId As Integer,
                                                                                                     ByVal produceId As Integer,
                                                                                                     ByVal productId As Integer,
                                                                                                     ByVal value As Date,
                                                                                                     ByVal growingMethodId As Integer) As DataTable
        Dim filterArgsGrade As New FilterArguments
        Dim sSql As String = "SELECT " _
                                      & " [dbo].[Grade].GradeId As [ID]" _
                                      & ", [dbo].[Grade].GradeCode AS [Code]" _
                                      & ", [dbo].[Grade].GradeDescription AS [Description]" _
                                      & " FROM [dbo].[Grade]" _
                                      & " INNER JOIN " & " Product on Grade.GradeId = Product.GradeId" _
                                      & " INNER JOIN " & " HandlingUnit on Product.HandlingUnitId = HandlingUnit.HandlingUnitId" _
                                      & " INNER JOIN " & " ProductSize on Product.ProductSizeId = ProductSize.ProductSizeId" _
                                      & " INNER JOIN " & " Produce ON Product.ProduceId = Produce.ProduceId" _
                                      & " INNER JOIN " & " Variety ON Product.VarietyId = Variety.VarietyId "

        Dim sWhere As String = " "
        Dim sOrderBy As String = " ORDER BY dbo.Grade.GradeCode "
        ' Grouping on all three selected grade columns collapses the many product rows of one
        ' grade into a single combo entry.
        Dim sGroupBy As String = " GROUP BY Grade.GradeId, Grade.GradeCode, Grade.GradeDescription "

        With filterArgsGrade

            Dim sHandlingUnitSql As String = String.Empty
            ' The handling unit, size, product and variety conditions are added only for ids
            ' greater than 0, so passing 0 or a negative id leaves that dimension unfiltered.
            If handlingUnitId > 0 Then
                sHandlingUnitSql = String.Format(" AND [dbo].[HandlingUnit].[HandlingUnitId] = {0}", handlingUnitId)
            End If

            Dim sProductSizeSql As String = String.Empty
            If productSizeId > 0 Then
                sProductSizeSql = String.Format(" AND [dbo].[ProductSize].[ProductSizeId] = {0}", productSizeId)
            End If

            Dim sProductSql As String = String.Empty
            If productId > 0 Then
                sProductSql = String.Format("AND [dbo].[Product].[ProductId] = {0}", productId)
            End If

            Dim sVarietySQL As String = String.Empty
            If varietyId > 0 Then
                sVarietySQL = String.Format(" AND [dbo].[Variety].[VarietyId] = {0}", varietyId)
            End If

            ' Unlike the other ids, the produce condition is added whatever produceId is. For
            ' example, produceId 0 matches only products whose ProduceId is 0.
            Dim sProduceSQL As String = String.Format(" AND [dbo].[Produce].[ProduceId] = {0}", produceId)

            ' Compares Product.DeletedDate with a fixed literal date, so products whose
            ' DeletedDate holds any other value are excluded.
            Dim sProductDeletedSql As String = " AND dbo.Product.DeletedDate = '2099-12-31' "

            Dim sInwardProductSql As String = " AND dbo.Product.InwardsProduct = 0 "

            Dim sGrowingMethodSql As String = ""
            ' The growing method condition needs both a non-zero id and the
            ' ValidateGrowingMethodOnPacking registry setting. If either is missing, products of
            ' every growing method match.
            If growingMethodId <> 0 AndAlso Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                sGrowingMethodSql = String.Format(" AND [dbo].[Product].[GrowingMethodId] = {0}", growingMethodId)
            End If

            ' The grade's own DeletedDate condition goes through the filter object, so the
            ' generated WHERE clause holds it and the hand-written AND clauses that follow are
            ' appended after it.
            .DeletedDate(">=") = value
            sWhere = sWhere & Data.CreateWhereFromArrayList(filterArgsGrade) & sProductDeletedSql & sProductSizeSql & sHandlingUnitSql & sProduceSQL & sVarietySQL & sProductSql & sInwardProductSql & sGrowingMethodSql

        End With

        Return MyClass.FetchListForComboControl(filterArgsGrade, sSql, sWhere, sOrderBy, sGroupBy)

    End Function


    ''' <summary>
    ''' Returns every grade the filter allows with a leading Selected bit column set to false,
    ''' giving a pick list that callers can tick. Rows are ordered by code, then description.
    ''' </summary>
    Public Function FetchListForThroughputChargeRate(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sSql As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sWhere As String

        sSql = "SELECT CAST(0 AS bit) AS Selected, GradeId, GradeCode, GradeDescription FROM [Grade]"
        sOrderBy = "ORDER BY GradeCode, GradeDescription"
        sGroupBy = ""

        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function


    ''' <summary>
    ''' Checks an imported grade code: the generic validator runs first, then the grade must open by
    ''' code. A failed open is thrown and caught so that it, and any other exception, comes back as
    ''' SaveRecordError with the code in the message. On success this object is left holding the
    ''' opened grade.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim oMR As IMethodResult =
                    FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            ' The generic validator's UnableToOpenRecord result is returned with its message
            ' replaced, so the grade is not looked up at all.
            If oMR.Result = IMethodResult.MethodResultStatus.UnableToOpenRecord Then
                oMR.ErrorMessage = "Grade is required"
                Return oMR

            End If
            With OpenRecordByGradeCode(code)

                If .Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(.ErrorMessage)
                End If

            End With

            ' The validator's result, not the open result, is returned when the grade opens.
            Return oMR
        Catch ex As Exception

            Return New MethodResult(IMethodResult.MethodResultStatus.SaveRecordError, String.Format("Error opening grade {0}. {1}", code, ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Same query and GradeCode ordering as FetchListForComboControl, but the caller's filter is
    ''' used unchanged, without the Id condition. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Function FetchListForComboControlIncludeNA(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sSql As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sWhere As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSql = "SELECT  [dbo].[Grade].GradeId As [ID], [dbo].[Grade].GradeCode AS [Code], [dbo].[Grade].GradeDescription AS [Description] FROM [dbo].[Grade]"
                sOrderBy = " ORDER BY [dbo].[Grade].GradeCode ASC"
                If filterArgs Is Nothing Then filterArgs = New FilterArguments
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return MyClass.FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sGroupBy)

    End Function

End Class
