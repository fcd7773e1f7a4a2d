' Describes the columns of the vw_RiceBinAdvanceRemittanceAdvice view and gives an unaggregated
' read of it, plus a typed filter object for querying it. FieldNames holds the column names and
' ToArray lists them. ListAsDataTableColumnIndex gives each column's position in the
' ListAsDataTable result, so these and the SELECT text must keep one order. FilterArguments
' records per-column conditions; ListAsDataTable turns them into a WHERE clause and runs the
' command with the constructor's system arguments and transaction. GetPropertysFieldName maps
' member names to column names.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization

<DataContract()> _
Partial Public Class vw_RiceBinAdvanceRemittanceAdvice

#Region "Table Field name constants"

	''' <summary>
	''' Column-name constants shared by the filter properties, the member-name lookup and ToArray.
	''' Each value must match the view's column name exactly as the SQL text spells it.
	''' </summary>
	Public Class FieldNames

		Public Const SupplierId As String = "SupplierId"
		Public Const SupplierCode As String = "SupplierCode"
		Public Const SupplierDescription As String = "SupplierDescription"
		Public Const PaymentNote As String = "PaymentNote"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const SupplierModuleCode As String = "SupplierModuleCode"
		Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
		Public Const PlantingId As String = "PlantingId"
		Public Const PlantingCode As String = "PlantingCode"
		Public Const ProduceId As String = "ProduceId"
		Public Const ProduceCode As String = "ProduceCode"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const VarietyId As String = "VarietyId"
		Public Const VarietyCode As String = "VarietyCode"
		Public Const VarietyDescription As String = "VarietyDescription"
		Public Const SubVarietyId As String = "SubVarietyId"
		Public Const SubVarietyCode As String = "SubVarietyCode"
		Public Const SubVarietyDescription As String = "SubVarietyDescription"
		Public Const ReceivedUnits As String = "ReceivedUnits"
		''' <summary>
		''' The constant's name uses Tce but its value is ReceivedTCE. The ReceivedTce filter
		''' property and GetPropertysFieldName both reach the view column through this value.
		''' </summary>
		Public Const ReceivedTce As String = "ReceivedTCE"
		Public Const TotalToPay As String = "TotalToPay"
		Public Const PaymentAccountId As String = "PaymentAccountId"
		Public Const PaymentAccountCode As String = "PaymentAccountCode"
		Public Const PaymentAccountDescription As String = "PaymentAccountDescription"
		Public Const InvoiceDate As String = "InvoiceDate"
		Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
		Public Const SoldTce As String = "SoldTce"
		Public Const SalesActual As String = "SalesActual"
		Public Const SalesTotal As String = "SalesTotal"
		Public Const NetPerTce As String = "NetPerTce"
		Public Const TotalAdvanced As String = "TotalAdvanced"

		''' <summary>
		''' Selects the same 31 columns, in the same order, as ListAsDataTable, but without the
		''' dbo.vw_RiceBinAdvanceRemittanceAdvice prefix on each column.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " & _
			" SupplierId," & _
			" SupplierCode," & _
			" SupplierDescription," & _
			" PaymentNote," & _
			" SupplierModuleId," & _
			" SupplierModuleCode," & _
			" SupplierModuleDescription," & _
			" PlantingId," & _
			" PlantingCode," & _
			" ProduceId," & _
			" ProduceCode," & _
			" ProduceDescription," & _
			" VarietyId," & _
			" VarietyCode," & _
			" VarietyDescription," & _
			" SubVarietyId," & _
			" SubVarietyCode," & _
			" SubVarietyDescription," & _
			" ReceivedUnits," & _
			" ReceivedTCE," & _
			" TotalToPay," & _
			" PaymentAccountId," & _
			" PaymentAccountCode," & _
			" PaymentAccountDescription," & _
			" InvoiceDate," & _
			" PaymentInvoiceId," & _
			" SoldTce," & _
			" SalesActual," & _
			" SalesTotal," & _
			" NetPerTce," & _
			" TotalAdvanced" & _
			" FROM dbo.vw_RiceBinAdvanceRemittanceAdvice"

		''' <summary>
		''' Builds a new array on each call, so callers may change it freely. Element i is the
		''' column at enum position i; for example ToArray()(19) is ReceivedTCE.
		''' </summary>
		Public Shared Function ToArray() As String()

			Return New String() {SupplierId, SupplierCode, SupplierDescription, PaymentNote, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, PlantingId, PlantingCode, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, SubVarietyId, SubVarietyCode, SubVarietyDescription, ReceivedUnits, ReceivedTce, TotalToPay, PaymentAccountId, PaymentAccountCode, PaymentAccountDescription, InvoiceDate, PaymentInvoiceId, SoldTce, SalesActual, SalesTotal, NetPerTce, TotalAdvanced}

		End Function
	End Class

#End Region

	''' <summary>
	''' Zero-based column positions in the table ListAsDataTable returns; they hold because its
	''' SELECT lists the columns in this order. GetBinAdvanceInfoForInvoice returns a different
	''' layout, with SortValue and InvoiceType added, so these indexes do not fit its rows.
	''' Inserting a column means renumbering from that point and editing ToArray, OpenRecordSelect
	''' and the SELECT together.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		SupplierId = 0
		SupplierCode = 1
		SupplierDescription = 2
		PaymentNote = 3
		SupplierModuleId = 4
		SupplierModuleCode = 5
		SupplierModuleDescription = 6
		PlantingId = 7
		PlantingCode = 8
		ProduceId = 9
		ProduceCode = 10
		ProduceDescription = 11
		VarietyId = 12
		VarietyCode = 13
		VarietyDescription = 14
		SubVarietyId = 15
		SubVarietyCode = 16
		SubVarietyDescription = 17
		ReceivedUnits = 18
		ReceivedTce = 19
		TotalToPay = 20
		PaymentAccountId = 21
		PaymentAccountCode = 22
		PaymentAccountDescription = 23
		InvoiceDate = 24
		PaymentInvoiceId = 25
		SoldTce = 26
		SalesActual = 27
		SalesTotal = 28
		NetPerTce = 29
		TotalAdvanced = 30
	End Enum

	''' <summary>
	''' Translates a reflected member's name into the view column it filters on; for example, a
	''' member named ReceivedTce yields ReceivedTCE. Only the name is inspected, so any member whose
	''' name matches is accepted. A new column therefore needs a Case here as well as a FieldNames
	''' constant.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

		Dim s As String = ""

		' One case for each of the 31 FieldNames columns, then a default that throws.
		Select Case m.Name
			Case "SupplierId"
				s = FieldNames.SupplierId
			Case "SupplierCode"
				s = FieldNames.SupplierCode
			Case "SupplierDescription"
				s = FieldNames.SupplierDescription
			Case "PaymentNote"
				s = FieldNames.PaymentNote
			Case "SupplierModuleId"
				s = FieldNames.SupplierModuleId
			Case "SupplierModuleCode"
				s = FieldNames.SupplierModuleCode
			Case "SupplierModuleDescription"
				s = FieldNames.SupplierModuleDescription
			Case "PlantingId"
				s = FieldNames.PlantingId
			Case "PlantingCode"
				s = FieldNames.PlantingCode
			Case "ProduceId"
				s = FieldNames.ProduceId
			Case "ProduceCode"
				s = FieldNames.ProduceCode
			Case "ProduceDescription"
				s = FieldNames.ProduceDescription
			Case "VarietyId"
				s = FieldNames.VarietyId
			Case "VarietyCode"
				s = FieldNames.VarietyCode
			Case "VarietyDescription"
				s = FieldNames.VarietyDescription
			Case "SubVarietyId"
				s = FieldNames.SubVarietyId
			Case "SubVarietyCode"
				s = FieldNames.SubVarietyCode
			Case "SubVarietyDescription"
				s = FieldNames.SubVarietyDescription
			Case "ReceivedUnits"
				s = FieldNames.ReceivedUnits
			Case "ReceivedTce"
				s = FieldNames.ReceivedTce
			Case "TotalToPay"
				s = FieldNames.TotalToPay
			Case "PaymentAccountId"
				s = FieldNames.PaymentAccountId
			Case "PaymentAccountCode"
				s = FieldNames.PaymentAccountCode
			Case "PaymentAccountDescription"
				s = FieldNames.PaymentAccountDescription
			Case "InvoiceDate"
				s = FieldNames.InvoiceDate
			Case "PaymentInvoiceId"
				s = FieldNames.PaymentInvoiceId
			Case "SoldTce"
				s = FieldNames.SoldTce
			Case "SalesActual"
				s = FieldNames.SalesActual
			Case "SalesTotal"
				s = FieldNames.SalesTotal
			Case "NetPerTce"
				s = FieldNames.NetPerTce
			Case "TotalAdvanced"
				s = FieldNames.TotalAdvanced
			' Also reached for the plural list properties such as SupplierIds or
			' PaymentInvoiceIds, which have no case of their own.
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

		Return s

	End Function

	''' <summary>
	''' Returns only the type name, so logging an instance shows no row or filter data.
	''' </summary>
	Public Overrides Function ToString() As String

		Return Me.GetType.Name

	End Function

	''' <summary>
	''' Instance access to TABLE_NAME, the same value the filter properties pass as their table
	''' argument.
	''' </summary>
	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Returns one row per view row without grouping, and uses the view's own NetPerTce rather than
	''' the ratio GetBinAdvanceInfoForInvoice recomputes. Columns come back in
	''' ListAsDataTableColumnIndex order.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Empty strings mean this method requests neither ordering nor grouping, so callers should
		' not rely on row order.
		Dim orderBy As String = String.Empty
		Dim groupBy As String = String.Empty

		Dim sqlCommand As String = "SELECT " & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierId," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierCode," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierDescription," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentNote," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleId," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleCode," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleDescription," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.PlantingId," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.PlantingCode," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceId," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceCode," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceDescription," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyId," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyCode," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyDescription," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyId," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyCode," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyDescription," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.ReceivedUnits," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.ReceivedTCE," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.TotalToPay," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentAccountId," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentAccountCode," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentAccountDescription," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.InvoiceDate," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentInvoiceId," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SoldTce," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SalesActual," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.SalesTotal," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.NetPerTce," & _
			" dbo.vw_RiceBinAdvanceRemittanceAdvice.TotalAdvanced" & _
			" FROM dbo.vw_RiceBinAdvanceRemittanceAdvice"

		' Built outside the Try, so an exception raised while turning filterArgs into a WHERE
		' clause reaches the caller unwrapped. Failures in CreateCommand or ExecuteDataTable are
		' rethrown as a plain Exception carrying only their message.
		Dim whereClause As String = CreateWhereFromArrayList(filterArgs)

		Try
			Using dbCommand As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCommand, whereClause, orderBy, groupBy)
				' The Using block disposes the command after ExecuteDataTable returns, and also
				' when it throws.
				Return ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
			End Using

		Catch ex As Exception
			Throw New Exception(ex.Message)
		End Try

	End Function

	''' <summary>
	''' Collects column conditions through the BaseFilterArguments helpers. Each setter passes
	''' TABLE_NAME, a FieldNames column, a DbType and the comparison operator, which defaults to
	''' "=". Getters ignore the operator argument and pass a type default (0, empty string or
	''' Nothing) as the third argument to GetFilterValue. Text columns use AnsiString, ids Int32,
	''' amounts Decimal and InvoiceDate DateTime, so changing a column's type in the view means
	''' changing its DbType here as well.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Each list setter targets the same column as its single-value counterpart but takes a
		''' List(Of Integer) and passes two extra name strings. List setters have no getter, so a
		''' list filter cannot be read back through this class.
		''' </summary>
		<RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)> Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
		End Property
		''' <summary>
		''' Only SupplierId and SupplierIds carry RadPropertyKey, and only this property also
		''' carries DisplayName("False").
		''' </summary>
		<RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)> <DisplayName("False")> Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
			End Get
			Set(ByVal value As Integer)
				' Every value, including 0, goes straight to SetFilter; this setter never skips a
				' zero id.
				SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
			End Get
			Set(ByVal value As String)
				' AnsiString sends the parameter as non-Unicode text, so characters outside the
				' database code page may not compare as expected.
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

		Public Property PaymentNote(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentNote, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.PaymentNote, DbType.AnsiString, value, arithOperator)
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

		Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator)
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

		Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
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
		Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
			End Set
		End Property

		Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
			End Set
		End Property

		Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SubVarietyId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property SubVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
			End Set
		End Property

		Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SubVarietyCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SubVarietyCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SubVarietyDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SubVarietyDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property ReceivedUnits(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ReceivedUnits, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.ReceivedUnits, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Goes through FieldNames.ReceivedTce, whose value ReceivedTCE differs in case from this
		''' property's name.
		''' </summary>
		Public Property ReceivedTce(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ReceivedTce, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.ReceivedTce, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property TotalToPay(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TotalToPay, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.TotalToPay, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentAccountId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property PaymentAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
			End Set
		End Property

		Public Property PaymentAccountCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentAccountCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.PaymentAccountCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PaymentAccountDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentAccountDescription, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.PaymentAccountDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Date cannot hold a null, so the Nothing default reaches GetFilterValue as Date.MinValue,
		''' midnight on 1 January 0001.
		''' </summary>
		Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.InvoiceDate, Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a from/to pair on InvoiceDate through SetDateRange instead of a single operator
		''' condition; SetDateRange decides whether the two ends are inclusive.
		''' </summary>
		Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
		End Sub

		Public Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentInvoiceId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PaymentInvoiceId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PaymentInvoiceId, DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
			End Set
		End Property

		Public Property SoldTce(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.SoldTce, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.SoldTce, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property SalesActual(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.SalesActual, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.SalesActual, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property SalesTotal(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.SalesTotal, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.SalesTotal, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters on the view's stored NetPerTce column, not on the ratio
		''' GetBinAdvanceInfoForInvoice computes from summed values, so the two figures can disagree
		''' for the same rows.
		''' </summary>
		Public Property NetPerTce(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.NetPerTce, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.NetPerTce, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property TotalAdvanced(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TotalAdvanced, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.TotalAdvanced, DbType.Decimal, value, arithOperator)
			End Set
		End Property

	End Class

End Class
