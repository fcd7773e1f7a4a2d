' Lists rows of the database view dbo.vw_ReworkRunDowngradedPacks as a DataTable and describes its
' columns for filtering. The outer class holds a system-arguments object and an optional
' transaction from its constructor, and ListAsDataTable passes both to Torvovia.Core.Data to build
' and run a fixed SELECT plus a WHERE clause made from the filter arguments. The nested
' FilterArguments class records those filters per column through its base class. FieldNames,
' ListAsDataTableColumnIndex and GetPropertysFieldName each restate the same fifteen columns in
' the same order, so a column change must be made in all of them and in the SELECT.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' No member carries DataMember, so DataContractSerializer writes none of this class's fields.
''' </summary>
<DataContract()> _
Public Class vw_ReworkRunDowngradedPacks 

	#Region "Class Interface Code"
	''' <summary>
	''' Set only by the constructor and handed to both CreateCommand and ExecuteDataTable, so every
	''' query from one instance uses the same arguments.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Kept as given to the constructor and passed with every command, which lets the query run
	''' inside a caller's open transaction.
	''' </summary>
	Private mdbTransaction As DbTransaction
	#End Region

    #Region "TableName"
    ' The name of the Table or View in the database
    Public Const TABLE_NAME As String = "vw_ReworkRunDowngradedPacks"
    #End Region

	''' <summary>
	''' Translates a property's member name into the view's column name, for use in filter
	''' expressions. For example, a MemberInfo named "StartDateTime" yields "Start Date Time", and
	''' "PackId" yields "PackID" with a capital D. The results match the FieldNames constants. Any
	''' other name, including "TableName", throws NotSupportedException carrying the member name.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Select Case (m.Name)
			Case "ReworkRunId" : Return "ReworkRunId"
			Case "ReworkRun" : Return "Rework Run"
			Case "StartDateTime" : Return "Start Date Time"
			Case "EndDateTime" : Return "End Date Time"
			Case "Batch" : Return "Batch"
			Case "ReworkRunPackId" : Return "ReworkRunPackId"
			Case "Pack" : Return "Pack"
			Case "Product" : Return "Product"
			Case "ReworkResult" : Return "Rework Result"
			Case "ReworkResultId" : Return "ReworkResultId"
			Case "PackId" : Return "PackID"
			Case "Completed" : Return "Completed"
			Case "Pallet" : Return "Pallet"
			Case "CustomerGroupId" : Return "CustomerGroupId"
			Case "CreatedDateTime" : Return "CreatedDateTime"
			Case Else
				' Unknown members fail loudly here instead of producing a filter on a column the
				' view does not have.
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

	End Function

	''' <summary>
	''' GetType returns the runtime type, so a derived class would report its own name rather than
	''' the view name.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	#Region "Table Name for filter"

    ''' <summary>
    ''' Instance access to TABLE_NAME, which FilterArguments also uses as the first part of every
    ''' filter key.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

	#End Region

	#Region "List Table As DataTable"

	''' <summary>
	''' Runs one SELECT over the whole view, restricted by whatever filters filterArgs holds, and
	''' returns the rows as a new DataTable. Columns come back in the order of
	''' ListAsDataTableColumnIndex, so row(ListAsDataTableColumnIndex.Pallet) reads column 12.
	''' </summary>
	Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable


		' Schema and alias are passed to CreateCommand as empty strings, because the SELECT
		' already names the table in full.
		Dim schema As String = String.Empty
		Dim tableAlias As String = String.Empty
		Dim joins As String = String.Empty
		' Column names that contain spaces are bracketed, as in [Rework Run]; this order fixes the
		' DataTable's column positions that the enum below relies on.
		Dim openRecordSelect As String = "SELECT  " _
			& "dbo.vw_ReworkRunDowngradedPacks.ReworkRunId, " _
 & "dbo.vw_ReworkRunDowngradedPacks.[Rework Run], " _
 & "dbo.vw_ReworkRunDowngradedPacks.[Start Date Time], " _
 & "dbo.vw_ReworkRunDowngradedPacks.[End Date Time], " _
 & "dbo.vw_ReworkRunDowngradedPacks.Batch, " _
 & "dbo.vw_ReworkRunDowngradedPacks.ReworkRunPackId, " _
 & "dbo.vw_ReworkRunDowngradedPacks.Pack, " _
 & "dbo.vw_ReworkRunDowngradedPacks.Product, " _
 & "dbo.vw_ReworkRunDowngradedPacks.[Rework Result], " _
 & "dbo.vw_ReworkRunDowngradedPacks.ReworkResultId, " _
 & "dbo.vw_ReworkRunDowngradedPacks.PackID, " _
 & "dbo.vw_ReworkRunDowngradedPacks.Completed, " _
 & "dbo.vw_ReworkRunDowngradedPacks.Pallet, " _
 & "dbo.vw_ReworkRunDowngradedPacks.CustomerGroupId, " _
 & "dbo.vw_ReworkRunDowngradedPacks.CreatedDateTime" _
			& " FROM dbo.vw_ReworkRunDowngradedPacks"
		' The WHERE text is built before the command, from the same filterArgs that CreateCommand
		' also receives.
		Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Dim returnTable As DataTable
		Try
			' The Using block disposes the command once the table has been filled, even if
			' ExecuteDataTable throws.
			Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, openRecordSelect, whereSql, schema, tableAlias)
				returnTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
		Catch ex As Exception
			' Callers receive a plain Exception with the original message text only, so they
			' cannot catch by the original exception type.
			Throw New Exception(ex.Message)
		End Try
		Return returnTable

	End Function

	#End Region

    #Region "New"
    ''' <summary>
    ''' Both values are stored unchanged and used by every later ListAsDataTable call on this
    ''' instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    	mSysArgs = sysArgs
    	mdbTransaction = transaction
    End Sub
    #End Region

    #Region "Filter Arguments"
    ''' <summary>
    ''' Typed filter setters for each view column. Each property passes TABLE_NAME and the matching
    ''' FieldNames constant as the key, together with a DbType and the comparison operator. The
    ''' optional arithOperator defaults to "=", so writing args.ReworkRunId("&gt;") = 5 calls
    ''' SetFilter with 5 and "&gt;", while args.ReworkRunId = 5 uses "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

		''' <summary>
		''' Only this property carries a DisplayName attribute, and its text is the string "False".
		''' </summary>
		<System.ComponentModel.DisplayName("False")> _
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunId)> _
		Public Overloads Property ReworkRunId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				' The getter reads back by table and column key only; the arithOperator argument
				' is not part of that lookup.
				Return Me.GetFilterValue(Of Int32)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' This list form shares the column key and RadPropertyKey with ReworkRunId. It is
		''' write-only and passes a List(Of Int32) plus the name "ReworkRunIds" twice to the
		''' SetFilter overload.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunId)> _
		Public Overloads WriteOnly Property ReworkRunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunId, DbType.Int32, value, arithOperator, "ReworkRunIds", "ReworkRunIds")
			End Set
		End Property


		''' <summary>
		''' String columns are filtered as DbType.String, and "" is the value handed to
		''' GetFilterValue for the read.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRun)> _
		Public Overloads Property ReworkRun(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRun, "")
			End Get
			Set(ByVal value As String)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRun, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' DateTime filters use DbType.DateTime and hand DateTime.MinValue to GetFilterValue.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.StartDateTime)> _
		Public Overloads Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.StartDateTime, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Passes both bounds to SetDateRange for the Start Date Time column, as an alternative to
		''' a single StartDateTime comparison.
		''' </summary>
		Public Sub StartDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.StartDateTime, fromDate, toDate)
		End Sub

		''' <summary>
		''' Same pattern as StartDateTime, keyed on the column "End Date Time".
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.EndDateTime)> _
		Public Overloads Property EndDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.EndDateTime, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.EndDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Range form for End Date Time, with fromDate and toDate passed in that order.
		''' </summary>
		Public Sub EndDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.EndDateTime, fromDate, toDate)
		End Sub

		''' <summary>
		''' Filters the Batch column with a string value and the given operator.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Batch)> _
		Public Overloads Property Batch(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Batch, "")
			End Get
			Set(ByVal value As String)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Batch, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Integer filter on ReworkRunPackId, with 0 handed to GetFilterValue for reads.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunPackId)> _
		Public Overloads Property ReworkRunPackId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunPackId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunPackId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List form for ReworkRunPackId, keyed the same as the single-value property.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunPackId)> _
		Public Overloads WriteOnly Property ReworkRunPackIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunPackId, DbType.Int32, value, arithOperator, "ReworkRunPackIds", "ReworkRunPackIds")
			End Set
		End Property


		''' <summary>
		''' Filters the Pack column, which is a name column separate from the integer PackID column.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Pack)> _
		Public Overloads Property Pack(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Pack, "")
			End Get
			Set(ByVal value As String)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Pack, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' String filter on Product.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Product)> _
		Public Overloads Property Product(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Product, "")
			End Get
			Set(ByVal value As String)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Product, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Keyed on "Rework Result", with the space, from FieldNames.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkResult)> _
		Public Overloads Property ReworkResult(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkResult, "")
			End Get
			Set(ByVal value As String)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkResult, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Integer filter on ReworkResultId.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkResultId)> _
		Public Overloads Property ReworkResultId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkResultId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkResultId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List form for ReworkResultId, tagged "ReworkResultIds".
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkResultId)> _
		Public Overloads WriteOnly Property ReworkResultIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.ReworkResultId, DbType.Int32, value, arithOperator, "ReworkResultIds", "ReworkResultIds")
			End Set
		End Property


		''' <summary>
		''' FieldNames.PackId resolves to "PackID", so the key uses the database spelling, not the
		''' property name.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.PackId)> _
		Public Overloads Property PackId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.PackId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.PackId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List form for PackID.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.PackId)> _
		Public Overloads WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
			End Set
		End Property


		''' <summary>
		''' The only Boolean filter: DbType.Boolean, with False handed to GetFilterValue.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Completed)> _
		Public Overloads Property Completed(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Completed, False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Completed, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' String filter on Pallet.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Pallet)> _
		Public Overloads Property Pallet(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Pallet, "")
			End Get
			Set(ByVal value As String)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.Pallet, DbType.String, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Integer filter on CustomerGroupId.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.CustomerGroupId)> _
		Public Overloads Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(Of Int32)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.CustomerGroupId, 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List form for CustomerGroupId.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.CustomerGroupId)> _
		Public Overloads WriteOnly Property CustomerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
			End Set
		End Property

		''' <summary>
		''' DateTime filter on CreatedDateTime.
		''' </summary>
		<RadPropertyKey(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.CreatedDateTime)> _
		Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.CreatedDateTime, DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Range form for CreatedDateTime, passed to SetDateRange.
		''' </summary>
		Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(vw_ReworkRunDowngradedPacks.TABLE_NAME, vw_ReworkRunDowngradedPacks.FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

    End Class
    #End Region

    #Region "FieldNames"

    ''' <summary>
    ''' Column-name constants used as filter keys and by ToArray. The values are the database names,
    ''' so ReworkRun is "Rework Run" and PackId is "PackID".
    ''' </summary>
    Public Class FieldNames
    	Public Const ReworkRunId As String = "ReworkRunId"
    	Public Const ReworkRun As String = "Rework Run"
    	Public Const StartDateTime As String = "Start Date Time"
    	Public Const EndDateTime As String = "End Date Time"
    	Public Const Batch As String = "Batch"
    	Public Const ReworkRunPackId As String = "ReworkRunPackId"
    	Public Const Pack As String = "Pack"
    	Public Const Product As String = "Product"
    	Public Const ReworkResult As String = "Rework Result"
    	Public Const ReworkResultId As String = "ReworkResultId"
    	Public Const PackId As String = "PackID"
    	Public Const Completed As String = "Completed"
    	Public Const Pallet As String = "Pallet"
    	Public Const CustomerGroupId As String = "CustomerGroupId"
    	Public Const CreatedDateTime As String = "CreatedDateTime"

		''' <summary>
		''' The same fifteen columns in the same order, unqualified by table name. ListAsDataTable
		''' builds its own qualified SELECT instead of using this constant.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  " _
				& "ReworkRunId, " _
 & "Rework Run, " _
 & "Start Date Time, " _
 & "End Date Time, " _
 & "Batch, " _
 & "ReworkRunPackId, " _
 & "Pack, " _
 & "Product, " _
 & "Rework Result, " _
 & "ReworkResultId, " _
 & "PackID, " _
 & "Completed, " _
 & "Pallet, " _
 & "CustomerGroupId, " _
 & "CreatedDateTime" _
				& " FROM dbo.vw_ReworkRunDowngradedPacks"

		''' <summary>
		''' Returns a new array on each call, in the same order as ListAsDataTableColumnIndex. For
		''' example, ToArray()(ListAsDataTableColumnIndex.PackId) is "PackID".
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunId _
 ,vw_ReworkRunDowngradedPacks.FieldNames.ReworkRun _
 ,vw_ReworkRunDowngradedPacks.FieldNames.StartDateTime _
 ,vw_ReworkRunDowngradedPacks.FieldNames.EndDateTime _
 ,vw_ReworkRunDowngradedPacks.FieldNames.Batch _
 ,vw_ReworkRunDowngradedPacks.FieldNames.ReworkRunPackId _
 ,vw_ReworkRunDowngradedPacks.FieldNames.Pack _
 ,vw_ReworkRunDowngradedPacks.FieldNames.Product _
 ,vw_ReworkRunDowngradedPacks.FieldNames.ReworkResult _
 ,vw_ReworkRunDowngradedPacks.FieldNames.ReworkResultId _
 ,vw_ReworkRunDowngradedPacks.FieldNames.PackId _
 ,vw_ReworkRunDowngradedPacks.FieldNames.Completed _
 ,vw_ReworkRunDowngradedPacks.FieldNames.Pallet _
 ,vw_ReworkRunDowngradedPacks.FieldNames.CustomerGroupId _
 ,vw_ReworkRunDowngradedPacks.FieldNames.CreatedDateTime}

		End Function

    End Class
    #End Region

	#Region "ListAsDataTableColumnIndex"
	''' <summary>
	''' Zero-based positions of the columns in the table that ListAsDataTable returns. They match
	''' the SELECT order, so inserting a column there shifts every later value here.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
    	ReworkRunId = 0
    	ReworkRun = 1
    	StartDateTime = 2
    	EndDateTime = 3
    	Batch = 4
    	ReworkRunPackId = 5
    	Pack = 6
    	Product = 7
    	ReworkResult = 8
    	ReworkResultId = 9
    	PackId = 10
    	Completed = 11
    	Pallet = 12
    	CustomerGroupId = 13
    	CreatedDateTime = 14

	End Enum
	#End Region

End Class
