' Reads rows of the truck-loads report view into a DataTable, optionally narrowed by conditions
' that a caller sets on the nested FilterArguments class. A caller first constructs the class with
' system arguments and a transaction. It then fills a FilterArguments instance through its
' properties and passes it to ListAsDataTable. ListAsDataTable joins a fixed 40-column SELECT with
' WHERE text built from those filters, and runs it using the stored system arguments and
' transaction. FieldNames, GetPropertysFieldName, the SELECT lists and ListAsDataTableColumnIndex
' all describe the same 40 columns in the same order and spelling, so a column change has to be
' made in every one of them.
Option Explicit On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.DapperObjects
Imports System.Runtime.Serialization
Imports System.Data.Common
''' <summary>
''' Combines shared metadata about the view (the name constant, the column names and the
''' property-to-column mapping) with one instance method that queries it using state supplied to the
''' constructor.
''' </summary>
<DataContract()>
Public Class vw_TruckLoadsReport

	''' <summary>
	''' Set only by the constructor; ListAsDataTable passes it to both command creation and
	''' execution, and nothing else in the class reads it.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Also set only by the constructor and passed, together with mSysArgs, to both CreateCommand
	''' and ExecuteDataTable.
	''' </summary>
	Private mdbTransaction As DbTransaction

''' <summary>
''' Maps a reflected member to the column name used in the SELECT text and in FieldNames. Most names
''' come back unchanged, but four differ in capitalisation: CustomerId gives "CustomerID", OrderId
''' gives "OrderID", PalletStatusId gives "PalletStatusID" and PoNumber gives "PONumber". Any name
''' outside the 40 cases throws, including the plural list properties such as DriverIds and the
''' TableName property.
''' </summary>
Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
    ' Only the member's name is read, so the declaring type is not checked. A member called
    ' Quantity on any type maps to "Quantity".
    Dim propertyName As String = m.Name

    Select Case propertyName
        Case "PalletNumber"
            Return "PalletNumber"
        Case "DriverId"
            Return "DriverId"
        Case "DriverCode"
            Return "DriverCode"
        Case "Quantity"
            Return "Quantity"
        Case "ProductId"
            Return "ProductId"
        Case "ProductDescription"
            Return "ProductDescription"
        Case "VarietyCode"
            Return "VarietyCode"
        Case "VarietyDescription"
            Return "VarietyDescription"
        Case "ProduceId"
            Return "ProduceId"
        Case "ProduceCode"
            Return "ProduceCode"
        Case "ProduceDescription"
            Return "ProduceDescription"
        Case "VarietyId"
            Return "VarietyId"
        Case "ProductCode"
            Return "ProductCode"
        Case "TransportCompanyId"
            Return "TransportCompanyId"
        Case "TransportCompanyCode"
            Return "TransportCompanyCode"
        Case "TransportCompanyDescription"
            Return "TransportCompanyDescription"
        Case "DriverName"
            Return "DriverName"
        ' The returned value has the view's spelling, matching the SELECT list and
        ' FieldNames.CustomerId, rather than the property's spelling.
        Case "CustomerId"
            Return "CustomerID"
        Case "CustomerCode"
            Return "CustomerCode"
        Case "CustomerDescription"
            Return "CustomerDescription"
        Case "PalletId"
            Return "PalletId"
        Case "OrderId"
            Return "OrderID"
        Case "OrderNumber"
            Return "OrderNumber"
        Case "PalletStatusId"
            Return "PalletStatusID"
        Case "PalletStatusDescription"
            Return "PalletStatusDescription"
        Case "TruckLoadDate"
            Return "TruckLoadDate"
        Case "TruckLoadId"
            Return "TruckLoadId"
        Case "TruckLoadPosition"
            Return "TruckLoadPosition"
        Case "DespatchRef"
            Return "DespatchRef"
        Case "DespatchDate"
            Return "DespatchDate"
        Case "TruckLoadNumber"
            Return "TruckLoadNumber"
        Case "EstimatedArrivalDate"
            Return "EstimatedArrivalDate"
        Case "PoNumber"
            Return "PONumber"
        Case "DespatchAddress"
            Return "DespatchAddress"
        Case "ExportCustomer"
            Return "ExportCustomer"
        Case "CustRef"
            Return "CustRef"
        Case "ActualDepartureDate"
            Return "ActualDepartureDate"
        Case "TruckSpaces"
            Return "TruckSpaces"
        Case "LoadedSpaces"
            Return "LoadedSpaces"
        Case "DespatchSpaces"
            Return "DespatchSpaces"
        ' A column added to the view must get a case here, as well as in FieldNames, both SELECT
        ' strings, ToArray and the column index enum; otherwise its property name ends up here and
        ' throws.
        Case Else
            Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
    End Select
End Function


	''' <summary>
	''' GetType returns the runtime type, so for this class the result is "vw_TruckLoadsReport".
	''' This matches TABLE_NAME only because the class and the view share a name, and renaming one
	''' would not change the other.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	REM Name of sql table supporting this class
	Public Const TABLE_NAME As String = "vw_TruckLoadsReport"
	
	''' <summary>
	''' Instance access to TABLE_NAME. That constant is the view named in the FROM clause and the
	''' table key passed by every FilterArguments accessor.
	''' </summary>
	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property


#Region "List Method"

''' <summary>
''' Builds the query from three parts: the fixed SELECT of all 40 view columns, WHERE text derived
''' from filterArgs, and empty ORDER BY and GROUP BY strings. It then creates a command with the
''' stored system arguments and transaction and returns the DataTable read through it.
''' </summary>
Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

    ' Both stay empty, so no ORDER BY or GROUP BY text is supplied and no row order is requested
    ' by this method.
    Dim sqlOrderBy As String = String.Empty
    Dim sqlGroupBy As String = String.Empty
    REM Field names will be placed in this string separated by commas as required by sql standards.
    Dim sqlFields As String = "SELECT  dbo.vw_TruckLoadsReport.PalletNumber, dbo.vw_TruckLoadsReport.DriverId, dbo.vw_TruckLoadsReport.DriverCode, dbo.vw_TruckLoadsReport.Quantity, dbo.vw_TruckLoadsReport.ProductId, dbo.vw_TruckLoadsReport.ProductDescription, dbo.vw_TruckLoadsReport.VarietyCode, dbo.vw_TruckLoadsReport.VarietyDescription, dbo.vw_TruckLoadsReport.ProduceId, dbo.vw_TruckLoadsReport.ProduceCode, dbo.vw_TruckLoadsReport.ProduceDescription, dbo.vw_TruckLoadsReport.VarietyId, dbo.vw_TruckLoadsReport.ProductCode, dbo.vw_TruckLoadsReport.TransportCompanyId, dbo.vw_TruckLoadsReport.TransportCompanyCode, dbo.vw_TruckLoadsReport.TransportCompanyDescription, dbo.vw_TruckLoadsReport.DriverName, dbo.vw_TruckLoadsReport.CustomerID, dbo.vw_TruckLoadsReport.CustomerCode, dbo.vw_TruckLoadsReport.CustomerDescription, dbo.vw_TruckLoadsReport.PalletId, dbo.vw_TruckLoadsReport.OrderID, dbo.vw_TruckLoadsReport.OrderNumber, dbo.vw_TruckLoadsReport.PalletStatusID, dbo.vw_TruckLoadsReport.PalletStatusDescription, dbo.vw_TruckLoadsReport.TruckLoadDate, dbo.vw_TruckLoadsReport.TruckLoadId, dbo.vw_TruckLoadsReport.TruckLoadPosition, dbo.vw_TruckLoadsReport.DespatchRef, dbo.vw_TruckLoadsReport.DespatchDate, dbo.vw_TruckLoadsReport.TruckLoadNumber, dbo.vw_TruckLoadsReport.EstimatedArrivalDate, dbo.vw_TruckLoadsReport.PONumber, dbo.vw_TruckLoadsReport.DespatchAddress, dbo.vw_TruckLoadsReport.ExportCustomer, dbo.vw_TruckLoadsReport.CustRef, dbo.vw_TruckLoadsReport.ActualDepartureDate, dbo.vw_TruckLoadsReport.TruckSpaces, dbo.vw_TruckLoadsReport.LoadedSpaces, dbo.vw_TruckLoadsReport.DespatchSpaces FROM dbo.vw_TruckLoadsReport"

    ' This call sits before the Try, so an exception raised while building the WHERE text reaches
    ' the caller with its own type. Failures inside the Try are rewrapped.
    Dim fromWhere As String = CreateWhereFromArrayList(filterArgs)
    Try
        ' Leaving the Using block through the Return disposes the command after ExecuteDataTable
        ' has produced the table.
        Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlFields, fromWhere, sqlOrderBy, sqlGroupBy)
            Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
        End Using
    Catch ex As Exception
        ' Only the message is carried over. The original exception type, stack trace and inner
        ' exception do not reach the caller, who can catch only a plain Exception here.
        Throw New Exception(ex.Message)
    End Try
End Function

#End Region

#Region "FieldNames"
''' <summary>
''' Holds one constant per view column, spelled as in the SELECT list. For example, OrderId holds
''' "OrderID" and PoNumber holds "PONumber". FilterArguments uses these strings as the column keys
''' in every SetFilter, GetFilterValue and SetDateRange call.
''' </summary>
Class FieldNames
		Public Const PalletNumber As String = "PalletNumber"
    Public Const DriverId As String = "DriverId"
    Public Const DriverCode As String = "DriverCode"
    Public Const Quantity As String = "Quantity"
    Public Const ProductId As String = "ProductId"
    Public Const ProductDescription As String = "ProductDescription"
    Public Const VarietyCode As String = "VarietyCode"
    Public Const VarietyDescription As String = "VarietyDescription"
    Public Const ProduceId As String = "ProduceId"
    Public Const ProduceCode As String = "ProduceCode"
    Public Const ProduceDescription As String = "ProduceDescription"
    Public Const VarietyId As String = "VarietyId"
    Public Const ProductCode As String = "ProductCode"
    Public Const TransportCompanyId As String = "TransportCompanyId"
    Public Const TransportCompanyCode As String = "TransportCompanyCode"
    Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
    Public Const DriverName As String = "DriverName"
    ''' <summary>
    ''' The constant name and its value differ in case. GetPropertysFieldName returns the same
    ''' "CustomerID" for the CustomerId property, so both routes produce one key.
    ''' </summary>
    Public Const CustomerId As String = "CustomerID"
    Public Const CustomerCode As String = "CustomerCode"
    Public Const CustomerDescription As String = "CustomerDescription"
    Public Const PalletId As String = "PalletId"
    Public Const OrderId As String = "OrderID"
    Public Const OrderNumber As String = "OrderNumber"
    Public Const PalletStatusId As String = "PalletStatusID"
    Public Const PalletStatusDescription As String = "PalletStatusDescription"
    Public Const TruckLoadDate As String = "TruckLoadDate"
    Public Const TruckLoadId As String = "TruckLoadId"
    Public Const TruckLoadPosition As String = "TruckLoadPosition"
    Public Const DespatchRef As String = "DespatchRef"
    Public Const DespatchDate As String = "DespatchDate"
    Public Const TruckLoadNumber As String = "TruckLoadNumber"
    Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
    Public Const PoNumber As String = "PONumber"
    Public Const DespatchAddress As String = "DespatchAddress"
    Public Const ExportCustomer As String = "ExportCustomer"
    Public Const CustRef As String = "CustRef"
    Public Const ActualDepartureDate As String = "ActualDepartureDate"
    Public Const TruckSpaces As String = "TruckSpaces"
    Public Const LoadedSpaces As String = "LoadedSpaces"
    Public Const DespatchSpaces As String = "DespatchSpaces"

    REM sql select statement that defines the fields and filter conditions to use when opening a table
    REM recordset. This statement is used for generating dynamic filters.
    Public Const OpenRecordSelect As String = "SELECT  PalletNumber, DriverId, DriverCode, Quantity, ProductId, ProductDescription, VarietyCode, VarietyDescription, ProduceId, ProduceCode, ProduceDescription, VarietyId, ProductCode, TransportCompanyId, TransportCompanyCode, TransportCompanyDescription, DriverName, CustomerID, CustomerCode, CustomerDescription, PalletId, OrderID, OrderNumber, PalletStatusID, PalletStatusDescription, TruckLoadDate, TruckLoadId, TruckLoadPosition, DespatchRef, DespatchDate, TruckLoadNumber, EstimatedArrivalDate, PONumber, DespatchAddress, ExportCustomer, CustRef, ActualDepartureDate, TruckSpaces, LoadedSpaces, DespatchSpaces FROM dbo.vw_TruckLoadsReport"


		''' <summary>
		''' Builds a new 40-element array on each call, in the same order as the SELECT columns and
		''' ListAsDataTableColumnIndex, so position i names column i. For example, ToArray()(17) is
		''' "CustomerID".
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {PalletNumber, DriverId, DriverCode, Quantity, ProductId, ProductDescription, VarietyCode, VarietyDescription, ProduceId, ProduceCode, ProduceDescription, VarietyId, ProductCode, TransportCompanyId, TransportCompanyCode, TransportCompanyDescription, DriverName, CustomerId, CustomerCode, CustomerDescription, PalletId, OrderId, OrderNumber, PalletStatusId, PalletStatusDescription, TruckLoadDate, TruckLoadId, TruckLoadPosition, DespatchRef, DespatchDate, TruckLoadNumber, EstimatedArrivalDate, PoNumber, DespatchAddress, ExportCustomer, CustRef, ActualDepartureDate, TruckSpaces, LoadedSpaces, DespatchSpaces}
		End Function
	End Class
#End Region

#Region "FilterArguments"
	''' <summary>
	''' Holds one property per view column. Setting a property stores a condition through SetFilter
	''' under TABLE_NAME and the FieldNames column, and getting it reads the stored value back
	''' through GetFilterValue. Each property takes an optional operator with default "=". Writing
	''' filter.Quantity("&gt;=") = 10 stores a "&gt;=" condition on Quantity, while filter.Quantity
	''' = 10 stores "=".
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

    ''' <summary>
    ''' PalletNumber is the only property carrying these two attributes. RadPropertyKey receives the
    ''' same table and column pair that its accessors pass, and the display name text is the string
    ''' "False".
    ''' </summary>
    <System.ComponentModel.DisplayName("False")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PalletNumber)>
    Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            ' The third argument to GetFilterValue is String.Empty for string columns,
            ' Integer.MinValue for integer ones, Date.MinValue for dates and Decimal.MinValue for
            ' DespatchSpaces. The generic type in each getter matches the type its setter stores.
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, String.Empty)
        End Get
        Set(value As String)
            ' Every String property in this class is stored with DbType.AnsiString, the
            ' non-Unicode string parameter type.
            SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Integer columns are stored as DbType.Int32 under the same FieldNames key the getter reads.
    ''' </summary>
    Public Property DriverId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DriverId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.DriverId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Sends a whole list for the DriverId column through the SetFilter overload that takes two
    ''' extra name arguments, both "DriverIds" here. It targets the same column key as DriverId, and
    ''' having no getter, the list cannot be read back through this class.
    ''' </summary>
    Public WriteOnly Property DriverIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.DriverId, DbType.Int32, value, arithOperator, "DriverIds", "DriverIds")
        End Set
    End Property

    Public Property DriverCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DriverCode, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.DriverCode, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Follows the DriverIds pattern for the ProductId column, naming "ProductIds" in both extra
    ''' arguments.
    ''' </summary>
    Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
        End Set
    End Property

    Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same list pattern for ProduceId.
    ''' </summary>
    Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
        End Set
    End Property

    Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same list pattern for VarietyId.
    ''' </summary>
    Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
        End Set
    End Property

    Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TransportCompanyId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same list pattern for TransportCompanyId.
    ''' </summary>
    Public WriteOnly Property TransportCompanyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator, "TransportCompanyIds", "TransportCompanyIds")
        End Set
    End Property

    Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyCode, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.TransportCompanyCode, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyDescription, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.TransportCompanyDescription, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property DriverName(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DriverName, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.DriverName, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' The key passed is FieldNames.CustomerId, whose value is "CustomerID", so the condition is
    ''' stored under the view's spelling rather than the property name.
    ''' </summary>
    Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' The column key is "CustomerID", while the two extra name arguments keep the property's own
    ''' spelling, "CustomerIds".
    ''' </summary>
    Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
        End Set
    End Property

    Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same list pattern for PalletId.
    ''' </summary>
    Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
        End Set
    End Property

    ''' <summary>
    ''' Stored under "OrderID", the view's spelling held in FieldNames.OrderId.
    ''' </summary>
    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same list pattern. The column key is "OrderID" and the extra names are
    ''' "OrderIds".
    ''' </summary>
    Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
        End Set
    End Property

    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Stored under "PalletStatusID", the view's spelling.
    ''' </summary>
    Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletStatusId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same list pattern for the "PalletStatusID" column.
    ''' </summary>
    Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
        End Set
    End Property

    Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletStatusDescription, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.PalletStatusDescription, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Sets a single date condition with the chosen operator and DbType.DateTime. For a span,
    ''' TruckLoadDateRangeSet below takes both ends in one call instead.
    ''' </summary>
    Public Property TruckLoadDate(Optional ByVal arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.TruckLoadDate, Date.MinValue)
        End Get
        Set(value As DateTime)
            SetFilter(TABLE_NAME, FieldNames.TruckLoadDate, DbType.DateTime, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Hands both ends to SetDateRange under the TruckLoadDate column key. It takes no operator
    ''' argument.
    ''' </summary>
    Public Sub TruckLoadDateRangeSet(fromDate As Date, toDate As Date)
        SetDateRange(TABLE_NAME, FieldNames.TruckLoadDate, fromDate, toDate)
    End Sub

    Public Property TruckLoadId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TruckLoadId, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.TruckLoadId, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same list pattern for TruckLoadId.
    ''' </summary>
    Public WriteOnly Property TruckLoadIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.TruckLoadId, DbType.Int32, value, arithOperator, "TruckLoadIds", "TruckLoadIds")
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other Id columns, TruckLoadPosition has no plural list setter, so only
    ''' single-value conditions can be set on it.
    ''' </summary>
    Public Property TruckLoadPosition(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TruckLoadPosition, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.TruckLoadPosition, DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DespatchDate, Date.MinValue)
        End Get
        Set(value As DateTime)
            SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Gives the DespatchDate column the same two-ended range call as TruckLoadDateRangeSet.
    ''' </summary>
    Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
        SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
    End Sub

    Public Property TruckLoadNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TruckLoadNumber, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.TruckLoadNumber, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.EstimatedArrivalDate, Date.MinValue)
        End Get
        Set(value As DateTime)
            SetFilter(TABLE_NAME, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Gives the EstimatedArrivalDate column the same range call.
    ''' </summary>
    Public Sub EstimatedArrivalDateRangeSet(fromDate As Date, toDate As Date)
        SetDateRange(TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Stored under "PONumber", the capitalisation used in the view and in FieldNames.PoNumber.
    ''' </summary>
    Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property DespatchAddress(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchAddress, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.DespatchAddress, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property ExportCustomer(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExportCustomer, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.ExportCustomer, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property CustRef(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustRef, String.Empty)
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, FieldNames.CustRef, DbType.AnsiString, value, arithOperator)
        End Set
    End Property

    Public Property ActualDepartureDate(Optional ByVal arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ActualDepartureDate, Date.MinValue)
        End Get
        Set(value As DateTime)
            SetFilter(TABLE_NAME, FieldNames.ActualDepartureDate, DbType.DateTime, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Gives the ActualDepartureDate column the same range call.
    ''' </summary>
    Public Sub ActualDepartureDateRangeSet(fromDate As Date, toDate As Date)
        SetDateRange(TABLE_NAME, FieldNames.ActualDepartureDate, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' TruckSpaces and LoadedSpaces are Integer filters using DbType.Int32.
    ''' </summary>
    Public Property TruckSpaces(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TruckSpaces, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.TruckSpaces, DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public Property LoadedSpaces(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LoadedSpaces, Integer.MinValue)
        End Get
        Set(value As Integer)
            SetFilter(TABLE_NAME, FieldNames.LoadedSpaces, DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' DespatchSpaces is the only Decimal column, stored with DbType.Decimal, so callers assign a
    ''' Decimal value such as 12.5D rather than an Integer as they would for TruckSpaces.
    ''' </summary>
    Public Property DespatchSpaces(Optional ByVal arithOperator As String = "=") As Decimal
        Get
            Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.DespatchSpaces, Decimal.MinValue)
        End Get
        Set(value As Decimal)
            SetFilter(TABLE_NAME, FieldNames.DespatchSpaces, DbType.Decimal, value, arithOperator)
        End Set
    End Property
End Class
#End Region

''' <summary>
''' Ordinals run from 0 to 39 in the same order as the ListAsDataTable SELECT. For example,
''' CustomerId is 17, TruckLoadDate is 25 and DespatchSpaces is 39. Reordering or inserting a column
''' in the SELECT without the same change here makes each later ordinal name a different column.
''' </summary>
Enum ListAsDataTableColumnIndex
    PalletNumber
    DriverId
    DriverCode
    Quantity
    ProductId
    ProductDescription
    VarietyCode
    VarietyDescription
    ProduceId
    ProduceCode
    ProduceDescription
    VarietyId
    ProductCode
    TransportCompanyId
    TransportCompanyCode
    TransportCompanyDescription
    DriverName
    CustomerId
    CustomerCode
    CustomerDescription
    PalletId
    OrderId
    OrderNumber
    PalletStatusId
    PalletStatusDescription
    TruckLoadDate
    TruckLoadId
    TruckLoadPosition
    DespatchRef
    DespatchDate
    TruckLoadNumber
    EstimatedArrivalDate
    PoNumber
    DespatchAddress
    ExportCustomer
    CustRef
    ActualDepartureDate
    TruckSpaces
    LoadedSpaces
    DespatchSpaces
End Enum

	''' <summary>
	''' This is the class's only constructor. It stores both arguments as given, without checks, and
	''' ListAsDataTable later passes them on unchanged.
	''' </summary>
	Sub New (ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

End Class
