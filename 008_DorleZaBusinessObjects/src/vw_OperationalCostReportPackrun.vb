' Runs a report query over the database view dbo.vw_OperationalCostReportPackrun and hands back
' the rows as a DataTable. A caller first fills the nested FilterArguments object. Each of its
' typed properties passes one condition on a view column to the base class, keyed by TABLE_NAME
' and a FieldNames constant. ListAsDataTable then gives that object to Torvovia.Core.Data, which
' builds the WHERE clause and the command and executes it with the system arguments and
' transaction stored by the constructor. FieldNames, ListAsDataTableColumnIndex and
' GetPropertysFieldName describe the same fifty view columns in three forms: as name constants, as
' positions and as a lookup from member names.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Runtime.CompilerServices
Imports DorleZa.Databases
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Collections.Generic

''' <summary>
''' Each instance keeps one system-arguments object and one transaction for its whole life. No
''' member other than the constructor assigns either field, so using a different transaction means
''' creating a new instance.
''' </summary>
<Global.System.Runtime.Serialization.DataContract()> _
Public Class vw_OperationalCostReportPackrun

  ''' <summary>
  ''' Handed unchanged to both CreateCommand and ExecuteDataTable on every query this instance runs.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' The same value goes to command creation and to execution. The constructor stores whatever the
  ''' caller passes, with no check.
  ''' </summary>
  Private mdbTransaction As Common.DbTransaction

  ''' <summary>
  ''' Used as the filter key by every FilterArguments property and returned by TableName. The SQL
  ''' strings in ListAsDataTable and OpenRecordSelect spell the view name out instead of using this
  ''' constant, so renaming the view means editing all of them.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_OperationalCostReportPackrun"

  ''' <summary>
  ''' Maps a member, by its Name alone, to the view column that a filter expression should use; the
  ''' member's declaring type is never checked. Each case returns its own input except
  ''' PackrunTypeId, which returns "PackrunTypeID" to match FieldNames.PackrunTypeId. A name outside
  ''' the fifty view columns falls to Case Else and throws NotSupportedException; examples are
  ''' "Total" or "CostLineType" from ListAsDataTable's result. A Nothing argument fails earlier, on
  ''' m.Name, with NullReferenceException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
    Select Case m.Name
      Case "Type"
        Return "Type"
      Case "TypeId"
        Return "TypeId"
      Case "PackrunOperationalCostId"
        Return "PackrunOperationalCostId"
      Case "PackrunCode"
        Return "PackrunCode"
      Case "SundryCostTypeId"
        Return "SundryCostTypeId"
      Case "VendorId"
        Return "VendorId"
      Case "VendorRate"
        Return "VendorRate"
      Case "InvoiceNumber"
        Return "InvoiceNumber"
      Case "Comment"
        Return "Comment"
      Case "Reference"
        Return "Reference"
      Case "InvoiceDate"
        Return "InvoiceDate"
      Case "Rate"
        Return "Rate"
      Case "Quantity"
        Return "Quantity"
      Case "Number"
        Return "Number"
      Case "DespatchDate"
        Return "DespatchDate"
      Case "OrderDate"
        Return "OrderDate"
      Case "EstimatedArrivalDate"
        Return "EstimatedArrivalDate"
      Case "RequiredDate"
        Return "RequiredDate"
      Case "PackrunStartDate"
        Return "PackrunStartDate"
      Case "PackrunEndDate"
        Return "PackrunEndDate"
      Case "ReceiptedDate"
        Return "ReceiptedDate"
      Case "CustomerCode"
        Return "CustomerCode"
      Case "CustomerDescription"
        Return "CustomerDescription"
      Case "SupplierCode"
        Return "SupplierCode"
      Case "SupplierDescription"
        Return "SupplierDescription"
      Case "FacilityCode"
        Return "FacilityCode"
      Case "FacilityDescription"
        Return "FacilityDescription"
      Case "GraderCode"
        Return "GraderCode"
      Case "GraderDescription"
        Return "GraderDescription"
      Case "ExternalReference"
        Return "ExternalReference"
      Case "ExternalLoadNumber"
        Return "ExternalLoadNumber"
      Case "SundryCostTypeCode"
        Return "SundryCostTypeCode"
      Case "SundryCostTypeDescription"
        Return "SundryCostTypeDescription"
      Case "OperationalCostGroupCode"
        Return "OperationalCostGroupCode"
      Case "OperationalCostGroupDescription"
        Return "OperationalCostGroupDescription"
      Case "ChargeMethodCode"
        Return "ChargeMethodCode"
      Case "ChargeMethodDescription"
        Return "ChargeMethodDescription"
      Case "VendorCode"
        Return "VendorCode"
      Case "VendorDescription"
        Return "VendorDescription"
      Case "OperationalCostGroupId"
        Return "OperationalCostGroupId"
      Case "FacilityId"
        Return "FacilityId"
      Case "GraderId"
        Return "GraderId"
      Case "PackrunId"
        Return "PackrunId"
      ' This is the only case whose result differs from the member name, because the column is
      ' spelt with a capital D. This line and FieldNames.PackrunTypeId must change together.
      Case "PackrunTypeId"
        Return "PackrunTypeID"
      Case "SupplierId"
        Return "SupplierId"
      Case "SupplierModuleId"
        Return "SupplierModuleId"
      Case "PlantingId"
        Return "PlantingId"
      Case "GstApplicable"
        Return "GstApplicable"
      Case "Paid"
        Return "Paid"
      Case "Exported"
        Return "Exported"
      ' Names that are not listed above throw here, so a new view column needs its own case before
      ' it can be used in filter expressions.
      Case Else
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Uses the runtime type, so a subclass reports its own name. For this class the text is
  ''' "vw_OperationalCostReportPackrun", the same as TABLE_NAME.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function

#Region "CRUD stuff"

  ''' <summary>
  ''' Instance access to TABLE_NAME, for code that holds an object rather than the type.
  ''' </summary>
  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Builds the query from a SELECT, a WHERE clause derived from filterArgs, a GROUP BY and an
  ''' empty ORDER BY, and lets Torvovia.Core.Data compose and execute them. filterArgs is read
  ''' twice: once to produce the clause and again by CreateCommand alongside that clause.
  ''' </summary>
  Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    ' Left empty, so no ORDER BY is requested. By SQL rules the row order of the result is then
    ' undefined, and callers that need an order must sort the DataTable themselves.
    Dim orderBy As String = String.Empty
    Dim grouping As String = String.Empty

    Dim whereClause As String

    ' Derived only from filterArgs; this method adds no conditions of its own.
    whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    ' Returns forty-three columns under these names rather than the FieldNames list. Type comes
    ' back as CostLineType, and the two SundryCostType columns as OperationalCostTypeCode and
    ' OperationalCostTypeDescription. Total is computed per row as Rate times Quantity, cast to
    ' DECIMAL(16, 6); for example Rate 12.5 and Quantity 3 give Total 37.500000. VendorDueDate and
    ' the accounting columns have no FieldNames constant or filter property, and the ID columns
    ' are not returned, so read this result by these names.
    Dim sqlSelect As String = "SELECT  dbo.vw_OperationalCostReportPackrun.Type AS CostLineType, dbo.vw_OperationalCostReportPackrun.InvoiceNumber, dbo.vw_OperationalCostReportPackrun.Comment, dbo.vw_OperationalCostReportPackrun.Reference, dbo.vw_OperationalCostReportPackrun.VendorDueDate, dbo.vw_OperationalCostReportPackrun.Rate, dbo.vw_OperationalCostReportPackrun.Quantity, dbo.vw_OperationalCostReportPackrun.Number, dbo.vw_OperationalCostReportPackrun.DespatchDate, dbo.vw_OperationalCostReportPackrun.OrderDate, dbo.vw_OperationalCostReportPackrun.EstimatedArrivalDate, dbo.vw_OperationalCostReportPackrun.RequiredDate, dbo.vw_OperationalCostReportPackrun.PackrunStartDate, dbo.vw_OperationalCostReportPackrun.PackrunEndDate, dbo.vw_OperationalCostReportPackrun.ReceiptedDate, dbo.vw_OperationalCostReportPackrun.CustomerCode, dbo.vw_OperationalCostReportPackrun.CustomerDescription, dbo.vw_OperationalCostReportPackrun.SupplierCode, dbo.vw_OperationalCostReportPackrun.SupplierDescription, dbo.vw_OperationalCostReportPackrun.FacilityCode, dbo.vw_OperationalCostReportPackrun.FacilityDescription, dbo.vw_OperationalCostReportPackrun.GraderCode, dbo.vw_OperationalCostReportPackrun.GraderDescription, dbo.vw_OperationalCostReportPackrun.ExternalReference, dbo.vw_OperationalCostReportPackrun.ExternalLoadNumber, dbo.vw_OperationalCostReportPackrun.SundryCostTypeCode AS OperationalCostTypeCode, dbo.vw_OperationalCostReportPackrun.SundryCostTypeDescription AS OperationalCostTypeDescription, dbo.vw_OperationalCostReportPackrun.OperationalCostGroupCode, dbo.vw_OperationalCostReportPackrun.OperationalCostGroupDescription, dbo.vw_OperationalCostReportPackrun.ChargeMethodCode, dbo.vw_OperationalCostReportPackrun.ChargeMethodDescription, dbo.vw_OperationalCostReportPackrun.VendorCode, dbo.vw_OperationalCostReportPackrun.VendorDescription, dbo.vw_OperationalCostReportPackrun.GstApplicable, CAST(dbo.vw_OperationalCostReportPackrun.Rate * dbo.vw_OperationalCostReportPackrun.Quantity AS DECIMAL(16, 6)) AS Total, dbo.vw_OperationalCostReportPackrun.Paid, dbo.vw_OperationalCostReportPackrun.Exported, dbo.vw_OperationalCostReportPackrun.CreditToCustomer, dbo.vw_OperationalCostReportPackrun.AccountingCode, dbo.vw_OperationalCostReportPackrun.AccountingDescription, dbo.vw_OperationalCostReportPackrun.AccountingTaxType, dbo.vw_OperationalCostReportPackrun.AlternateAccountingCode, dbo.vw_OperationalCostReportPackrun.AlternateAccountingTaxType FROM dbo.vw_OperationalCostReportPackrun"

    ' Lists every selected column except the computed Total. SQL allows that omission because
    ' Total depends only on the grouped Rate and Quantity. Grouping by every output column with no
    ' aggregate makes the query behave like SELECT DISTINCT: two cost lines whose forty-two listed
    ' values all match come back as one row. Any column added to the SELECT must be added here as
    ' well, or the database rejects the query.
    grouping = "GROUP BY vw_OperationalCostReportPackrun.Type, vw_OperationalCostReportPackrun.InvoiceNumber, vw_OperationalCostReportPackrun.Comment, vw_OperationalCostReportPackrun.Reference, vw_OperationalCostReportPackrun.VendorDueDate, vw_OperationalCostReportPackrun.Rate, vw_OperationalCostReportPackrun.Quantity, vw_OperationalCostReportPackrun.Number, vw_OperationalCostReportPackrun.DespatchDate, vw_OperationalCostReportPackrun.OrderDate, vw_OperationalCostReportPackrun.EstimatedArrivalDate, vw_OperationalCostReportPackrun.RequiredDate, vw_OperationalCostReportPackrun.PackrunStartDate, vw_OperationalCostReportPackrun.PackrunEndDate, vw_OperationalCostReportPackrun.ReceiptedDate, vw_OperationalCostReportPackrun.CustomerCode, vw_OperationalCostReportPackrun.CustomerDescription, vw_OperationalCostReportPackrun.SupplierCode, vw_OperationalCostReportPackrun.SupplierDescription, vw_OperationalCostReportPackrun.FacilityCode, vw_OperationalCostReportPackrun.FacilityDescription, vw_OperationalCostReportPackrun.GraderCode, vw_OperationalCostReportPackrun.GraderDescription, vw_OperationalCostReportPackrun.ExternalReference, vw_OperationalCostReportPackrun.ExternalLoadNumber, vw_OperationalCostReportPackrun.SundryCostTypeCode, vw_OperationalCostReportPackrun.SundryCostTypeDescription, vw_OperationalCostReportPackrun.OperationalCostGroupCode, vw_OperationalCostReportPackrun.OperationalCostGroupDescription, vw_OperationalCostReportPackrun.ChargeMethodCode, vw_OperationalCostReportPackrun.ChargeMethodDescription, vw_OperationalCostReportPackrun.VendorCode, vw_OperationalCostReportPackrun.VendorDescription, vw_OperationalCostReportPackrun.GstApplicable, vw_OperationalCostReportPackrun.Paid, vw_OperationalCostReportPackrun.Exported, vw_OperationalCostReportPackrun.CreditToCustomer, vw_OperationalCostReportPackrun.AccountingCode, vw_OperationalCostReportPackrun.AccountingDescription, vw_OperationalCostReportPackrun.AccountingTaxType, vw_OperationalCostReportPackrun.AlternateAccountingCode, vw_OperationalCostReportPackrun.AlternateAccountingTaxType"

    ' Declared outside the Using block so the table stays reachable after the command has been
    ' disposed.
    Dim dt As DataTable
    Try
      ' Using disposes the command when the block ends, including when ExecuteDataTable throws.
      ' The DataTable it returned is held in dt and outlives the command.
      Using command As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, whereClause, orderBy, grouping)
        dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
      End Using
      Return dt
    Catch ex As Exception
      ' A failure while building the clause, the command or the result reaches callers as a plain
      ' System.Exception holding only the original message. The original type, inner exception and
      ' stack trace are not attached, so a caller cannot catch a narrower type, such as a
      ' DbException, from this method.
      Throw New System.Exception(ex.Message)
    End Try
  End Function

#End Region

  ''' <summary>
  ''' Stores both arguments exactly as given; every later query on this instance uses them.
  ''' </summary>
  Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' Gives the positions of the fifty view columns in the order used by FieldNames, ToArray and
  ''' OpenRecordSelect, from Type = 0 to Exported = 49. So PackrunId = 42 indexes the forty-third
  ''' column of an OpenRecordSelect result and of the ToArray array. The positions do not line up
  ''' with ListAsDataTable's result: its second column is InvoiceNumber, while TypeId here is 1.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    [Type]
    TypeId
    PackrunOperationalCostId
    PackrunCode
    SundryCostTypeId
    VendorId
    VendorRate
    InvoiceNumber
    Comment
    Reference
    InvoiceDate
    Rate
    Quantity
    Number
    DespatchDate
    OrderDate
    EstimatedArrivalDate
    RequiredDate
    PackrunStartDate
    PackrunEndDate
    ReceiptedDate
    CustomerCode
    CustomerDescription
    SupplierCode
    SupplierDescription
    FacilityCode
    FacilityDescription
    GraderCode
    GraderDescription
    ExternalReference
    ExternalLoadNumber
    SundryCostTypeCode
    SundryCostTypeDescription
    OperationalCostGroupCode
    OperationalCostGroupDescription
    ChargeMethodCode
    ChargeMethodDescription
    VendorCode
    VendorDescription
    OperationalCostGroupId
    FacilityId
    GraderId
    PackrunId
    PackrunTypeId
    SupplierId
    SupplierModuleId
    PlantingId
    GstApplicable
    Paid
    Exported
  End Enum

  ''' <summary>
  ''' Column-name constants that callers and FilterArguments use instead of string literals. Each
  ''' value equals its constant's name except PackrunTypeId, whose value ends in a capital D.
  ''' </summary>
  Public Class FieldNames
    'list of fields excluding blobs (text & image datatypes)
    Public Const [Type] As String = "Type"
    Public Const TypeId As String = "TypeId"
    Public Const PackrunOperationalCostId As String = "PackrunOperationalCostId"
    Public Const PackrunCode As String = "PackrunCode"
    Public Const SundryCostTypeId As String = "SundryCostTypeId"
    Public Const VendorId As String = "VendorId"
    Public Const VendorRate As String = "VendorRate"
    Public Const InvoiceNumber As String = "InvoiceNumber"
    Public Const Comment As String = "Comment"
    Public Const Reference As String = "Reference"
    Public Const InvoiceDate As String = "InvoiceDate"
    Public Const Rate As String = "Rate"
    Public Const Quantity As String = "Quantity"
    Public Const Number As String = "Number"
    Public Const DespatchDate As String = "DespatchDate"
    Public Const OrderDate As String = "OrderDate"
    Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
    Public Const RequiredDate As String = "RequiredDate"
    Public Const PackrunStartDate As String = "PackrunStartDate"
    Public Const PackrunEndDate As String = "PackrunEndDate"
    Public Const ReceiptedDate As String = "ReceiptedDate"
    Public Const CustomerCode As String = "CustomerCode"
    Public Const CustomerDescription As String = "CustomerDescription"
    Public Const SupplierCode As String = "SupplierCode"
    Public Const SupplierDescription As String = "SupplierDescription"
    Public Const FacilityCode As String = "FacilityCode"
    Public Const FacilityDescription As String = "FacilityDescription"
    Public Const GraderCode As String = "GraderCode"
    Public Const GraderDescription As String = "GraderDescription"
    Public Const ExternalReference As String = "ExternalReference"
    Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
    Public Const SundryCostTypeCode As String = "SundryCostTypeCode"
    Public Const SundryCostTypeDescription As String = "SundryCostTypeDescription"
    Public Const OperationalCostGroupCode As String = "OperationalCostGroupCode"
    Public Const OperationalCostGroupDescription As String = "OperationalCostGroupDescription"
    Public Const ChargeMethodCode As String = "ChargeMethodCode"
    Public Const ChargeMethodDescription As String = "ChargeMethodDescription"
    Public Const VendorCode As String = "VendorCode"
    Public Const VendorDescription As String = "VendorDescription"
    Public Const OperationalCostGroupId As String = "OperationalCostGroupId"
    Public Const FacilityId As String = "FacilityId"
    Public Const GraderId As String = "GraderId"
    Public Const PackrunId As String = "PackrunId"
    ''' <summary>
    ''' Must keep the capital D, because GetPropertysFieldName returns the same text and both
    ''' PackrunTypeId filter properties are keyed by this value.
    ''' </summary>
    Public Const PackrunTypeId As String = "PackrunTypeID"
    Public Const SupplierId As String = "SupplierId"
    Public Const SupplierModuleId As String = "SupplierModuleId"
    Public Const PlantingId As String = "PlantingId"
    Public Const GstApplicable As String = "GstApplicable"
    Public Const Paid As String = "Paid"
    Public Const Exported As String = "Exported"

    ''' <summary>
    ''' Selects the same fifty columns as the constants above, in the same order, with no WHERE
    ''' clause and no aliases, so ListAsDataTableColumnIndex values are positions in its result.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  Type, TypeId, PackrunOperationalCostId, PackrunCode, SundryCostTypeId, VendorId, VendorRate, InvoiceNumber, Comment, Reference, InvoiceDate, Rate, Quantity, Number, DespatchDate, OrderDate, EstimatedArrivalDate, RequiredDate, PackrunStartDate, PackrunEndDate, ReceiptedDate, CustomerCode, CustomerDescription, SupplierCode, SupplierDescription, FacilityCode, FacilityDescription, GraderCode, GraderDescription, ExternalReference, ExternalLoadNumber, SundryCostTypeCode, SundryCostTypeDescription, OperationalCostGroupCode, OperationalCostGroupDescription, ChargeMethodCode, ChargeMethodDescription, VendorCode, VendorDescription, OperationalCostGroupId, FacilityId, GraderId, PackrunId, PackrunTypeID, SupplierId, SupplierModuleId, PlantingId, GstApplicable, Paid, Exported FROM dbo.vw_OperationalCostReportPackrun"

    'list of all the fields in the database table/view, blobs included 
    Public Shared Function ToArray() As String()
      ' Builds a new fifty-element array on each call, so a caller may change or sort it without
      ' affecting later calls. Element i is the column at ListAsDataTableColumnIndex i; for
      ' example, index 11 (ListAsDataTableColumnIndex.Rate) holds "Rate".
      Return New String() {Type _
      , TypeId _
      , PackrunOperationalCostId _
      , PackrunCode _
      , SundryCostTypeId _
      , VendorId _
      , VendorRate _
      , InvoiceNumber _
      , Comment _
      , Reference _
      , InvoiceDate _
      , Rate _
      , Quantity _
      , Number _
      , DespatchDate _
      , OrderDate _
      , EstimatedArrivalDate _
      , RequiredDate _
      , PackrunStartDate _
      , PackrunEndDate _
      , ReceiptedDate _
      , CustomerCode _
      , CustomerDescription _
      , SupplierCode _
      , SupplierDescription _
      , FacilityCode _
      , FacilityDescription _
      , GraderCode _
      , GraderDescription _
      , ExternalReference _
      , ExternalLoadNumber _
      , SundryCostTypeCode _
      , SundryCostTypeDescription _
      , OperationalCostGroupCode _
      , OperationalCostGroupDescription _
      , ChargeMethodCode _
      , ChargeMethodDescription _
      , VendorCode _
      , VendorDescription _
      , OperationalCostGroupId _
      , FacilityId _
      , GraderId _
      , PackrunId _
      , PackrunTypeId _
      , SupplierId _
      , SupplierModuleId _
      , PlantingId _
      , GstApplicable _
      , Paid _
      , Exported _
      }
    End Function

  End Class ' Of FieldNames

  ''' <summary>
  ''' Typed front end to the base FilterArguments. Every getter calls GetFilterValue with
  ''' TABLE_NAME, a FieldNames constant and a fallback, and every setter calls SetFilter with the
  ''' same key, a DbType, the value and the operator. For example, f.Rate("&gt;") = 10D passes
  ''' "&gt;" and 10 for the Rate column. ListAsDataTable turns the collected conditions into its
  ''' WHERE clause.
  ''' </summary>
  Public Class FilterArguments
    Inherits Torvovia.Core.FilterArguments

    ''' <summary>
    ''' Only this property carries the DisplayName and RadPropertyKey attributes, both naming the
    ''' Type column under TABLE_NAME. String getters in this class fall back to an empty string,
    ''' while the numeric, date and Boolean getters pass Nothing.
    ''' </summary>
    <DisplayName("False")>
    <RadPropertyKey(TABLE_NAME, FieldNames.[Type])>
    Public Property [Type](Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.[Type], "")
      End Get
      Set(value As String)
        ' Every string filter except GraderCode and GraderDescription is passed as
        ' DbType.AnsiString, the non-Unicode string type.
        SetFilter(TABLE_NAME, FieldNames.[Type], DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' No getter in this class forwards arithOperator, so TypeId("&gt;") and TypeId() read back the
    ''' same key.
    ''' </summary>
    Public Property TypeId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TypeId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Targets the same column as the scalar TypeId, but is write-only and passes the list with the
    ''' name "TypeIds" in both trailing arguments. Every list setter here repeats its own plural
    ''' name twice in the same way.
    ''' </summary>
    Public WriteOnly Property TypeIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value, arithOperator, "TypeIds", "TypeIds")
      End Set
    End Property

    ''' <summary>
    ''' Integer columns are passed as DbType.Int32, and the scalar property and its list counterpart
    ''' share one column key.
    ''' </summary>
    Public Property PackrunOperationalCostId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunOperationalCostId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PackrunOperationalCostId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PackrunOperationalCostIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.PackrunOperationalCostId, DbType.Int32, value, arithOperator, "PackrunOperationalCostIds", "PackrunOperationalCostIds")
      End Set
    End Property

    ''' <summary>
    ''' PackrunCode is a view column that ListAsDataTable does not return, so this filter narrows
    ''' the report by a value the result does not show.
    ''' </summary>
    Public Property PackrunCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.PackrunCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property SundryCostTypeId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SundryCostTypeId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property SundryCostTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
      End Set
    End Property

    Public Property VendorId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VendorId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.VendorId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filters on the numeric VendorId. The text columns VendorCode and VendorDescription have
    ''' separate string filters further down.
    ''' </summary>
    Public WriteOnly Property VendorIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.VendorId, DbType.Int32, value, arithOperator, "VendorIds", "VendorIds")
      End Set
    End Property

    ''' <summary>
    ''' Decimal filters go out as DbType.Decimal. VendorRate is another view column missing from
    ''' ListAsDataTable's output.
    ''' </summary>
    Public Property VendorRate(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.VendorRate, Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.VendorRate, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property InvoiceNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Comment(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Comment, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Reference(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Reference, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Reference, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Date filters use DbType.DateTime. InvoiceDate itself is not among the columns
    ''' ListAsDataTable returns.
    ''' </summary>
    Public Property InvoiceDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.InvoiceDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Passes both ends to SetDateRange without an operator. The two dates are handed on in the
    ''' order given, with no check here that fromDate is not after toDate.
    ''' </summary>
    Public Sub InvoiceDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Rate and Quantity are the two factors of ListAsDataTable's computed Total. Total has no
    ''' filter property of its own, and GetPropertysFieldName rejects it.
    ''' </summary>
    Public Property Rate(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property Quantity(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Number is a text column passed as DbType.AnsiString, so an operator such as "&gt;" compares
    ''' strings. Under text ordering "9" sorts after "10".
    ''' </summary>
    Public Property Number(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Number, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Number, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Each of the eight date columns in this class has an operator-based property and exactly one
    ''' RangeSet method.
    ''' </summary>
    Public Property DespatchDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DespatchDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
    End Sub

    Public Property OrderDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.OrderDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub OrderDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
    End Sub

    Public Property EstimatedArrivalDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EstimatedArrivalDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub EstimatedArrivalDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
    End Sub

    Public Property RequiredDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.RequiredDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub RequiredDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)
    End Sub

    Public Property PackrunStartDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackrunStartDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.PackrunStartDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub PackrunStartDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.PackrunStartDate, fromDate, toDate)
    End Sub

    Public Property PackrunEndDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackrunEndDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.PackrunEndDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub PackrunEndDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.PackrunEndDate, fromDate, toDate)
    End Sub

    Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ReceiptedDate, Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The last of the eight range setters; like the others, it only forwards the key and both
    ''' dates.
    ''' </summary>
    Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' CustomerCode and CustomerDescription are returned by ListAsDataTable under these same names,
    ''' so filter values can be compared with the result's columns directly.
    ''' </summary>
    Public Property CustomerCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property CustomerDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property SupplierCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property SupplierDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property FacilityCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property FacilityDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property GraderCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderCode, "")
      End Get
      Set(value As String)
        ' GraderCode and GraderDescription are the only string filters passed as DbType.String,
        ' the Unicode string type, instead of DbType.AnsiString.
        SetFilter(TABLE_NAME, FieldNames.GraderCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property GraderDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ExternalReference(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalReference, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ExternalReference, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ExternalLoadNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalLoadNumber, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ExternalLoadNumber, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The filter keys on the view's name SundryCostTypeCode, while ListAsDataTable returns this
    ''' column as OperationalCostTypeCode. SundryCostTypeDescription is split the same way.
    ''' </summary>
    Public Property SundryCostTypeCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SundryCostTypeCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SundryCostTypeCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property SundryCostTypeDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SundryCostTypeDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SundryCostTypeDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property OperationalCostGroupCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OperationalCostGroupCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property OperationalCostGroupDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OperationalCostGroupDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ChargeMethodCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ChargeMethodCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ChargeMethodCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ChargeMethodDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ChargeMethodDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ChargeMethodDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property VendorCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.VendorCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property VendorDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.VendorDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The ID filters from here down to PlantingId all name view columns that ListAsDataTable does
    ''' not return. Each one is paired with a list setter for several IDs.
    ''' </summary>
    Public Property OperationalCostGroupId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OperationalCostGroupId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property OperationalCostGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupId, DbType.Int32, value, arithOperator, "OperationalCostGroupIds", "OperationalCostGroupIds")
      End Set
    End Property

    Public Property FacilityId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property FacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
      End Set
    End Property

    Public Property GraderId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GraderId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property GraderIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator, "GraderIds", "GraderIds")
      End Set
    End Property

    Public Property PackrunId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
      End Set
    End Property

    ''' <summary>
    ''' Keyed by FieldNames.PackrunTypeId, whose value is "PackrunTypeID", so this property and
    ''' PackrunTypeIds both refer to the capital-D column.
    ''' </summary>
    Public Property PackrunTypeId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunTypeId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PackrunTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator, "PackrunTypeIds", "PackrunTypeIds")
      End Set
    End Property

    Public Property SupplierId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
      End Set
    End Property

    Public Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierModuleId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property SupplierModuleIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
      End Set
    End Property

    Public Property PlantingId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        'Set filter for array of values - will result in [field] IN (value1, value2, valu3)
        SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
      End Set
    End Property

    ''' <summary>
    ''' Boolean filters use DbType.Boolean. GstApplicable, Paid and Exported are also returned and
    ''' grouped by ListAsDataTable.
    ''' </summary>
    Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The operator defaults to "=", but it is still free text handed to SetFilter, as for every
    ''' other property.
    ''' </summary>
    Public Property Paid(Optional arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Paid, Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, FieldNames.Paid, DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property Exported(Optional arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Calls only the base constructor and sets no condition here. Conditions are added only when
    ''' the setters or range methods above are called.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

  End Class

End Class
