' Reads rows of the dbo.vw_TruckLoadManifest view into a DataTable and offers typed filters for
' them. A FilterArguments instance collects per-column conditions through SetFilter and
' SetDateRange. ListAsDataTable passes those conditions to Data.CreateWhereFromArrayList, builds a
' command from the fixed column list, and runs it with the system arguments and transaction stored
' by the constructor. FieldNames holds the column strings shared by the filters, the
' property-to-column lookup and ToArray. The SELECT list, ListAsDataTableColumnIndex, ToArray and
' OpenRecordSelect all name the same 23 columns in the same order, so a column added or moved must
' change in each.
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.BusinessObjects

<Runtime.Serialization.DataContract()>
Partial Public Class vw_TruckLoadManifest

	''' <summary>
	''' Set only by the constructor in the other partial file. It is handed to each Data call in
	''' ListAsDataTable, and no method here changes it afterwards.
	''' </summary>
	Dim mSysArgs As ISystemArguments
	''' <summary>
	''' Passed with mSysArgs to both CreateCommand and ExecuteDataTable, so the query runs within
	''' whatever transaction the instance was constructed with.
	''' </summary>
	Dim mdbTransaction As DbTransaction

    ''' <summary>
    ''' Serves as the table key in every FilterArguments call and is returned by TableName. The
    ''' nested classes can read it because it is a Const of the outer class.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_TruckLoadManifest"

	'Made public shared in order to use in reflection without instantiating this class.
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

		Select Case m.Name
			Case NameOf(FieldNames.TruckLoadNumber)
				Return FieldNames.TruckLoadNumber
			Case NameOf(FieldNames.TruckLoadDate)
				Return FieldNames.TruckLoadDate
			Case NameOf(FieldNames.TransportCompanyDescription)
				Return FieldNames.TransportCompanyDescription
			Case NameOf(FieldNames.DriverName)
				Return FieldNames.DriverName
			Case NameOf(FieldNames.RegionDescription)
				Return FieldNames.RegionDescription
			Case NameOf(FieldNames.DespatchRef)
				Return FieldNames.DespatchRef
			Case NameOf(FieldNames.OrderNumber)
				Return FieldNames.OrderNumber
			Case NameOf(FieldNames.SourceFacilityCode)
				Return FieldNames.SourceFacilityCode
			Case NameOf(FieldNames.DespatchDate)
				Return FieldNames.DespatchDate
			Case NameOf(FieldNames.DestinationDescription)
				Return FieldNames.DestinationDescription
			Case NameOf(FieldNames.EstimatedArrivalDate)
				Return FieldNames.EstimatedArrivalDate
			Case NameOf(FieldNames.Spaces)
				Return FieldNames.Spaces
			Case NameOf(FieldNames.PalletNumber)
				Return FieldNames.PalletNumber
			Case NameOf(FieldNames.Quantity)
				Return FieldNames.Quantity
			Case NameOf(FieldNames.VarietyDescription)
				Return FieldNames.VarietyDescription
			Case NameOf(FieldNames.PalletTypeDescription)
				Return FieldNames.PalletTypeDescription
			Case NameOf(FieldNames.PackTypeDescription)
				Return FieldNames.PackTypeDescription
			Case NameOf(FieldNames.Weight)
				Return FieldNames.Weight
			Case NameOf(FieldNames.SupplierDescription)
				Return FieldNames.SupplierDescription
			Case NameOf(FieldNames.FullSpaces)
				Return FieldNames.FullSpaces
			Case NameOf(FieldNames.Comments)
				Return FieldNames.Comments
			Case NameOf(FieldNames.TruckLoadId)
				Return FieldNames.TruckLoadId
			Case NameOf(FieldNames.Ch)
				Return FieldNames.Ch
			Case Else
				' The message names the member, so the caller can see which property in a filter
				' expression has no column mapping.
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

	End Function

	''' <summary>
	''' Returns the runtime type name, which is "vw_TruckLoadManifest" unless a subclass is used.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function

	''' <summary>
	''' Gives instance access to the same string as TABLE_NAME.
	''' </summary>
	Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
	End Property


	''' <summary>
	''' Returns the view rows matching filterArgs as a DataTable whose columns follow the SELECT
	''' order below, which is what ListAsDataTableColumnIndex indexes.
	''' </summary>
	Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		' Both stay empty, since nothing in this method adds to them before they reach
		' CreateCommand.
		Dim sqlSelect As String = String.Empty
		Dim sqlJoin As String = String.Empty
		' Every column is qualified with dbo.vw_TruckLoadManifest, and their order must match
		' ListAsDataTableColumnIndex and FieldNames.ToArray.
		Dim sql As String = "SELECT  dbo.vw_TruckLoadManifest.TruckLoadNumber, dbo.vw_TruckLoadManifest.TruckLoadDate, dbo.vw_TruckLoadManifest.TransportCompanyDescription, dbo.vw_TruckLoadManifest.DriverName, dbo.vw_TruckLoadManifest.RegionDescription, dbo.vw_TruckLoadManifest.DespatchRef, dbo.vw_TruckLoadManifest.OrderNumber, dbo.vw_TruckLoadManifest.SourceFacilityCode, dbo.vw_TruckLoadManifest.DespatchDate, dbo.vw_TruckLoadManifest.DestinationDescription, dbo.vw_TruckLoadManifest.EstimatedArrivalDate, dbo.vw_TruckLoadManifest.Spaces, dbo.vw_TruckLoadManifest.PalletNumber, dbo.vw_TruckLoadManifest.Quantity, dbo.vw_TruckLoadManifest.VarietyDescription, dbo.vw_TruckLoadManifest.PalletTypeDescription, dbo.vw_TruckLoadManifest.PackTypeDescription, dbo.vw_TruckLoadManifest.Weight, dbo.vw_TruckLoadManifest.SupplierDescription, dbo.vw_TruckLoadManifest.FullSpaces, dbo.vw_TruckLoadManifest.Comments, dbo.vw_TruckLoadManifest.TruckLoadId, dbo.vw_TruckLoadManifest.CH FROM dbo.vw_TruckLoadManifest"

		' Built from filterArgs before the command exists. CreateCommand then receives filterArgs
		' again alongside this text.
		Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

		Try
			' Using disposes the command even though the Return inside it hands the DataTable to
			' the caller.
			Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sqlWhere, sqlSelect, sqlJoin)
				Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
		Catch ex As Exception
			' Callers receive a plain System.Exception carrying only the original message. The
			' original type, inner exception and stack trace are not attached, so catch blocks for
			' specific data-layer exception types will not match.
			Throw New System.Exception(ex.Message)
		End Try

	End Function
	''' <summary>
	''' Gives the zero-based positions of the columns in the table from ListAsDataTable, in SELECT
	''' order: TruckLoadNumber is 0, Weight is 17 and Ch is 22. Inserting or reordering a column in
	''' the SQL shifts every later index.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		TruckLoadNumber
		TruckLoadDate
		TransportCompanyDescription
		DriverName
		RegionDescription
		DespatchRef
		OrderNumber
		SourceFacilityCode
		DespatchDate
		DestinationDescription
		EstimatedArrivalDate
		Spaces
		PalletNumber
		Quantity
		VarietyDescription
		PalletTypeDescription
		PackTypeDescription
		Weight
		SupplierDescription
		FullSpaces
		Comments
		TruckLoadId
		Ch
	End Enum

	''' <summary>
	''' Builds typed per-column filters for ListAsDataTable. Each setter records a condition through
	''' SetFilter with the table, the FieldNames column, a DbType and the operator, and each getter
	''' reads the stored value back through GetFilterValue with a fallback.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

        ''' <summary>
        ''' These two attributes appear only on this property in this class, and RadPropertyKey
        ''' pairs the table name with the column constant.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.TruckLoadNumber)>
		Public Property TruckLoadNumber(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TruckLoadNumber, "")
			End Get
			Set(value As String)
				' Strings are sent as DbType.AnsiString, which is non-Unicode text, as in every
				' string filter here.
				SetFilter(TABLE_NAME, FieldNames.TruckLoadNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property TruckLoadDate(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As Date
			Get
				' For a Date, Nothing is the default value, midnight on 1 January of year 1, and
				' it is used as the fallback.
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.TruckLoadDate, Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.TruckLoadDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters TruckLoadDate between two dates through SetDateRange rather than a single
		''' operator.
		''' </summary>
		Public Sub TruckLoadDateRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.TruckLoadDate, fromDate, toDate)
		End Sub

		Public Property TransportCompanyDescription(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.TransportCompanyDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property DriverName(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DriverName, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.DriverName, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property RegionDescription(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.RegionDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.RegionDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property DespatchRef(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property OrderNumber(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property SourceFacilityCode(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceFacilityCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.SourceFacilityCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property DespatchDate(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As Date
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

		Public Property DestinationDescription(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.DestinationDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property EstimatedArrivalDate(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As Date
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

		Public Property Spaces(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As Int32
			Get
				' For Int32, Nothing is 0, so the caller cannot tell the fallback apart from a
				' stored filter of 0.
				Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.Spaces, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(TABLE_NAME, FieldNames.Spaces, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property PalletNumber(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Quantity and Weight are sent as DbType.Decimal.
		''' </summary>
		Public Property Quantity(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As Decimal
			Get
				' The Decimal fallback is likewise 0.
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, Nothing)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property VarietyDescription(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PalletTypeDescription(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.PalletTypeDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackTypeDescription(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.PackTypeDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property Weight(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, Nothing)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property SupplierDescription(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property FullSpaces(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.FullSpaces, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(TABLE_NAME, FieldNames.FullSpaces, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property Comments(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comments, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.Comments, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property TruckLoadId(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.TruckLoadId, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(TABLE_NAME, FieldNames.TruckLoadId, DbType.Int32, value, arithOperator)
			End Set
		End Property
        ''' <summary>
        ''' Sets a write-only list filter on the same TruckLoadId column as the property above,
        ''' through a SetFilter overload that also takes two "TruckLoadIds" name arguments. It has
        ''' no getter, and GetPropertysFieldName has no Case for this name.
        ''' </summary>
        Public WriteOnly Property TruckLoadIds(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.TruckLoadId, DbType.Int32, value, arithOperator, "TruckLoadIds", "TruckLoadIds")
            End Set
        End Property
        ''' <summary>
        ''' The property is named Ch, but its column constant is "CH", matching the select list.
        ''' </summary>
        Public Property Ch(Optional arithOperator As String = Constants.EQUALS_OPERATOR) As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.Ch, Nothing)
			End Get
			Set(value As Int32)
				SetFilter(TABLE_NAME, FieldNames.Ch, DbType.Int32, value, arithOperator)
			End Set
		End Property

	End Class


	''' <summary>
	''' Holds the column-name constants for the view. The SELECT, the filters and
	''' GetPropertysFieldName all rely on these exact strings.
	''' </summary>
	Public Class FieldNames


		Public Const TruckLoadNumber As String = "TruckLoadNumber"
		Public Const TruckLoadDate As String = "TruckLoadDate"
		Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
		Public Const DriverName As String = "DriverName"
		Public Const RegionDescription As String = "RegionDescription"
		Public Const DespatchRef As String = "DespatchRef"
		Public Const OrderNumber As String = "OrderNumber"
		Public Const SourceFacilityCode As String = "SourceFacilityCode"
		Public Const DespatchDate As String = "DespatchDate"
		Public Const DestinationDescription As String = "DestinationDescription"
		Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
		Public Const Spaces As String = "Spaces"
		Public Const PalletNumber As String = "PalletNumber"
		Public Const Quantity As String = "Quantity"
		Public Const VarietyDescription As String = "VarietyDescription"
		Public Const PalletTypeDescription As String = "PalletTypeDescription"
		Public Const PackTypeDescription As String = "PackTypeDescription"
		Public Const Weight As String = "Weight"
		Public Const SupplierDescription As String = "SupplierDescription"
		Public Const FullSpaces As String = "FullSpaces"
		Public Const Comments As String = "Comments"
		Public Const TruckLoadId As String = "TruckLoadId"
		''' <summary>
		''' This is the only constant whose value differs from its name.
		''' </summary>
		Public Const Ch As String = "CH"
		''' <summary>
		''' Lists the same 23 columns as ListAsDataTable in the same order, but without the
		''' view-name qualifier.
		''' </summary>
		Public Const OpenRecordSelect = "SELECT  TruckLoadNumber, TruckLoadDate, TransportCompanyDescription, DriverName, RegionDescription, DespatchRef, OrderNumber, SourceFacilityCode, DespatchDate, DestinationDescription, EstimatedArrivalDate, Spaces, PalletNumber, Quantity, VarietyDescription, PalletTypeDescription, PackTypeDescription, Weight, SupplierDescription, FullSpaces, Comments, TruckLoadId, CH FROM dbo.vw_TruckLoadManifest"

		''' <summary>
		''' Returns the 23 column names in select order, so index i matches
		''' ListAsDataTableColumnIndex value i.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return {TruckLoadNumber, TruckLoadDate, TransportCompanyDescription, DriverName, RegionDescription, DespatchRef, OrderNumber, SourceFacilityCode, DespatchDate, DestinationDescription, EstimatedArrivalDate, Spaces, PalletNumber, Quantity, VarietyDescription, PalletTypeDescription, PackTypeDescription, Weight, SupplierDescription, FullSpaces, Comments, TruckLoadId, Ch}
		End Function

	End Class

End Class
