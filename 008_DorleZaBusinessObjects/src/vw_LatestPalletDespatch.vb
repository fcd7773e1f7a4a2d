' Reads rows from a database view and lets callers filter them. A caller fills a nested
' FilterArguments: each property setter records a column, a DbType, a value and an operator
' through the base filter class. The caller then passes those arguments to ListAsDataTable on an
' instance built with system arguments and a transaction. That method turns the recorded filters
' into a WHERE clause, builds a command and returns the rows as a DataTable.
' GetPropertysFieldName, FieldNames, the two SELECT strings and ListAsDataTableColumnIndex all
' describe the same 31 columns in the same order. A column added, renamed or reordered must be
' changed in all of them together.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.Data.Common

''' <summary>
''' Under DataContractSerializer only members marked DataMember are written. No member of this class
''' carries that attribute.
''' </summary>
<DataContract()>
Public Class vw_LatestPalletDespatch

   ''' <summary>
   ''' Both fields are assigned only in the constructor and are passed to every Torvovia.Core.Data
   ''' call. All queries from one instance therefore share the same arguments and transaction.
   ''' </summary>
   Private mSysArgs As ISystemArguments
   Private mdbTransaction As DbTransaction


	#Region "Declarations"

   ''' <summary>
   ''' Every GetFilterValue, SetFilter and SetDateRange call in FilterArguments receives this
   ''' constant as its table key. The two SELECT strings spell the view name out literally, with the
   ''' dbo schema, instead of using it. A rename must therefore touch those strings as well.
   ''' </summary>
   Public Const TABLE_NAME As String = "vw_LatestPalletDespatch"


#End Region

#Region "Property Name -> Field Name in View"

   ''' <summary>
   ''' Only m.Name is read, so any MemberInfo with a matching name maps the same way, whether it is
   ''' a property, field or method. Most names come back unchanged. Six differ only in letter case:
   ''' OrderId, PoNumber, CustomerId, CustomerGroupId, LocalTransportCompanyId and Pobox map to
   ''' OrderID, PONumber, CustomerID, CustomerGroupID, LocalTransportCompanyID and POBOX.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String


       ' Select Case on a string uses the file's Option Compare setting, which is Binary by
       ' default. Under that setting the match is case-sensitive: "orderid" matches no case and
       ' falls through to Case Else.
       Select Case m.Name
           Case "DespatchId"
               Return "DespatchId"
           Case "PalletId"
               Return "PalletId"
           Case "DespatchRef"
               Return "DespatchRef"
           Case "DespatchDate"
               Return "DespatchDate"
           Case "ConsignmentNo"
               Return "ConsignmentNo"
           Case "EstimatedArrivalDate"
               Return "EstimatedArrivalDate"
           ' Example: a member named OrderId returns "OrderID", the spelling used in
           ' FieldNames.OrderId and in both SELECT strings.
           Case "OrderId"
               Return "OrderID"
           Case "OrderNumber"
               Return "OrderNumber"
           Case "PoNumber"
               Return "PONumber"
           Case "PalletNumber"
               Return "PalletNumber"
           Case "CustomerCode"
               Return "CustomerCode"
           Case "CustomerDescription"
               Return "CustomerDescription"
           Case "CustomerId"
               Return "CustomerID"
           Case "CustomerGroupId"
               Return "CustomerGroupID"
           Case "LocalTransportCompanyId"
               Return "LocalTransportCompanyID"
           Case "AddressSingleLine"
               Return "AddressSingleLine"
           Case "DespatchDocComment"
               Return "DespatchDocComment"
           Case "DespatchPalletId"
               Return "DespatchPalletId"
           Case "FormattedAddress"
               Return "FormattedAddress"
           Case "TransportCompanyCode"
               Return "TransportCompanyCode"
           Case "TransportCompanyDescription"
               Return "TransportCompanyDescription"
           Case "CareOf"
               Return "CareOf"
           ' The property is spelled Pobox but the column is all upper case, matching
           ' FieldNames.Pobox and the POBOX column in the SELECT lists.
           Case "Pobox"
               Return "POBOX"
           Case "FruitPerPack"
               Return "FruitPerPack"
           Case "GardeLinAddress"
               Return "GardeLinAddress"
           Case "OrderDate"
               Return "OrderDate"
           Case "CityTown"
               Return "CityTown"
           Case "TemperatureDate"
               Return "TemperatureDate"
           Case "GrowingMethodCode"
               Return "GrowingMethodCode"
           Case "GrowingMethodDescription"
               Return "GrowingMethodDescription"
           Case "PalletTemperatures"
               Return "PalletTemperatures"

           ' The list setters such as DespatchIds or CustomerIds have no case here. Passing one of
           ' them throws, for example with the message "Using the property 'DespatchIds' in filter
           ' expressions is not supported.".
           Case Else
               Throw New NotSupportedException(("Using the property '" + (m.Name + "' in filter expressions is not supported.")))
       End Select
   End Function
#End Region

#Region "TableName - Property"

   Public Overrides Function ToString() As String
       ' Returns the runtime type name. For a derived instance that is the subclass's name,
       ' whereas TableName always returns the constant.
       Return Me.GetType.Name
   End Function

   Public ReadOnly Property TableName() As String
       Get
           ' An instance property, so callers holding an instance get the view name without
           ' referring to the class-level constant.
           Return TABLE_NAME
       End Get
   End Property
#End Region

#Region "Filter Arguments Class"

	''' <summary>
   ''' Filter properties are created for table vw_LatestPalletDespatch, default template used: Class_Filter template used.
   ''' </summary>
   ''' <remarks></remarks>
   Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments



#Region "Filter Properties"

       ''' <summary>
       ''' DisplayName takes a string, so "False" is the display text a property descriptor would
       ''' report, not a Boolean switch. DespatchId is the only filter property that carries these
       ''' two attributes.
       ''' </summary>
       <System.ComponentModel.DisplayName("False")>
       <RadPropertyKey("vw_LatestPalletDespatch", "DespatchId")>
       Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' The getter ignores arithOperator. It reads back the value stored under this table
               ' and column and passes 0 as the fallback, so an unset filter and a filter on 0
               ' read back alike.
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchId", 0)
           End Get
           Set(ByVal Value As Integer)

               ' The column key passed here must match the column spelling in the SELECT, because
               ' it is the only link between this filter and the view.
               MyBase.SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, Value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Write-only, so a list filter cannot be read back. It targets the same DespatchId column
       ''' as the scalar property but calls the SetFilter overload that also takes a List and the
       ''' name "DespatchIds" twice.
       ''' </summary>
       Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))

               MyBase.SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
           End Set
       End Property

       Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' Same pattern as DespatchId: the operator index is ignored on read and 0 is the
               ' fallback.
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
           End Get
           Set(ByVal Value As Integer)

               MyBase.SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))

               ' Sets a list filter on the PalletId column, passing "PalletIds" as both extra name
               ' arguments.
               MyBase.SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
           End Set
       End Property

       Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
           Get
               ' String getters pass "" as the fallback, so an unset filter cannot be told apart
               ' from a filter on an empty string.
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
           End Get
           Set(ByVal Value As String)

               ' Strings are recorded as DbType.String, and the operator text, for example "=" or
               ' "<>", goes through unchanged.
               MyBase.SetFilter(TABLE_NAME, "DespatchRef", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
           Get
               ' CType(Nothing, DateTime) is DateTime.MinValue. That value is the fallback, and it
               ' is what reads back when no DespatchDate filter is stored.
               Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "DespatchDate", CType(Nothing, DateTime))
           End Get
           Set(ByVal Value As DateTime)

               MyBase.SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, Value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Sets both bounds with one SetDateRange call on the DespatchDate column, instead of two
       ''' assignments to DespatchDate with different operators.
       ''' </summary>
       Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

           MyBase.SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
       End Sub

       Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ConsignmentNo", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "ConsignmentNo", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As DateTime
           Get
               ' Same DateTime pattern as DespatchDate, with DateTime.MinValue as the fallback.
               Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "EstimatedArrivalDate", CType(Nothing, DateTime))
           End Get
           Set(ByVal Value As DateTime)

               MyBase.SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, Value, arithOperator)
           End Set
       End Property

       Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

           ' Range setter for EstimatedArrivalDate, delegating to SetDateRange with the same table
           ' key.
           MyBase.SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
       End Sub

       Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' The property is OrderId, but the filter key is "OrderID", matching the view
               ' column and FieldNames.OrderId.
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
           End Get
           Set(ByVal Value As Integer)

               MyBase.SetFilter(TABLE_NAME, "OrderID", DbType.Int32, Value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))

               ' List filter on the "OrderID" column. The list name arguments keep the property
               ' spelling, "OrderIds".
               MyBase.SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
           End Set
       End Property

       Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "OrderNumber", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               ' The key is "PONumber" in upper case, matching GetPropertysFieldName and
               ' FieldNames.PoNumber rather than the property name.
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "PONumber", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "PalletNumber", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "CustomerCode", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "CustomerDescription", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' The key is "CustomerID", so lookups keyed on the property spelling "CustomerId"
               ' would not find this filter.
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "CustomerID", 0)
           End Get
           Set(ByVal Value As Integer)

               MyBase.SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, Value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))

               ' List filter on CustomerID, using the same overload as the other Ids setters.
               MyBase.SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
           End Set
       End Property

       Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' The key is "CustomerGroupID", upper case at the end like the view column.
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "CustomerGroupID", 0)
           End Get
           Set(ByVal Value As Integer)

               MyBase.SetFilter(TABLE_NAME, "CustomerGroupID", DbType.Int32, Value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property CustomerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))

               ' List filter on CustomerGroupID, with "CustomerGroupIds" as both list names.
               MyBase.SetFilter(TABLE_NAME, "CustomerGroupID", DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
           End Set
       End Property

       Public Property LocalTransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' The key is "LocalTransportCompanyID", spelled as in the SELECT.
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "LocalTransportCompanyID", 0)
           End Get
           Set(ByVal Value As Integer)

               MyBase.SetFilter(TABLE_NAME, "LocalTransportCompanyID", DbType.Int32, Value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property LocalTransportCompanyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))

               ' List filter on LocalTransportCompanyID, with "LocalTransportCompanyIds" as both
               ' list names.
               MyBase.SetFilter(TABLE_NAME, "LocalTransportCompanyID", DbType.Int32, value, arithOperator, "LocalTransportCompanyIds", "LocalTransportCompanyIds")
           End Set
       End Property

       Public Property AddressSingleLine(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "AddressSingleLine", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "AddressSingleLine", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property DespatchDocComment(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DespatchDocComment", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "DespatchDocComment", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property DespatchPalletId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' Scalar integer filter on DespatchPalletId, with 0 as the fallback.
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchPalletId", 0)
           End Get
           Set(ByVal Value As Integer)

               MyBase.SetFilter(TABLE_NAME, "DespatchPalletId", DbType.Int32, Value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property DespatchPalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))

               ' List filter on DespatchPalletId, with "DespatchPalletIds" as both list names.
               MyBase.SetFilter(TABLE_NAME, "DespatchPalletId", DbType.Int32, value, arithOperator, "DespatchPalletIds", "DespatchPalletIds")
           End Set
       End Property

       Public Property FormattedAddress(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "FormattedAddress", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "FormattedAddress", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property CareOf(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CareOf", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "CareOf", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property Pobox(Optional ByVal arithOperator As String = "=") As String
           Get
               ' The key is "POBOX", so get and set both use the all upper-case column name.
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "POBOX", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "POBOX", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' An integer filter with no list variant and no date-range helper.
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack", 0)
           End Get
           Set(ByVal Value As Integer)

               MyBase.SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, Value, arithOperator)
           End Set
       End Property

       Public Property GardeLinAddress(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GardeLinAddress", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "GardeLinAddress", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
           Get
               ' OrderDate uses the DateTime pattern, reading back DateTime.MinValue when unset.
               Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "OrderDate", CType(Nothing, DateTime))
           End Get
           Set(ByVal Value As DateTime)

               MyBase.SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, Value, arithOperator)
           End Set
       End Property

       Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

           ' Range setter for OrderDate through SetDateRange.
           MyBase.SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
       End Sub

       Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CityTown", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "CityTown", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property TemperatureDate(Optional ByVal arithOperator As String = "=") As DateTime
           Get
               ' TemperatureDate uses the DateTime pattern with the MinValue fallback.
               Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "TemperatureDate", CType(Nothing, DateTime))
           End Get
           Set(ByVal Value As DateTime)

               MyBase.SetFilter(TABLE_NAME, "TemperatureDate", DbType.DateTime, Value, arithOperator)
           End Set
       End Property

       Public Sub TemperatureDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

           ' Range setter for TemperatureDate through SetDateRange.
           MyBase.SetDateRange(TABLE_NAME, "TemperatureDate", fromDate, toDate)
       End Sub

       Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GrowingMethodCode", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "GrowingMethodCode", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GrowingMethodDescription", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "GrowingMethodDescription", DbType.String, Value, arithOperator)
           End Set
       End Property

       Public Property PalletTemperatures(Optional ByVal arithOperator As String = "=") As String
           Get
               ' Filtered as DbType.String with "" as the fallback, the same as every other text
               ' column.
               Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PalletTemperatures", "")
           End Get
           Set(ByVal Value As String)

               MyBase.SetFilter(TABLE_NAME, "PalletTemperatures", DbType.String, Value, arithOperator)
           End Set
       End Property


#End Region

   End Class
#End Region

#Region "Field Names"
   ''' <summary>
   ''' Holds the view's column spellings as constants. Their values equal what GetPropertysFieldName
   ''' returns for the property of the same name.
   ''' </summary>
   Public Class FieldNames

       Public Const DespatchId As String = "DespatchId"
       Public Const PalletId As String = "PalletId"
       Public Const DespatchRef As String = "DespatchRef"
       Public Const DespatchDate As String = "DespatchDate"
       Public Const ConsignmentNo As String = "ConsignmentNo"
       Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
       ''' <summary>
       ''' The constant is named OrderId, but its value is "OrderID", the column spelling.
       ''' </summary>
       Public Const OrderId As String = "OrderID"
       Public Const OrderNumber As String = "OrderNumber"
       Public Const PoNumber As String = "PONumber"
       Public Const PalletNumber As String = "PalletNumber"
       Public Const CustomerCode As String = "CustomerCode"
       Public Const CustomerDescription As String = "CustomerDescription"
       Public Const CustomerId As String = "CustomerID"
       Public Const CustomerGroupId As String = "CustomerGroupID"
       Public Const LocalTransportCompanyId As String = "LocalTransportCompanyID"
       Public Const AddressSingleLine As String = "AddressSingleLine"
       Public Const DespatchDocComment As String = "DespatchDocComment"
       Public Const DespatchPalletId As String = "DespatchPalletId"
       Public Const FormattedAddress As String = "FormattedAddress"
       Public Const TransportCompanyCode As String = "TransportCompanyCode"
       Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
       Public Const CareOf As String = "CareOf"
       ''' <summary>
       ''' The constant is named Pobox, but its value is "POBOX".
       ''' </summary>
       Public Const Pobox As String = "POBOX"
       Public Const FruitPerPack As String = "FruitPerPack"
       Public Const GardeLinAddress As String = "GardeLinAddress"
       Public Const OrderDate As String = "OrderDate"
       Public Const CityTown As String = "CityTown"
       Public Const TemperatureDate As String = "TemperatureDate"
       Public Const GrowingMethodCode As String = "GrowingMethodCode"
       Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
       ''' <summary>
       ''' Last of the 31 column constants. Its position matches the PalletTemperatures enum value,
       ''' 30.
       ''' </summary>
       Public Const PalletTemperatures As String = "PalletTemperatures"

       ''' <summary>
       ''' Lists unqualified column names in the same order as ToArray and
       ''' ListAsDataTableColumnIndex. ListAsDataTable does not use this string; it has its own
       ''' schema-qualified copy.
       ''' </summary>
       Public Const OpenRecordSelect As String = "SELECT  DespatchId, PalletId, DespatchRef, DespatchDate, ConsignmentNo, EstimatedArrivalDate, OrderID, OrderNumber, PONumber, PalletNumber, CustomerCode, CustomerDescription, CustomerID, CustomerGroupID, LocalTransportCompanyID, AddressSingleLine, DespatchDocComment, DespatchPalletId, FormattedAddress, TransportCompanyCode, TransportCompanyDescription, CareOf, POBOX, FruitPerPack, GardeLinAddress, OrderDate, CityTown, TemperatureDate, GrowingMethodCode, GrowingMethodDescription, PalletTemperatures FROM dbo.vw_LatestPalletDespatch"

       ''' <summary>
       ''' Builds a new array on each call, so a caller changing its copy affects no other caller.
       ''' </summary>
       Public Shared Function ToArray() As String()
           ' The index of each name equals its ListAsDataTableColumnIndex value. Example:
           ' ToArray()(22) is "POBOX" and Pobox = 22.
           Return New String() {DespatchId, PalletId, DespatchRef, DespatchDate, ConsignmentNo, EstimatedArrivalDate, OrderId, OrderNumber, PoNumber, PalletNumber, CustomerCode, CustomerDescription, CustomerId, CustomerGroupId, LocalTransportCompanyId, AddressSingleLine, DespatchDocComment, DespatchPalletId, FormattedAddress, TransportCompanyCode, TransportCompanyDescription, CareOf, Pobox, FruitPerPack, GardeLinAddress, OrderDate, CityTown, TemperatureDate, GrowingMethodCode, GrowingMethodDescription, PalletTemperatures}
       End Function

   End Class
#End Region

#Region "ListAsDataTable Field Names Enum and RecordSelect Column Indexes"
	''' <summary>
	''' Zero-based positions of the columns in the SELECT order. They can be used as integer indexes
	''' into the DataTable that ListAsDataTable returns.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer

			''' <summary>
			''' The first SELECT column, so it is index 0.
			''' </summary>
			DespatchId = 0

			PalletId = 1

			DespatchRef = 2

			DespatchDate = 3

			ConsignmentNo = 4

			EstimatedArrivalDate = 5

			''' <summary>
			''' Example: index 6 is the OrderID column of the returned table.
			''' </summary>
			OrderId = 6

			OrderNumber = 7

			PoNumber = 8

			PalletNumber = 9

			CustomerCode = 10

			CustomerDescription = 11

			CustomerId = 12

			CustomerGroupId = 13

			LocalTransportCompanyId = 14

			AddressSingleLine = 15

			DespatchDocComment = 16

			DespatchPalletId = 17

			FormattedAddress = 18

			TransportCompanyCode = 19

			TransportCompanyDescription = 20

			CareOf = 21

			''' <summary>
			''' Index 22 is the POBOX column, the seventh-last of the 31 columns.
			''' </summary>
			Pobox = 22

			FruitPerPack = 23

			GardeLinAddress = 24

			OrderDate = 25

			CityTown = 26

			TemperatureDate = 27

			GrowingMethodCode = 28

			GrowingMethodDescription = 29

			''' <summary>
			''' The highest index is 30, giving 31 columns. A new column appended to the SELECT
			''' lists would take 31.
			''' </summary>
			PalletTemperatures = 30

	End Enum

	#End Region

#Region "ListAsDataTable - Currently used only by the _List Report, so declare in your ListAsDataTable (Select) only the columns as needed by the _List Report."
	''' <summary>
   ''' ListAsDataTable
   ''' </summary>
   ''' <param name="filterArgs">Filter arguments that uses DbCommand parameters to prevent SQL-Injection Hacking.</param>
   ''' <returns>Return a DataTable, use in defining reports that use the _List.svc and _List.rdlc.</returns>
   ''' <remarks>
   ''' <b>Uses the _List.svc and _List.rdlc report<br /></b>
   ''' <br />Report the Column order needs to be the same order as in the existing .rdlc file.
   ''' Reports data, is needed to be selected in the correct COLUMN ORDER, otherwise the .rdlc file columns will not match the columns of data being passed.
   ''' </remarks>
   Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

       ' Filled from filterArgs before the Try block. An exception while building it therefore
       ' reaches the caller with its original type, not rewrapped.
       Dim whereClause As String
       ' Passed to CreateCommand as an empty string, so this method requests no grouping of its
       ' own.
       Dim groupBy As String = String.Empty
       ' Also empty, so this method requests no sort order of its own.
       Dim orderBy As String = String.Empty

       ' Schema-qualified columns in the same order as OpenRecordSelect. That order is what lets
       ' ListAsDataTableColumnIndex address columns of the returned table.
       Dim selectStatementSQL As String = "SELECT  dbo.vw_LatestPalletDespatch.DespatchId, dbo.vw_LatestPalletDespatch.PalletId, dbo.vw_LatestPalletDespatch.DespatchRef, dbo.vw_LatestPalletDespatch.DespatchDate, dbo.vw_LatestPalletDespatch.ConsignmentNo, dbo.vw_LatestPalletDespatch.EstimatedArrivalDate, dbo.vw_LatestPalletDespatch.OrderID, dbo.vw_LatestPalletDespatch.OrderNumber, dbo.vw_LatestPalletDespatch.PONumber, dbo.vw_LatestPalletDespatch.PalletNumber, dbo.vw_LatestPalletDespatch.CustomerCode, dbo.vw_LatestPalletDespatch.CustomerDescription, dbo.vw_LatestPalletDespatch.CustomerID, dbo.vw_LatestPalletDespatch.CustomerGroupID, dbo.vw_LatestPalletDespatch.LocalTransportCompanyID, dbo.vw_LatestPalletDespatch.AddressSingleLine, dbo.vw_LatestPalletDespatch.DespatchDocComment, dbo.vw_LatestPalletDespatch.DespatchPalletId, dbo.vw_LatestPalletDespatch.FormattedAddress, dbo.vw_LatestPalletDespatch.TransportCompanyCode, dbo.vw_LatestPalletDespatch.TransportCompanyDescription, dbo.vw_LatestPalletDespatch.CareOf, dbo.vw_LatestPalletDespatch.POBOX, dbo.vw_LatestPalletDespatch.FruitPerPack, dbo.vw_LatestPalletDespatch.GardeLinAddress, dbo.vw_LatestPalletDespatch.OrderDate, dbo.vw_LatestPalletDespatch.CityTown, dbo.vw_LatestPalletDespatch.TemperatureDate, dbo.vw_LatestPalletDespatch.GrowingMethodCode, dbo.vw_LatestPalletDespatch.GrowingMethodDescription, dbo.vw_LatestPalletDespatch.PalletTemperatures FROM dbo.vw_LatestPalletDespatch"


       ' Turns the filters recorded through the FilterArguments setters into WHERE text for the
       ' command.
       whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
       Try
           ' CreateCommand receives both the WHERE text and filterArgs itself, together with the
           ' instance's shared sysArgs and transaction.
           Dim dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatementSQL, whereClause, groupBy, orderBy
           )

           ' The command is disposed after ExecuteDataTable returns or throws. The returned
           ' DataTable is a disconnected object and stays usable afterwards.
           Using dbCommand

               ' Runs the command with the same sysArgs and transaction that built it.
               Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
           End Using

       Catch ex As Exception
           ' Callers see only a System.Exception carrying the original message. The original
           ' exception type, stack trace and InnerException are not kept.
           Throw New Exception(ex.Message)
       End Try
   End Function

#End Region

#Region " Methods "

   ''' <summary>
   ''' The constructor shown takes both values, and ListAsDataTable reads them on every call.
   ''' </summary>
   Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

       ' Stored without a null check, so a Nothing value reaches the Torvovia.Core.Data calls
       ' unchanged.
       mSysArgs = sysArgs
       ' The transaction is stored as given, and every command this instance builds is created
       ' with it.
       mdbTransaction = transaction
   End Sub


#End Region
End Class
