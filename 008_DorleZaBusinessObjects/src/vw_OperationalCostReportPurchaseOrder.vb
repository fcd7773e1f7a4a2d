' Gives read-only access to the database view dbo.vw_OperationalCostReportPurchaseOrder, which
' holds operational cost lines tied to purchase orders. A caller fills a FilterArguments object,
' whose property setters record column conditions under this view's name. It then passes that
' object to ListAsDataTable on an instance built with the system arguments and a transaction.
' ListAsDataTable turns the conditions into a WHERE clause through the Torvovia data library, adds
' a fixed select list with a computed Total and a GROUP BY over every other returned column, and
' returns the rows as a DataTable. FieldNames, ToArray, GetPropertysFieldName and
' ListAsDataTableColumnIndex give matching names and ordinals for the 48 columns named in
' FieldNames.
Imports System
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects.SharedFunctions


''' <summary>
''' Instances hold no row data, only the context and transaction that ListAsDataTable needs. One
''' instance can therefore run any number of listings with different FilterArguments objects, one
''' after another.
''' </summary>
<DataContractAttribute()> _
Public Class vw_OperationalCostReportPurchaseOrder

#Region "Class scope variables"
	''' <summary>
	''' System arguments handed to both CreateCommand and ExecuteDataTable for every listing. They
	''' are assigned only in the constructor and never replaced afterwards.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Transaction passed to both CreateCommand and ExecuteDataTable, so a listing can take part in
	''' the caller's transaction. It is assigned only in the constructor, so the caller owns its
	''' lifetime and must keep it open while listings run.
	''' </summary>
	Private mdbTransaction As DbTransaction
#End Region

	' constant for table name
	Public Const TABLE_NAME As String = "vw_OperationalCostReportPurchaseOrder"

	' constants for field names
	Public Class FieldNames
		''' <summary>
		''' Each constant's value equals both its own name and the view's column name.
		''' GetPropertysFieldName, the filter properties and the column index enum all rely on that,
		''' so the value must stay the real column name even if the constant is renamed.
		''' </summary>
		Public Const Type As String = "Type"
		Public Const TypeId As String = "TypeId"
		Public Const PurchaseOrderSundryCostId As String = "PurchaseOrderSundryCostId"
		Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
		Public Const VendorId As String = "VendorId"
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
		Public Const SupplierId As String = "SupplierId"
		Public Const PlantingId As String = "PlantingId"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const GstApplicable As String = "GstApplicable"
		Public Const PurchaseOrderId As String = "PurchaseOrderId"
		Public Const SundryCostTypeId As String = "SundryCostTypeId"
		Public Const VendorRate As String = "VendorRate"
		Public Const Paid As String = "Paid"
		Public Const Exported As String = "Exported"

		''' <summary>
		''' Selects the 48 FieldNames columns in the same order as ToArray and
		''' ListAsDataTableColumnIndex, with no condition, so a row read through it can be indexed
		''' by the enum. A column added to the view has to be added here, in ToArray and in the enum
		''' together to keep the three aligned.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  Type, TypeId, PurchaseOrderSundryCostId, InwardsReceiptNumber, VendorId, InvoiceNumber, Comment, Reference, InvoiceDate, Rate, Quantity, Number, DespatchDate, OrderDate, EstimatedArrivalDate, RequiredDate, PackrunStartDate, PackrunEndDate, ReceiptedDate, CustomerCode, CustomerDescription, SupplierCode, SupplierDescription, FacilityCode, FacilityDescription, GraderCode, GraderDescription, ExternalReference, ExternalLoadNumber, SundryCostTypeCode, SundryCostTypeDescription, OperationalCostGroupCode, OperationalCostGroupDescription, ChargeMethodCode, ChargeMethodDescription, VendorCode, VendorDescription, OperationalCostGroupId, FacilityId, SupplierId, PlantingId, SupplierModuleId, GstApplicable, PurchaseOrderId, SundryCostTypeId, VendorRate, Paid, Exported FROM dbo.vw_OperationalCostReportPurchaseOrder"

           ''' <summary>
           ''' Builds a new array on each call, so a caller may change it without affecting later
           ''' calls. Element i is the column whose ListAsDataTableColumnIndex value is i; for
           ''' example, element 9 is Rate and element 47 is Exported.
           ''' </summary>
           Public Shared Function ToArray() As String()
              Return New String() {Type, TypeId, PurchaseOrderSundryCostId, InwardsReceiptNumber, VendorId, InvoiceNumber, Comment, Reference, InvoiceDate, Rate, Quantity, Number, DespatchDate, OrderDate, EstimatedArrivalDate, RequiredDate, PackrunStartDate, PackrunEndDate, ReceiptedDate, CustomerCode, CustomerDescription, SupplierCode, SupplierDescription, FacilityCode, FacilityDescription, GraderCode, GraderDescription, ExternalReference, ExternalLoadNumber, SundryCostTypeCode, SundryCostTypeDescription, OperationalCostGroupCode, OperationalCostGroupDescription, ChargeMethodCode, ChargeMethodDescription, VendorCode, VendorDescription, OperationalCostGroupId, FacilityId, SupplierId, PlantingId, SupplierModuleId, GstApplicable, PurchaseOrderId, SundryCostTypeId, VendorRate, Paid, Exported}
           End Function
	End Class


	''' <summary>
	''' Maps a reflected member to its view column by its exact name; as the error text shows, it
	''' serves filter expressions. Because every constant equals its name, a known name comes back
	''' unchanged, e.g. a member named "Rate" returns "Rate". It is Shared, so it needs no instance,
	''' context or database access.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		' Each Case returns the constant of the same name. Case order has no effect because all 48
		' names are distinct.
		Select Case m.Name
	Case "Type"
		Return FieldNames.Type
	Case "TypeId"
		Return FieldNames.TypeId
	Case "PurchaseOrderSundryCostId"
		Return FieldNames.PurchaseOrderSundryCostId
	Case "InwardsReceiptNumber"
		Return FieldNames.InwardsReceiptNumber
	Case "VendorId"
		Return FieldNames.VendorId
	Case "InvoiceNumber"
		Return FieldNames.InvoiceNumber
	Case "Comment"
		Return FieldNames.Comment
	Case "Reference"
		Return FieldNames.Reference
	Case "InvoiceDate"
		Return FieldNames.InvoiceDate
	Case "Rate"
		Return FieldNames.Rate
	Case "Quantity"
		Return FieldNames.Quantity
	Case "Number"
		Return FieldNames.Number
	Case "DespatchDate"
		Return FieldNames.DespatchDate
	Case "OrderDate"
		Return FieldNames.OrderDate
	Case "EstimatedArrivalDate"
		Return FieldNames.EstimatedArrivalDate
	Case "RequiredDate"
		Return FieldNames.RequiredDate
	Case "PackrunStartDate"
		Return FieldNames.PackrunStartDate
	Case "PackrunEndDate"
		Return FieldNames.PackrunEndDate
	Case "ReceiptedDate"
		Return FieldNames.ReceiptedDate
	Case "CustomerCode"
		Return FieldNames.CustomerCode
	Case "CustomerDescription"
		Return FieldNames.CustomerDescription
	Case "SupplierCode"
		Return FieldNames.SupplierCode
	Case "SupplierDescription"
		Return FieldNames.SupplierDescription
	Case "FacilityCode"
		Return FieldNames.FacilityCode
	Case "FacilityDescription"
		Return FieldNames.FacilityDescription
	Case "GraderCode"
		Return FieldNames.GraderCode
	Case "GraderDescription"
		Return FieldNames.GraderDescription
	Case "ExternalReference"
		Return FieldNames.ExternalReference
	Case "ExternalLoadNumber"
		Return FieldNames.ExternalLoadNumber
	Case "SundryCostTypeCode"
		Return FieldNames.SundryCostTypeCode
	Case "SundryCostTypeDescription"
		Return FieldNames.SundryCostTypeDescription
	Case "OperationalCostGroupCode"
		Return FieldNames.OperationalCostGroupCode
	Case "OperationalCostGroupDescription"
		Return FieldNames.OperationalCostGroupDescription
	Case "ChargeMethodCode"
		Return FieldNames.ChargeMethodCode
	Case "ChargeMethodDescription"
		Return FieldNames.ChargeMethodDescription
	Case "VendorCode"
		Return FieldNames.VendorCode
	Case "VendorDescription"
		Return FieldNames.VendorDescription
	Case "OperationalCostGroupId"
		Return FieldNames.OperationalCostGroupId
	Case "FacilityId"
		Return FieldNames.FacilityId
	Case "SupplierId"
		Return FieldNames.SupplierId
	Case "PlantingId"
		Return FieldNames.PlantingId
	Case "SupplierModuleId"
		Return FieldNames.SupplierModuleId
	Case "GstApplicable"
		Return FieldNames.GstApplicable
	Case "PurchaseOrderId"
		Return FieldNames.PurchaseOrderId
	Case "SundryCostTypeId"
		Return FieldNames.SundryCostTypeId
	Case "VendorRate"
		Return FieldNames.VendorRate
	Case "Paid"
		Return FieldNames.Paid
	Case "Exported"
		Return FieldNames.Exported
               ' Any other name lands here and raises NotSupportedException naming the member.
               ' This includes the columns that only ListAsDataTable returns, such as
               ' VendorDueDate, CreditToCustomer or the accounting columns, and the Total alias.
               Case Else
           Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
End Select
End Function

	' return table name
	Public Overrides Function ToString() As String
		' Uses the runtime type's name, which for this class is the same text as TABLE_NAME. A
		' derived class would report its own name here, while TableName keeps returning the view
		' name.
		Return Me.GetType.Name
	End Function

	' return table name
	Public ReadOnly Property TableName() As String
		Get
			' Always the view-name constant, whatever the runtime type, unlike ToString.
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Runs the report query for the given filters and returns the rows as a DataTable. Its columns
	''' follow the select list below, not FieldNames, so ListAsDataTableColumnIndex ordinals do not
	''' line up with this result: ordinal 1 here holds InvoiceNumber, not TypeId.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
           Dim innerSqlStatement As String = String.Empty
           Dim groupByStatement As String = String.Empty
           ' The WHERE text is built by the Torvovia data library from the conditions held in
           ' filterArgs. In SQL, a WHERE condition may test view columns that the select list
           ' leaves out, such as TypeId, VendorId or PurchaseOrderId.
           Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
           ' Type comes back under the alias CostLineType, and SundryCostTypeCode and
           ' SundryCostTypeDescription come back as OperationalCostTypeCode and
           ' OperationalCostTypeDescription, so code reading the table must use the aliases. Total
           ' is Rate times Quantity cast to DECIMAL(16, 6); for example, Rate 2.5 and Quantity 4
           ' give 10.000000. VendorDueDate, CreditToCustomer and the accounting columns appear
           ' here but have no FieldNames constant or filter property.
           Dim sqlStatement As String = "SELECT  dbo.vw_OperationalCostReportPurchaseOrder.Type AS CostLineType, dbo.vw_OperationalCostReportPurchaseOrder.InvoiceNumber, dbo.vw_OperationalCostReportPurchaseOrder.Comment, dbo.vw_OperationalCostReportPurchaseOrder.Reference, dbo.vw_OperationalCostReportPurchaseOrder.VendorDueDate, dbo.vw_OperationalCostReportPurchaseOrder.Rate, dbo.vw_OperationalCostReportPurchaseOrder.Quantity, dbo.vw_OperationalCostReportPurchaseOrder.Number, dbo.vw_OperationalCostReportPurchaseOrder.DespatchDate, dbo.vw_OperationalCostReportPurchaseOrder.OrderDate, dbo.vw_OperationalCostReportPurchaseOrder.EstimatedArrivalDate, dbo.vw_OperationalCostReportPurchaseOrder.RequiredDate, dbo.vw_OperationalCostReportPurchaseOrder.PackrunStartDate, dbo.vw_OperationalCostReportPurchaseOrder.PackrunEndDate, dbo.vw_OperationalCostReportPurchaseOrder.ReceiptedDate, dbo.vw_OperationalCostReportPurchaseOrder.CustomerCode, dbo.vw_OperationalCostReportPurchaseOrder.CustomerDescription, dbo.vw_OperationalCostReportPurchaseOrder.SupplierCode, dbo.vw_OperationalCostReportPurchaseOrder.SupplierDescription, dbo.vw_OperationalCostReportPurchaseOrder.FacilityCode, dbo.vw_OperationalCostReportPurchaseOrder.FacilityDescription, dbo.vw_OperationalCostReportPurchaseOrder.GraderCode, dbo.vw_OperationalCostReportPurchaseOrder.GraderDescription, dbo.vw_OperationalCostReportPurchaseOrder.ExternalReference, dbo.vw_OperationalCostReportPurchaseOrder.ExternalLoadNumber, dbo.vw_OperationalCostReportPurchaseOrder.SundryCostTypeCode AS OperationalCostTypeCode, dbo.vw_OperationalCostReportPurchaseOrder.SundryCostTypeDescription AS OperationalCostTypeDescription, dbo.vw_OperationalCostReportPurchaseOrder.OperationalCostGroupCode, dbo.vw_OperationalCostReportPurchaseOrder.OperationalCostGroupDescription, dbo.vw_OperationalCostReportPurchaseOrder.ChargeMethodCode, dbo.vw_OperationalCostReportPurchaseOrder.ChargeMethodDescription, dbo.vw_OperationalCostReportPurchaseOrder.VendorCode, dbo.vw_OperationalCostReportPurchaseOrder.VendorDescription, dbo.vw_OperationalCostReportPurchaseOrder.GstApplicable, CAST(dbo.vw_OperationalCostReportPurchaseOrder.Rate * dbo.vw_OperationalCostReportPurchaseOrder.Quantity AS DECIMAL(16, 6)) AS Total, dbo.vw_OperationalCostReportPurchaseOrder.VendorRate, dbo.vw_OperationalCostReportPurchaseOrder.Paid, dbo.vw_OperationalCostReportPurchaseOrder.Exported, dbo.vw_OperationalCostReportPurchaseOrder.CreditToCustomer, dbo.vw_OperationalCostReportPurchaseOrder.AccountingCode, dbo.vw_OperationalCostReportPurchaseOrder.AccountingDescription, dbo.vw_OperationalCostReportPurchaseOrder.AccountingTaxType, dbo.vw_OperationalCostReportPurchaseOrder.AlternateAccountingCode, dbo.vw_OperationalCostReportPurchaseOrder.AlternateAccountingTaxType FROM dbo.vw_OperationalCostReportPurchaseOrder"
           ' Groups on every selected column except Total, using original view names rather than
           ' aliases, so rows equal in all of them collapse into one. Lines that differ only in
           ' omitted columns, such as PurchaseOrderSundryCostId, merge this way. Total needs no
           ' aggregate because Rate and Quantity are both grouping columns. A column added to the
           ' select list must be added here as well, or the database rejects the query.
           groupByStatement = "GROUP BY vw_OperationalCostReportPurchaseOrder.Type, vw_OperationalCostReportPurchaseOrder.InvoiceNumber, vw_OperationalCostReportPurchaseOrder.Comment, vw_OperationalCostReportPurchaseOrder.Reference, vw_OperationalCostReportPurchaseOrder.VendorDueDate, vw_OperationalCostReportPurchaseOrder.Rate, vw_OperationalCostReportPurchaseOrder.Quantity, vw_OperationalCostReportPurchaseOrder.Number, vw_OperationalCostReportPurchaseOrder.DespatchDate, vw_OperationalCostReportPurchaseOrder.OrderDate, vw_OperationalCostReportPurchaseOrder.EstimatedArrivalDate, vw_OperationalCostReportPurchaseOrder.RequiredDate, vw_OperationalCostReportPurchaseOrder.PackrunStartDate, vw_OperationalCostReportPurchaseOrder.PackrunEndDate, vw_OperationalCostReportPurchaseOrder.ReceiptedDate, vw_OperationalCostReportPurchaseOrder.CustomerCode, vw_OperationalCostReportPurchaseOrder.CustomerDescription, vw_OperationalCostReportPurchaseOrder.SupplierCode, vw_OperationalCostReportPurchaseOrder.SupplierDescription, vw_OperationalCostReportPurchaseOrder.FacilityCode, vw_OperationalCostReportPurchaseOrder.FacilityDescription, vw_OperationalCostReportPurchaseOrder.GraderCode, vw_OperationalCostReportPurchaseOrder.GraderDescription, vw_OperationalCostReportPurchaseOrder.ExternalReference, vw_OperationalCostReportPurchaseOrder.ExternalLoadNumber, vw_OperationalCostReportPurchaseOrder.SundryCostTypeCode, vw_OperationalCostReportPurchaseOrder.SundryCostTypeDescription, vw_OperationalCostReportPurchaseOrder.OperationalCostGroupCode, vw_OperationalCostReportPurchaseOrder.OperationalCostGroupDescription, vw_OperationalCostReportPurchaseOrder.ChargeMethodCode, vw_OperationalCostReportPurchaseOrder.ChargeMethodDescription, vw_OperationalCostReportPurchaseOrder.VendorCode, vw_OperationalCostReportPurchaseOrder.VendorDescription, vw_OperationalCostReportPurchaseOrder.GstApplicable, vw_OperationalCostReportPurchaseOrder.VendorRate, vw_OperationalCostReportPurchaseOrder.Paid, vw_OperationalCostReportPurchaseOrder.Exported, vw_OperationalCostReportPurchaseOrder.CreditToCustomer, vw_OperationalCostReportPurchaseOrder.AccountingCode, vw_OperationalCostReportPurchaseOrder.AccountingDescription, vw_OperationalCostReportPurchaseOrder.AccountingTaxType, vw_OperationalCostReportPurchaseOrder.AlternateAccountingCode, vw_OperationalCostReportPurchaseOrder.AlternateAccountingTaxType"
               Try
                   ' The stored system arguments and transaction go into both building and running
                   ' the command. The Using block disposes the command once the table is returned,
                   ' whether the read succeeds or throws.
                   Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlStatement, whereStatement, innerSqlStatement, groupByStatement)
                       ' The DataTable is a disconnected copy of the rows, so it stays usable
                       ' after the command is disposed.
                       Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                   End Using
               Catch ex As Exception
                   ' Rethrows as a plain Exception carrying only the message text. Callers
                   ' therefore see the message of a database or filter error but not its original
                   ' exception type, and must catch Exception to handle it.
                   Throw New Exception(ex.Message)
               End Try
       End Function

       ' constructor
       Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		' save incoming variables
		mSysArgs = sysArgs
		' Both values are kept exactly as given and reused for every later ListAsDataTable call on
		' this instance.
		mdbTransaction = transaction

	End Sub

	''' <summary>
	''' Filter class used to specify criteria when listing data
	''' </summary>
	Public Class FilterArguments
           Inherits Torvovia.Core.FilterArguments

           ''' <summary>
           ''' Each property below reads and writes a condition keyed by TABLE_NAME plus a
           ''' FieldNames column in the base Torvovia.Core.FilterArguments. The arithOperator index
           ''' defaults to "=", so filter.Rate("&gt;=") = 5D records Rate &gt;= 5. Type is bracketed
           ''' because Type is a reserved word in Visual Basic. It filters the view column Type,
           ''' which ListAsDataTable returns as CostLineType. Only this property carries the
           ''' DisplayName and RadPropertyKey attributes.
           ''' </summary>
           <System.ComponentModel.DisplayName("False")>
           <RadPropertyKey("vw_OperationalCostReportPurchaseOrder", "Type")>
           Public Property [Type](Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Type, "")
           End Get
		Set(value As String)
               ' AnsiString sends the value as a non-Unicode text parameter, stored together with
               ' the operator given in the index.
               SetFilter(TABLE_NAME, FieldNames.Type, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Single-value integer filter. Its getter passes 0 as the fallback to GetFilterValue, so a
       ''' filter set to 0 and one never set read back the same through this getter.
       ''' </summary>
       Public Property TypeId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TypeId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Write-only list form of the TypeId filter: nothing can be read back through it. It
       ''' targets the same TypeId column as the single-value property, and passes "TypeIds" as both
       ''' extra arguments of the list overload of SetFilter.
       ''' </summary>
       Public WriteOnly Property TypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value, arithOperator, "TypeIds", "TypeIds")
           End Set
       End Property

       ''' <summary>
       ''' PurchaseOrderSundryCostId is not in the ListAsDataTable select list. Two lines matching
       ''' this filter that agree in every returned column therefore come back as a single grouped
       ''' row.
       ''' </summary>
       Public Property PurchaseOrderSundryCostId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PurchaseOrderSundryCostId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.PurchaseOrderSundryCostId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property PurchaseOrderSundryCostIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.PurchaseOrderSundryCostId, DbType.Int32, value, arithOperator, "PurchaseOrderSundryCostIds", "PurchaseOrderSundryCostIds")
           End Set
       End Property

       Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.InwardsReceiptNumber, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VendorId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.VendorId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property VendorIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.VendorId, DbType.Int32, value, arithOperator, "VendorIds", "VendorIds")
           End Set
       End Property

       Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property Comment(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.Comment, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property Reference(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Reference, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.Reference, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Date filters send DbType.DateTime, which keeps the time of day, and read back
       ''' Date.MinValue as their fallback. An "=" test with a value carrying a time therefore
       ''' matches only rows with that exact date and time.
       ''' </summary>
       Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.InvoiceDate, Date.MinValue)
           End Get
           Set(ByVal value As Date)
               SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Sets a from/to condition on InvoiceDate through the base class's SetDateRange, as an
       ''' alternative to a single-operator InvoiceDate filter. The bounds are passed on in the
       ''' order given, with no check here that fromDate is not later than toDate.
       ''' </summary>
       Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
       End Sub

       ''' <summary>
       ''' Filters the view's own Rate column, not the computed Total of ListAsDataTable. Decimal
       ''' filters send DbType.Decimal and read back 0 as their fallback.
       ''' </summary>
       Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
           Get
               Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, 0)
           End Get
           Set(ByVal value As Decimal)
               SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
           End Set
       End Property

       Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
           Get
               Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0)
           End Get
           Set(ByVal value As Decimal)
               SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Number is filtered as text, so operators other than "=" compare it as a string. For
       ''' example, "10" sorts before "9", so Number("&gt;") = "9" does not match "10".
       ''' </summary>
       Public Property Number(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Number, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.Number, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DespatchDate, Date.MinValue)
           End Get
           Set(ByVal value As Date)
               SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
       End Sub

       Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.OrderDate, Date.MinValue)
           End Get
           Set(ByVal value As Date)
               SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
       End Sub

       Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EstimatedArrivalDate, Date.MinValue)
           End Get
           Set(ByVal value As Date)
               SetFilter(TABLE_NAME, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           SetDateRange(TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
       End Sub

       Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.RequiredDate, Date.MinValue)
           End Get
           Set(ByVal value As Date)
               SetFilter(TABLE_NAME, FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)
       End Sub

       ''' <summary>
       ''' A range on PackrunStartDate alone does not bound PackrunEndDate. To keep a whole packrun
       ''' inside a window, call both PackrunStartDateRangeSet and PackrunEndDateRangeSet.
       ''' </summary>
       Public Property PackrunStartDate(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackrunStartDate, Date.MinValue)
           End Get
           Set(ByVal value As Date)
               SetFilter(TABLE_NAME, FieldNames.PackrunStartDate, DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub PackrunStartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           SetDateRange(TABLE_NAME, FieldNames.PackrunStartDate, fromDate, toDate)
       End Sub

       Public Property PackrunEndDate(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackrunEndDate, Date.MinValue)
           End Get
           Set(ByVal value As Date)
               SetFilter(TABLE_NAME, FieldNames.PackrunEndDate, DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub PackrunEndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           SetDateRange(TABLE_NAME, FieldNames.PackrunEndDate, fromDate, toDate)
       End Sub

       Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ReceiptedDate, Date.MinValue)
           End Get
           Set(ByVal value As Date)
               SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
       End Sub

       Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderCode, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.GraderCode, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property ExternalReference(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalReference, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.ExternalReference, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalLoadNumber, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.ExternalLoadNumber, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Filters the view column SundryCostTypeCode, which ListAsDataTable returns under the alias
       ''' OperationalCostTypeCode. Use this property even though the result column carries the
       ''' other name.
       ''' </summary>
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

       Public Property OperationalCostGroupCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OperationalCostGroupCode, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupCode, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property OperationalCostGroupDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OperationalCostGroupDescription, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupDescription, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property ChargeMethodCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ChargeMethodCode, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.ChargeMethodCode, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property ChargeMethodDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ChargeMethodDescription, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.ChargeMethodDescription, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property VendorCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorCode, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.VendorCode, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property VendorDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorDescription, "")
           End Get
           Set(ByVal value As String)
               SetFilter(TABLE_NAME, FieldNames.VendorDescription, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' This id, like FacilityId, SupplierId, PlantingId and SupplierModuleId, is absent from the
       ''' ListAsDataTable result. Rows can be restricted by it, but the returned table cannot show
       ''' which id each row had.
       ''' </summary>
       Public Property OperationalCostGroupId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OperationalCostGroupId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property OperationalCostGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupId, DbType.Int32, value, arithOperator, "OperationalCostGroupIds", "OperationalCostGroupIds")
           End Set
       End Property

       Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
           End Set
       End Property

       Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
           End Set
       End Property

       Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
           End Set
       End Property

       Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierModuleId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
           End Set
       End Property

       ''' <summary>
       ''' Boolean filters send DbType.Boolean and read back False as their fallback, so a filter
       ''' set to False reads back the same as one never set.
       ''' </summary>
       Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
           Get
               Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
           End Get
           Set(ByVal value As Boolean)
               SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' PurchaseOrderId is not returned by ListAsDataTable. Lines of different orders that agree
       ''' on every selected column merge into one row unless this filter limits the listing to a
       ''' single order.
       ''' </summary>
       Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PurchaseOrderId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
           End Set
       End Property

       Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SundryCostTypeId, 0)
           End Get
           Set(ByVal value As Integer)
               SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
           End Set
       End Property

       ''' <summary>
       ''' VendorRate is a column separate from Rate, and the Total in ListAsDataTable uses Rate
       ''' only. For example, Rate 3, VendorRate 2.8 and Quantity 10 give Total 30.000000.
       ''' </summary>
       Public Property VendorRate(Optional ByVal arithOperator As String = "=") As Decimal
           Get
               Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.VendorRate, 0)
           End Get
           Set(ByVal value As Decimal)
               SetFilter(TABLE_NAME, FieldNames.VendorRate, DbType.Decimal, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Paid and Exported are both grouping columns in ListAsDataTable, so otherwise identical
       ''' lines that differ in either flag stay as separate rows.
       ''' </summary>
       Public Property Paid(Optional ByVal arithOperator As String = "=") As Boolean
           Get
               Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Paid, False)
           End Get
           Set(ByVal value As Boolean)
               SetFilter(TABLE_NAME, FieldNames.Paid, DbType.Boolean, value, arithOperator)
           End Set
       End Property

       Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
           Get
               Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
           End Get
		Set(value As Boolean)
               SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
           End Set
       End Property

   End Class

	''' <summary>
	''' Ordinals follow the FieldNames order, ToArray and OpenRecordSelect, from 0 for Type to 47
	''' for Exported. They do not follow the ListAsDataTable select list, whose columns and order
	''' differ: InvoiceNumber is 5 here but the second column there.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		Type = 0
		TypeId = 1
		PurchaseOrderSundryCostId = 2
		InwardsReceiptNumber = 3
		VendorId = 4
		InvoiceNumber = 5
		Comment = 6
		Reference = 7
		InvoiceDate = 8
		Rate = 9
		Quantity = 10
		Number = 11
		DespatchDate = 12
		OrderDate = 13
		EstimatedArrivalDate = 14
		RequiredDate = 15
		PackrunStartDate = 16
		PackrunEndDate = 17
		ReceiptedDate = 18
		CustomerCode = 19
		CustomerDescription = 20
		SupplierCode = 21
		SupplierDescription = 22
		FacilityCode = 23
		FacilityDescription = 24
		GraderCode = 25
		GraderDescription = 26
		ExternalReference = 27
		ExternalLoadNumber = 28
		SundryCostTypeCode = 29
		SundryCostTypeDescription = 30
		OperationalCostGroupCode = 31
		OperationalCostGroupDescription = 32
		ChargeMethodCode = 33
		ChargeMethodDescription = 34
		VendorCode = 35
		VendorDescription = 36
		OperationalCostGroupId = 37
		FacilityId = 38
		SupplierId = 39
		PlantingId = 40
		SupplierModuleId = 41
		GstApplicable = 42
		PurchaseOrderId = 43
		SundryCostTypeId = 44
		VendorRate = 45
		Paid = 46
		''' <summary>
		''' Exported is the last ordinal, so a row read through OpenRecordSelect has 48 columns. A
		''' column appended to the view would take ordinal 48 here and the last place in ToArray and
		''' OpenRecordSelect.
		''' </summary>
		Exported = 47
	End Enum

End Class
