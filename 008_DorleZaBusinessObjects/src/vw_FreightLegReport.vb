' Reads rows of the database view vw_FreightLegReport into a DataTable, narrowed by criteria the
' caller sets on the nested FilterArguments class. Each FilterArguments setter records a column
' name from FieldNames, a DbType, a value and an operator through its base class. ListAsDataTable
' hands those arguments to Torvovia.Core.Data to build the WHERE clause and the command, then runs
' it with the system arguments and transaction given to the constructor. FieldNames,
' GetPropertysFieldName, the SELECT list and ListAsDataTableColumnIndex all name the same 21
' columns in the same order, so a column change has to be made in each of them.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Data

<DataContract()>
Public Class vw_FreightLegReport
  ''' <summary>
  ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable in
  ''' ListAsDataTable.
  ''' </summary>
  Private mSysArgs As ISystemArguments
''' <summary>
''' Passed to both command creation and execution, so the query runs under whatever transaction the
''' caller gave the constructor.
''' </summary>
Private mdbTransaction as DbTransaction

''' <summary>
''' Serves as the TableName property value and as the table key in every FilterArguments filter and
''' in the RadPropertyKey attribute, so filters and the query refer to the same view.
''' </summary>
Public Const TABLE_NAME = "vw_FreightLegReport"

  ''' <summary>
  ''' Maps a member name to the view's column spelling. Most names come back unchanged, but three Id
  ''' names change case to match FieldNames: "DespatchId" gives "DespatchID", "CustomerId" gives
  ''' "CustomerID" and "ChargeMethodId" gives "ChargeMethodID".
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
		Case "FreightLegId"
			Return "FreightLegId"

		Case "DespatchId"
			Return "DespatchID"

		Case "DespatchRef"
			Return "DespatchRef"

		Case "DespatchDate"
			Return "DespatchDate"

		Case "SourceFacilityId"
			Return "SourceFacilityId"

		Case "SourceFacilityCode"
			Return "SourceFacilityCode"

		Case "SourceFacilityDescription"
			Return "SourceFacilityDescription"

		Case "DestinationFacilityId"
			Return "DestinationFacilityId"

		Case "DestinationFacilityCode"
			Return "DestinationFacilityCode"

		Case "DestinationFacilityDescription"
			Return "DestinationFacilityDescription"

		Case "CustomerId"
			Return "CustomerID"

		Case "CustomerCode"
			Return "CustomerCode"

		Case "CustomerDescription"
			Return "CustomerDescription"

		Case "TransportCompanyId"
			Return "TransportCompanyId"

		Case "TransportCompanyCode"
			Return "TransportCompanyCode"

		Case "TransportCompanyDescription"
			Return "TransportCompanyDescription"

		Case "Rate"
			Return "Rate"

		Case "FuelLevy"
			Return "FuelLevy"

		Case "ChargeMethodId"
			Return "ChargeMethodID"

		Case "ChargeMethodCode"
			Return "ChargeMethodCode"

		Case "ChargeMethodDescription"
			Return "ChargeMethodDescription"

    End Select
    ' Any member with no Case above, for example TableName or a list property such as CustomerIds,
    ' ends here, so a new column needs a Case added before it can be used in a filter expression.
    Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
  End Function

''' <summary>
''' Returns the type name, so every instance prints the same text whatever its state.
''' </summary>
Public Overrides Function ToString() As String
	Return Me.GetType.Name
End Function

Public ReadOnly Property TableName As String
	Get
		Return TABLE_NAME
	End Get
End Property


''' <summary>
''' Builds the full column list, adds a WHERE clause made from filterArgs, and executes the command
''' to return a DataTable. GROUP BY and ORDER BY are passed as empty strings, so row order is
''' whatever the database returns.
''' </summary>
Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

	Dim or_Return As DataTable

	Dim sqlGroupBy As String = String.Empty
	Dim sqlOrderBy As String = String.Empty

	' Column order here fixes the ordinals in ListAsDataTableColumnIndex: FreightLegId is column 0
	' and ChargeMethodDescription is column 20, so reordering this list changes what each enum
	' value points at.
	Dim sqlCommand As String = "SELECT  " & _
			"dbo.vw_FreightLegReport.FreightLegId, " & _
			"dbo.vw_FreightLegReport.DespatchID, " & _
			"dbo.vw_FreightLegReport.DespatchRef, " & _
			"dbo.vw_FreightLegReport.DespatchDate, " & _
			"dbo.vw_FreightLegReport.SourceFacilityId, " & _
			"dbo.vw_FreightLegReport.SourceFacilityCode, " & _
			"dbo.vw_FreightLegReport.SourceFacilityDescription, " & _
			"dbo.vw_FreightLegReport.DestinationFacilityId, " & _
			"dbo.vw_FreightLegReport.DestinationFacilityCode, " & _
			"dbo.vw_FreightLegReport.DestinationFacilityDescription, " & _
			"dbo.vw_FreightLegReport.CustomerID, " & _
			"dbo.vw_FreightLegReport.CustomerCode, " & _
			"dbo.vw_FreightLegReport.CustomerDescription, " & _
			"dbo.vw_FreightLegReport.TransportCompanyId, " & _
			"dbo.vw_FreightLegReport.TransportCompanyCode, " & _
			"dbo.vw_FreightLegReport.TransportCompanyDescription, " & _
			"dbo.vw_FreightLegReport.Rate, " & _
			"dbo.vw_FreightLegReport.FuelLevy, " & _
			"dbo.vw_FreightLegReport.ChargeMethodID, " & _
			"dbo.vw_FreightLegReport.ChargeMethodCode, " & _
			"dbo.vw_FreightLegReport.ChargeMethodDescription " & _
			"FROM dbo.vw_FreightLegReport"

	' The WHERE text comes from the filters recorded on filterArgs. filterArgs is also passed to
	' CreateCommand on the next step alongside this text.
	Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

	Dim dt As DataTable
	Try
		' The Using block disposes the command once the table is filled. The DataTable is kept in
		' dt and survives the disposal.
		Using sqlComm As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs,
																												 mdbTransaction,
																												 filterArgs,
																												 sqlCommand,
																												 sqlWhere,
																												 sqlGroupBy,
																												 sqlOrderBy)

			' Runs with the same system arguments and transaction that created the command.
			dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlComm)

		End Using

		or_Return = dt

	Catch ex As Exception
		' Rethrows as a plain Exception carrying only the message, so callers cannot catch the
		' original exception type and get no inner exception or original stack trace.
		Throw New Exception(ex.Message)
	End Try

	' Reached only when the Try block finished, because every failure path throws, so or_Return is
	' always assigned here.
	Return or_Return

End Function

  ''' <summary>
  ''' Both arguments are stored as given and used by every ListAsDataTable call on this instance.
  ''' </summary>
  Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
	mdbTransaction = transaction
End Sub

  ''' <summary>
  ''' Each property takes an optional operator argument that defaults to "=", so a caller writes
  ''' f.Rate("&gt;") = 10D to filter on Rate greater than 10. Setters pass TABLE_NAME, the
  ''' FieldNames constant and a DbType to SetFilter. Getters read the stored value back with
  ''' GetFilterValue, using Nothing as the fallback.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

	''' <summary>
	''' Only this property carries the RadPropertyKey and DisplayName attributes. Both tie it to
	''' TABLE_NAME and the FreightLegId column.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, FieldNames.FreightLegId), DisplayName("False")>
	Public Property FreightLegId(Optional arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FreightLegId, Nothing)
		End Get
		Set(ByVal value As Integer)
			SetFilter(TABLE_NAME, FieldNames.FreightLegId, DbType.Int32, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Write-only list form of FreightLegId. It calls a SetFilter overload that takes a List and
	''' two extra string arguments, both set to the property's own name.
	''' </summary>
	Public WriteOnly Property FreightLegIds(Optional arithOperator As String = "=") As List(Of Integer)
		Set(ByVal value As List(Of Integer))
			SetFilter(TABLE_NAME, FieldNames.FreightLegId, DbType.Int32, value, arithOperator, "FreightLegIds", "FreightLegIds")
		End Set
	End Property

	''' <summary>
	''' Uses FieldNames.DespatchId, whose value is "DespatchID", so the stored filter key matches
	''' the view's column spelling rather than the property name.
	''' </summary>
	Public Property DespatchId(Optional arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, Nothing)
		End Get
		Set(ByVal value As Integer)
			SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Same list pattern as FreightLegIds, keyed on the DespatchID column.
	''' </summary>
	Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
		Set(ByVal value As List(Of Integer))
			SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
		End Set
	End Property

	Public Property DespatchRef(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, Nothing)
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.String, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Stored as DbType.DateTime, so the whole date and time value takes part in the comparison
	''' chosen by arithOperator.
	''' </summary>
	Public Property DespatchDate(Optional arithOperator As String = "=") As DateTime
		Get
			Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DespatchDate, Nothing)
		End Get
		Set(ByVal value As DateTime)
			SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Sets both bounds in one call through SetDateRange on the DespatchDate column. Whether the
	''' bounds are inclusive is decided by the base class.
	''' </summary>
	Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
		SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
	End Sub

	Public Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SourceFacilityId, Nothing)
		End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator)
			End Set
	End Property

	''' <summary>
	''' Each Ids property follows this pattern: an Int32 list keyed on the matching single-value
	''' column, with its own name passed twice as the extra SetFilter arguments.
	''' </summary>
	Public WriteOnly Property SourceFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
		Set(ByVal value As List(Of Integer))
			SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
		End Set
	End Property

	Public Property SourceFacilityCode(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceFacilityCode, Nothing)
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, FieldNames.SourceFacilityCode, DbType.String, value, arithOperator)
		End Set
	End Property

	Public Property SourceFacilityDescription(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceFacilityDescription, Nothing)
		End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceFacilityDescription, DbType.String, value, arithOperator)
			End Set
	End Property

	Public Property DestinationFacilityId(Optional arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DestinationFacilityId, Nothing)
		End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.DestinationFacilityId, DbType.Int32, value, arithOperator)
			End Set
	End Property

	Public WriteOnly Property DestinationFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
		Set(ByVal value As List(Of Integer))
			SetFilter(TABLE_NAME, FieldNames.DestinationFacilityId, DbType.Int32, value, arithOperator, "DestinationFacilityIds", "DestinationFacilityIds")
		End Set
	End Property

	Public Property DestinationFacilityCode(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationFacilityCode, Nothing)
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, FieldNames.DestinationFacilityCode, DbType.String, value, arithOperator)
		End Set
	End Property

	Public Property DestinationFacilityDescription(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationFacilityDescription, Nothing)
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, FieldNames.DestinationFacilityDescription, DbType.String, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Keyed on "CustomerID" through FieldNames.CustomerId, like DespatchId.
	''' </summary>
	Public Property CustomerId(Optional arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, Nothing)
		End Get
		Set(ByVal value As Integer)
			SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public WriteOnly Property CustomerIds(Optional arithOperator As String = "=") As List(Of Integer)
		Set(ByVal value As List(Of Integer))
			SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
		End Set
	End Property

	Public Property CustomerCode(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, Nothing)
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.String, value, arithOperator)
		End Set
	End Property

	Public Property CustomerDescription(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, Nothing)
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.String, value, arithOperator)
		End Set
	End Property

	Public Property TransportCompanyId(Optional arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TransportCompanyId, Nothing)
		End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator)
			End Set
	End Property

	Public WriteOnly Property TransportCompanyIds(Optional arithOperator As String = "=") As List(Of Integer)
		Set(ByVal value As List(Of Integer))
			SetFilter(TABLE_NAME, FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator, "TransportCompanyIds", "TransportCompanyIds")
		End Set
	End Property

	Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyCode, Nothing)
		End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.TransportCompanyCode, DbType.String, value, arithOperator)
			End Set
	End Property

	Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyDescription, Nothing)
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, FieldNames.TransportCompanyDescription, DbType.String, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Rate and FuelLevy are the only Decimal filters and are sent as DbType.Decimal.
	''' </summary>
	Public Property Rate(Optional arithOperator As String = "=") As Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, Nothing)
		End Get
		Set(ByVal value As Decimal)
			SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property FuelLevy(Optional arithOperator As String = "=") As Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.FuelLevy, Nothing)
		End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.FuelLevy, DbType.Decimal, value, arithOperator)
			End Set
	End Property

	''' <summary>
	''' Keyed on "ChargeMethodID", the third Id whose column spelling differs in case from the
	''' property name.
	''' </summary>
	Public Property ChargeMethodId(Optional arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ChargeMethodId, Nothing)
		End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ChargeMethodId, DbType.Int32, value, arithOperator)
			End Set
	End Property

	Public WriteOnly Property ChargeMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
		Set(ByVal value As List(Of Integer))
			SetFilter(TABLE_NAME, FieldNames.ChargeMethodId, DbType.Int32, value, arithOperator, "ChargeMethodIds", "ChargeMethodIds")
		End Set
	End Property

	Public Property ChargeMethodCode(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ChargeMethodCode, Nothing)
		End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ChargeMethodCode, DbType.String, value, arithOperator)
			End Set
	End Property

	Public Property ChargeMethodDescription(Optional arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ChargeMethodDescription, Nothing)
		End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ChargeMethodDescription, DbType.String, value, arithOperator)
			End Set
	End Property

	''' <summary>
	''' Public parameterless constructor, so callers can create the object first and then set only
	''' the filters they need.
	''' </summary>
	Public Sub New()
    End Sub

  End Class

  ''' <summary>
  ''' Column names as the view spells them. Filter keys and GetPropertysFieldName return values must
  ''' match these exactly, including the uppercase ID suffixes.
  ''' </summary>
  Public Class FieldNames
    Public Const FreightLegId As String = "FreightLegId"
    Public Const DespatchId As String = "DespatchID"
    Public Const DespatchRef As String = "DespatchRef"
    Public Const DespatchDate As String = "DespatchDate"
    Public Const SourceFacilityId As String = "SourceFacilityId"
    Public Const SourceFacilityCode As String = "SourceFacilityCode"
    Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
    Public Const DestinationFacilityId As String = "DestinationFacilityId"
    Public Const DestinationFacilityCode As String = "DestinationFacilityCode"
    Public Const DestinationFacilityDescription As String = "DestinationFacilityDescription"
    Public Const CustomerId As String = "CustomerID"
    Public Const CustomerCode As String = "CustomerCode"
    Public Const CustomerDescription As String = "CustomerDescription"
    Public Const TransportCompanyId As String = "TransportCompanyId"
    Public Const TransportCompanyCode As String = "TransportCompanyCode"
    Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
    Public Const Rate As String = "Rate"
    Public Const FuelLevy As String = "FuelLevy"
    Public Const ChargeMethodId As String = "ChargeMethodID"
    Public Const ChargeMethodCode As String = "ChargeMethodCode"
    Public Const ChargeMethodDescription As String = "ChargeMethodDescription"

    ''' <summary>
    ''' The same 21 columns in the same order as ListAsDataTable's query, but unqualified. Nothing
    ''' in this class uses it.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  FreightLegId, DespatchID, DespatchRef, DespatchDate, SourceFacilityId, SourceFacilityCode, SourceFacilityDescription, DestinationFacilityId, DestinationFacilityCode, DestinationFacilityDescription, CustomerID, CustomerCode, CustomerDescription, TransportCompanyId, TransportCompanyCode, TransportCompanyDescription, Rate, FuelLevy, ChargeMethodID, ChargeMethodCode, ChargeMethodDescription FROM dbo.vw_FreightLegReport"


    ''' <summary>
    ''' Builds a new array on each call, with the 21 names in the same order as the SELECT list.
    ''' Index i here therefore matches ListAsDataTableColumnIndex value i.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {FreightLegId,
                           DespatchId,
                           DespatchRef,
                           DespatchDate,
                           SourceFacilityId,
                           SourceFacilityCode,
                           SourceFacilityDescription,
                           DestinationFacilityId,
                           DestinationFacilityCode,
                           DestinationFacilityDescription,
                           CustomerId,
                           CustomerCode,
                           CustomerDescription,
                           TransportCompanyId,
                           TransportCompanyCode,
                           TransportCompanyDescription,
                           Rate,
                           FuelLevy,
                           ChargeMethodId,
                           ChargeMethodCode,
                           ChargeMethodDescription}
    End Function

  End Class

''' <summary>
''' Values are implicit, from 0 upward in declaration order, and match the SELECT column positions.
''' For example, Rate is 16, so row(ListAsDataTableColumnIndex.Rate) reads column 16, and FuelLevy
''' is 17.
''' </summary>
Public enum ListAsDataTableColumnIndex as Integer
	FreightLegId
	DespatchId
	DespatchRef
	DespatchDate
	SourceFacilityId
	SourceFacilityCode
	SourceFacilityDescription
	DestinationFacilityId
	DestinationFacilityCode
	DestinationFacilityDescription
	CustomerId
	CustomerCode
	CustomerDescription
	TransportCompanyId
	TransportCompanyCode
	TransportCompanyDescription
	Rate
	FuelLevy
	ChargeMethodId
	ChargeMethodCode
	''' <summary>
	''' The last value is 20, one less than the 21 selected columns. A column added to the query
	''' must be added here at the same position.
	''' </summary>
	ChargeMethodDescription
End Enum

End Class
