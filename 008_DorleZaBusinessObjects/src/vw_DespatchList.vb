#Region "Option Statements"

Option Explicit On
Option Strict On
Option Compare Binary

#End Region

#Region "Imports"

Imports DorleZa.Interfaces.Factories
Imports DorleZa.Interfaces.Services
Imports DorleZa.Models.Enums
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

#End Region ' Imports

<DataContract()>
Public Class vw_DespatchList

#Region "Members"

	Private mSysArgs As ISystemArguments
	Private mdbTransaction As System.Data.Common.DbTransaction
	''' <summary>
	''' This is the name of a database view. It is used in the FROM clause, by the TableName
	''' property and as the table key of every filter this class sets.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_DespatchList"

#End Region ' Members

#Region "Properties Go Here"

	''' <summary>
	''' Location of the property sqlFieldName attribute to avoid enumeration/reflection repeat costs
	''' </summary>
	''' <param name="m">MemberInfo for the property under consideration.</param>
	''' <returns></returns>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		' Property names are matched exactly and case-sensitively under Option Compare Binary,
		' so "despatchId" falls through to Case Else. Each case returns the column name, which
		' can differ in case from the property name: DespatchId gives "DespatchID" and
		' PoNumber gives "PONumber".
		Select Case m.Name

			' ** Strings Go Here **

			Case "DespatchId"
				Return FieldNames.DespatchId
			Case "DespatchRef"
				Return FieldNames.DespatchRef
			Case "DespatchDate"
				Return FieldNames.DespatchDate
			Case "Customer"
				Return FieldNames.Customer
			Case "Facility"
				Return FieldNames.Facility
			Case "SourceFacility"
				Return FieldNames.SourceFacility
			Case "OrderId"
				Return FieldNames.OrderId
			Case "OrderNumber"
				Return FieldNames.OrderNumber
			Case "DeletedDate"
				Return FieldNames.DeletedDate
			Case "OrderTypeId"
				Return FieldNames.OrderTypeId
			Case "RequiresSsccPalletCard"
				Return FieldNames.RequiresSsccPalletCard
			Case "Exported"
				Return FieldNames.Exported
			Case "LoadingComplete"
				Return FieldNames.LoadingComplete
			Case "SourceFacilityId"
				Return FieldNames.SourceFacilityId
			Case "CareOf"
				Return FieldNames.CareOf
			Case "EstimatedArrivalDate"
				Return FieldNames.EstimatedArrivalDate
			Case "PoNumber"
				Return FieldNames.PoNumber

			Case Else
				' Any property without a case here cannot be used in a filter expression, and
				' that includes the list setters such as DespatchIds. A new column needs a
				' case here as well as a FieldNames constant.
				Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Convenience override as some property complexity can return more than just the name of the class.
	''' </summary>
	Public Overrides Function ToString() As String
		' This uses the runtime type, so a derived class reports its own name rather than
		' "vw_DespatchList".
		Return Me.GetType().Name
	End Function

	''' <summary>
	''' Returns corresponding table name associated with this business object.
	''' </summary>
	Public ReadOnly Property TableName As String
		Get
			Return vw_DespatchList.TABLE_NAME
		End Get
	End Property


#End Region ' Properties Go Here

#Region "List Methods"

#Region "Dapper Coolstore Map Methods"

#End Region ' Dapper Coolstore Map Methods

#Region "ADO.NET Procedures and Methods"

	''' <summary>
	''' Returns collection of records that are passed in the filterArgs as a ADO.NET datatable.
	''' </summary>
	''' <param name="filterArgs">Object ListFilterArgs.
	''' Selection criteria for the filter methods DataContext values.
	''' </param>
	''' <returns>DataTable of vw_DespatchList records.</returns>
	Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		Dim SqlStatement As String = String.Empty
		Dim WhereStatement As String
		Dim OrderByStatement As String = String.Empty
		' This is passed through unchanged, because this query never groups.
		Dim GroupByStatement As String = String.Empty

		' Column order here fixes the DataTable column positions that
		' ListAsDataTableColumnIndex relies on: DespatchID is column 0 and PONumber is column
		' 16. Adding or moving a column means changing the enum, FieldNames.ToArray and
		' OpenRecordSelect in the same order.
		SqlStatement = "SELECT " & " " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.DespatchId & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.DespatchRef & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.DespatchDate & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.Customer & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.Facility & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.SourceFacility & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.OrderId & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.OrderNumber & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.DeletedDate & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.OrderTypeId & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.RequiresSsccPalletCard & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.Exported & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.LoadingComplete & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.SourceFacilityId & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.CareOf & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.EstimatedArrivalDate & ", " & _
						"dbo." & vw_DespatchList.TABLE_NAME & "." & vw_DespatchList.FieldNames.PoNumber & " " & _
						"FROM " & _
						"dbo." & vw_DespatchList.TABLE_NAME
		Dim result As DataTable

		' The WHERE text is built from the entries set on filterArgs. filterArgs is then
		' handed to CreateCommand again alongside that text.
		WhereStatement = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		' DespatchRef breaks ties between despatches on the same date, so the list order is
		' repeatable. The column names are written out here rather than taken from FieldNames,
		' so a rename must be made in both places.
		OrderByStatement = "ORDER BY dbo.vw_DespatchList.DespatchDate, dbo.vw_DespatchList.DespatchRef "
		Try
			' The command is disposed once the table has been filled. The DataTable itself is
			' returned to the caller and outlives it.
			Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlStatement, WhereStatement, OrderByStatement, GroupByStatement)
				result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using

			Return result

		Catch ex As Exception
			' Every failure reaches the caller as a plain Exception that carries only the
			' original message. Callers therefore cannot catch by the original exception type.
			Throw New Exception(ex.Message)
		End Try

	End Function


#End Region ' ADO.NET Procedures and Methods

#Region "Entity Framework Procedures and Methods"



#End Region ' Entity Framework Procedures and Methods

#End Region ' List Methods

#Region "Constructors"

	''' <summary>
	''' Neither argument is checked here. Both are handed unchanged to every command this
	''' instance builds and runs, so one instance is tied to one transaction.
	''' </summary>
	Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

#End Region ' Constructors

#Region "Property Class : FilterArguments"

	''' <summary>
	''' FilterArguments : object that provides field values to be filtered and or returned
	''' by DataAccessClass.List(ListArguments filterArgs) data retrieval method.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region "Number Properties"

		''' <summary>
		''' Define DespatchId filter field.
		''' </summary>
		''' <remarks>int maps to System.Int32</remarks>
		<DisplayName("False")>
		<RadPropertyKey(TABLE_NAME, FieldNames.DespatchId)>
		Public Property DespatchId(Optional arithOperator As String = "=") As Integer
			Get
				' 0 is passed as the default value for this read. The other getters pass "",
				' False or Date.MinValue in the same position.
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
			End Get
			Set(value As Integer)
				' The operator is an index argument of the property. For example,
				' args.DespatchId(">=") = 100 records ">=" with the value 100 for the
				' DespatchID column, and leaving the operator off uses "=".
				SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define DespatchIds filter field
		''' </summary>
		''' <remarks>int maps to System.Int32</remarks>
		Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' This writes against the same DespatchID column as the single-value
				' DespatchId property. It has no getter, so a list filter cannot be read back
				' through this class.
				SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, NameOf(DespatchIds), NameOf(DespatchIds))
			End Set
		End Property


		''' <summary>
		''' Define OrderId filter field.
		''' </summary>
		''' <remarks>int maps to System.Int32</remarks>
		Public Property OrderId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define OrderIds filter field
		''' </summary>
		''' <remarks>int maps to System.Int32</remarks>
		Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, NameOf(OrderIds), NameOf(OrderIds))
			End Set
		End Property


		''' <summary>
		''' Define OrderTypeId filter field.
		''' </summary>
		''' <remarks>int maps to System.Int32</remarks>
		Public Property OrderTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderTypeId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define OrderTypeIds filter field
		''' </summary>
		''' <remarks>int maps to System.Int32</remarks>
		Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator, NameOf(OrderTypeIds), NameOf(OrderTypeIds))
			End Set
		End Property


		''' <summary>
		''' Define SourceFacilityId filter field.
		''' </summary>
		''' <remarks>int maps to System.Int32</remarks>
		Public Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SourceFacilityId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define SourceFacilityIds filter field
		''' </summary>
		''' <remarks>int maps to System.Int32</remarks>
		Public WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator, NameOf(SourceFacilityIds), NameOf(SourceFacilityIds))
			End Set
		End Property

#End Region ' Number Properties

#Region "String Properties"

		''' <summary>
		''' Define DespatchRef filter field.
		''' </summary>
		''' <remarks>nvarchar maps to System.String</remarks>
		Public Property DespatchRef(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.String, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define Customer filter field.
		''' </summary>
		''' <remarks>nvarchar maps to System.String</remarks>
		Public Property Customer(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Customer, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.Customer, DbType.String, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define Facility filter field.
		''' </summary>
		''' <remarks>nvarchar maps to System.String</remarks>
		Public Property Facility(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Facility, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.Facility, DbType.String, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define SourceFacility filter field.
		''' </summary>
		''' <remarks>nvarchar maps to System.String</remarks>
		Public Property SourceFacility(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceFacility, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceFacility, DbType.String, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define OrderNumber filter field.
		''' </summary>
		''' <remarks>nvarchar maps to System.String</remarks>
		Public Property OrderNumber(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.String, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define CareOf filter field.
		''' </summary>
		''' <remarks>nvarchar maps to System.String</remarks>
		Public Property CareOf(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CareOf, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.CareOf, DbType.String, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define PoNumber filter field.
		''' </summary>
		''' <remarks>nvarchar maps to System.String</remarks>
		Public Property PoNumber(Optional arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.String, value, arithOperator)
			End Set
		End Property


#End Region ' String Properties

#Region "Boolean Properties"

		''' <summary>
		''' Define RequiresSsccPalletCard filter field.
		''' </summary>
		''' <remarks>bit maps to System.Boolean</remarks>
		Public Property RequiresSsccPalletCard(Optional arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.RequiresSsccPalletCard, False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.RequiresSsccPalletCard, DbType.Boolean, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define Exported filter field.
		''' </summary>
		''' <remarks>bit maps to System.Boolean</remarks>
		Public Property Exported(Optional arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Define LoadingComplete filter field.
		''' </summary>
		''' <remarks>bit maps to System.Boolean</remarks>
		Public Property LoadingComplete(Optional arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.LoadingComplete, False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.LoadingComplete, DbType.Boolean, value, arithOperator)
			End Set
		End Property


#End Region ' Boolean Properties

#Region "DateTime Properties"

		''' <summary>
		''' Define DespatchDate filter field.
		''' </summary>
		''' <remarks>datetime maps to System.DateTime</remarks>
		Public Property DespatchDate(Optional arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DespatchDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets the DespatchDate filters to a date range.
		''' </summary>
		''' <param name="fromDate">DateTime: Minimum date value.</param>
		''' <param name="toDate">DateTime: Maximum date value.</param>
		Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
		End Sub


		''' <summary>
		''' Define DeletedDate filter field.
		''' </summary>
		''' <remarks>datetime maps to System.DateTime</remarks>
		Public Property DeletedDate(Optional arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets the DeletedDate filters to a date range.
		''' </summary>
		''' <param name="fromDate">DateTime: Minimum date value.</param>
		''' <param name="toDate">DateTime: Maximum date value.</param>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub


		''' <summary>
		''' Define EstimatedArrivalDate filter field.
		''' </summary>
		''' <remarks>datetime maps to System.DateTime</remarks>
		Public Property EstimatedArrivalDate(Optional arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EstimatedArrivalDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets the EstimatedArrivalDate filters to a date range.
		''' </summary>
		''' <param name="fromDate">DateTime: Minimum date value.</param>
		''' <param name="toDate">DateTime: Maximum date value.</param>
		Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
		End Sub


#End Region ' DateTime Properties

#Region "Constructors"

		''' <summary>
		''' Convenience method to create new instance of query filter arguments.
		''' </summary>
		''' <remarks></remarks>
		Sub New()
			MyBase.New()
			' empty constructor.
		End Sub

#End Region ' Constructors

	End Class

#End Region ' Property Class : FilterArguments

#Region "Column Definition"

	''' <summary>
	''' Defines the column names as they are in SqlServer table
	''' </summary>
	Public Class FieldNames
		''' <summary>
		''' The values are the column names as they are in the view. In places their casing
		''' differs from the member names: DespatchID, OrderID, OrderTypeID,
		''' RequiresSSCCPalletCard and PONumber. SourceFacilityId keeps the lower-case "Id".
		''' </summary>
		Public Const DespatchId As String = "DespatchID"
		Public Const DespatchRef As String = "DespatchRef"
		Public Const DespatchDate As String = "DespatchDate"
		Public Const Customer As String = "Customer"
		Public Const Facility As String = "Facility"
		Public Const SourceFacility As String = "SourceFacility"
		Public Const OrderId As String = "OrderID"
		Public Const OrderNumber As String = "OrderNumber"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const OrderTypeId As String = "OrderTypeID"
		Public Const RequiresSsccPalletCard As String = "RequiresSSCCPalletCard"
		Public Const Exported As String = "Exported"
		Public Const LoadingComplete As String = "LoadingComplete"
		Public Const SourceFacilityId As String = "SourceFacilityId"
		Public Const CareOf As String = "CareOf"
		Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
		Public Const PoNumber As String = "PONumber"

		''' <summary>
		''' This uses the same seventeen columns in the same order as ListAsDataTable, but they
		''' are unqualified and there is no ORDER BY.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " & " " & _
						"DespatchID, " & _
						"DespatchRef, " & _
						"DespatchDate, " & _
						"Customer, " & _
						"Facility, " & _
						"SourceFacility, " & _
						"OrderID, " & _
						"OrderNumber, " & _
						"DeletedDate, " & _
						"OrderTypeID, " & _
						"RequiresSSCCPalletCard, " & _
						"Exported, " & _
						"LoadingComplete, " & _
						"SourceFacilityId, " & _
						"CareOf, " & _
						"EstimatedArrivalDate, " & _
						"PONumber " & _
						"FROM dbo.vw_DespatchList"

		''' <summary>
		''' Create array of table FieldNames
		''' </summary>
		''' <remarks>if a new column is added it must appear in this array</remarks>
		Public Shared Function ToArray() As String()
			' The order must match ListAsDataTableColumnIndex and the SELECT in
			' ListAsDataTable. Customer and Facility are written qualified, but they are the
			' same constants as the unqualified entries.
			Return {
						DespatchId,
						DespatchRef,
						DespatchDate,
						vw_DespatchList.FieldNames.Customer,
						vw_DespatchList.FieldNames.Facility,
						SourceFacility,
						OrderId,
						OrderNumber,
						DeletedDate,
						OrderTypeId,
						RequiresSsccPalletCard,
						Exported,
						LoadingComplete,
						SourceFacilityId,
						CareOf,
						EstimatedArrivalDate,
						PoNumber
			}
		End Function
	End Class

	''' <summary>
	''' Enumeration of table column index
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		''' <summary>
		''' Values run from 0 for DespatchId to 16 for PoNumber and are positions in the table
		''' ListAsDataTable returns. For example, row(CInt(ListAsDataTableColumnIndex.Exported))
		''' reads column 11. Reordering either this enum or the SELECT without the other reads
		''' the wrong column.
		''' </summary>
		DespatchId
		DespatchRef
		DespatchDate
		Customer
		Facility
		SourceFacility
		OrderId
		OrderNumber
		DeletedDate
		OrderTypeId
		RequiresSsccPalletCard
		Exported
		LoadingComplete
		SourceFacilityId
		CareOf
		EstimatedArrivalDate
		PoNumber
	End Enum

#End Region ' Column Definition

End Class
