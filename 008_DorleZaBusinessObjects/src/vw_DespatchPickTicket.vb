' Reads pick-ticket rows from the dbo.vw_DespatchPickTicket view into a DataTable and lets callers
' narrow them with column filters. A caller builds the object with system arguments and an
' optional transaction, sets conditions on a FilterArguments instance, then passes that instance
' to ListAsDataTable. ListAsDataTable turns the filters into a WHERE clause, runs the select
' through the stored arguments and transaction, and then rewrites each row's PalletNumber in
' memory. FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName describe the same
' columns by name, by position and by filter member. Each must be kept in step with the select
' text when a column changes.
Imports Torvovia.Interfaces
Imports Torvovia.Core
''' <summary>
''' Data-contract query object for the view. Instance members rely on the system arguments and
''' transaction captured by the constructor. The shared members and the nested types need no
''' instance.
''' </summary>
<System.Runtime.Serialization.DataContract> _
Public Class vw_DespatchPickTicket

	''' <summary>
	''' Acts as the key under which every filter in FilterArguments is stored, and is what TableName
	''' returns. The SQL text in ListAsDataTable and OpenRecordSelect spells out
	''' dbo.vw_DespatchPickTicket on its own, so renaming the view means changing this constant and
	''' both strings.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_DespatchPickTicket"

	''' <summary>
	''' Maps a filter member's name to the database column it filters on. Almost every case returns
	''' the name unchanged. Only PoNumber and DespatchId differ, and only in letter case, because
	''' the view's columns are PONumber and DespatchID. Members with no case throw
	''' NotSupportedException, including the write-only DespatchIds list filter and the
	''' AlternatePalletNumber column. A new filter property therefore also needs a case here before
	''' it can be mapped.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ShipStreetNum" : Return "ShipStreetNum"
			Case "ShipRoad" : Return "ShipRoad"
			Case "ShipSuburb" : Return "ShipSuburb"
			Case "ShipTown" : Return "ShipTown"
			Case "ShipCountry" : Return "ShipCountry"
			Case "ShipPostalCode" : Return "ShipPostalCode"
			Case "OrderNumber" : Return "OrderNumber"
			Case "ShipDate" : Return "ShipDate"
			' The property is PoNumber, but the column and filter key use upper-case PONumber,
			' matching FieldNames.PoNumber.
			Case "PoNumber" : Return "PONumber"
			Case "TraderCode" : Return "TraderCode"
			Case "TraderDescription" : Return "TraderDescription"
			Case "DeliveryDate" : Return "DeliveryDate"
			Case "CarrierCode" : Return "CarrierCode"
			Case "CarrierDescription" : Return "CarrierDescription"
			Case "ShipperCode" : Return "ShipperCode"
			Case "ShipperDescription" : Return "ShipperDescription"
			Case "WhrseCode" : Return "WhrseCode"
			Case "WhrseDescription" : Return "WhrseDescription"
			Case "Phone" : Return "Phone"
			Case "TransportTemp" : Return "TransportTemp"
			Case "ProductDescription" : Return "ProductDescription"
			Case "BrandCode" : Return "BrandCode"
			Case "ProductOf" : Return "ProductOf"
			Case "CarrierConfirmationComments" : Return "CarrierConfirmationComments"
			Case "WhrseStreetNum" : Return "WhrseStreetNum"
			Case "WhrseRoad" : Return "WhrseRoad"
			Case "WhrseSuburb" : Return "WhrseSuburb"
			Case "WhrseCity" : Return "WhrseCity"
			Case "WhrseCountry" : Return "WhrseCountry"
			Case "WhrsePostalCode" : Return "WhrsePostalCode"
			Case "CustomerCode" : Return "CustomerCode"
			Case "CustomerDescription" : Return "CustomerDescription"
			Case "DespatchRef" : Return "DespatchRef"
			' The property is DespatchId, but the column is DespatchID. The DespatchIds list
			' setter stores its filter under the same DespatchID key.
			Case "DespatchId" : Return "DespatchID"
			Case "PricePerUnit" : Return "PricePerUnit"
			Case "DeliveryDocketNumber" : Return "DeliveryDocketNumber"
			Case "PaymentTerms" : Return "PaymentTerms"
			Case "OrderDate" : Return "OrderDate"
			Case "PickTicketComments" : Return "PickTicketComments"
			Case "PaymentMethodDescription" : Return "PaymentMethodDescription"
			Case "FullPalletQuantity" : Return "FullPalletQuantity"
			Case "PalletNumber" : Return "PalletNumber"
			Case "OrderQuantity" : Return "OrderQuantity"
			Case "FreightChargeCode" : Return "FreightChargeCode"
			Case "LotNumber" : Return "LotNumber"
			' Reached for any member name not listed above. The message names the member so the
			' caller can see which filter was rejected.
			case Else : throw new System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function


	''' <summary>
	''' Uses the runtime type's name, so an instance of this class prints vw_DespatchPickTicket
	''' rather than the default namespace-qualified name.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function


	''' <summary>
	''' Instance access to TABLE_NAME for code that holds an object rather than the type.
	''' </summary>
	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property


	''' <summary>
	''' Returns every view row that matches filterArgs, with PalletNumber adjusted as shown in the
	''' loop below. The returned table still holds all 46 selected columns, AlternatePalletNumber
	''' included, in the order set out by ListAsDataTableColumnIndex.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
		' Both stay empty here, so CreateCommand receives no table hints and no paging text for
		' this query.
		Dim tableHints As String = String.Empty
		Dim withPaging As String = String.Empty

		' AlternatePalletNumber is selected only so the loop below can read it. It is the one
		' selected column with no filter property, FieldNames constant, GetPropertysFieldName case
		' or enum member.
		Dim selectSql As String = "SELECT  dbo.vw_DespatchPickTicket.ShipStreetNum, dbo.vw_DespatchPickTicket.ShipRoad, dbo.vw_DespatchPickTicket.ShipSuburb, dbo.vw_DespatchPickTicket.ShipTown, dbo.vw_DespatchPickTicket.ShipCountry, dbo.vw_DespatchPickTicket.ShipPostalCode, dbo.vw_DespatchPickTicket.OrderNumber, dbo.vw_DespatchPickTicket.ShipDate, dbo.vw_DespatchPickTicket.PONumber, dbo.vw_DespatchPickTicket.TraderCode, dbo.vw_DespatchPickTicket.TraderDescription, dbo.vw_DespatchPickTicket.DeliveryDate, dbo.vw_DespatchPickTicket.CarrierCode, dbo.vw_DespatchPickTicket.CarrierDescription, dbo.vw_DespatchPickTicket.ShipperCode, dbo.vw_DespatchPickTicket.ShipperDescription, dbo.vw_DespatchPickTicket.WhrseCode, dbo.vw_DespatchPickTicket.WhrseDescription, dbo.vw_DespatchPickTicket.Phone, dbo.vw_DespatchPickTicket.TransportTemp, dbo.vw_DespatchPickTicket.ProductDescription, dbo.vw_DespatchPickTicket.BrandCode, dbo.vw_DespatchPickTicket.ProductOf, dbo.vw_DespatchPickTicket.CarrierConfirmationComments, dbo.vw_DespatchPickTicket.WhrseStreetNum, dbo.vw_DespatchPickTicket.WhrseRoad, dbo.vw_DespatchPickTicket.WhrseSuburb, dbo.vw_DespatchPickTicket.WhrseCity, dbo.vw_DespatchPickTicket.WhrseCountry, dbo.vw_DespatchPickTicket.WhrsePostalCode, dbo.vw_DespatchPickTicket.CustomerCode, dbo.vw_DespatchPickTicket.CustomerDescription, dbo.vw_DespatchPickTicket.DespatchRef, dbo.vw_DespatchPickTicket.DespatchID, dbo.vw_DespatchPickTicket.PricePerUnit, dbo.vw_DespatchPickTicket.DeliveryDocketNumber, dbo.vw_DespatchPickTicket.PaymentTerms, dbo.vw_DespatchPickTicket.OrderDate, dbo.vw_DespatchPickTicket.PickTicketComments, dbo.vw_DespatchPickTicket.PaymentMethodDescription, dbo.vw_DespatchPickTicket.FullPalletQuantity, dbo.vw_DespatchPickTicket.PalletNumber, dbo.vw_DespatchPickTicket.AlternatePalletNumber, dbo.vw_DespatchPickTicket.OrderQuantity, dbo.vw_DespatchPickTicket.FreightChargeCode, dbo.vw_DespatchPickTicket.LotNumber FROM dbo.vw_DespatchPickTicket"
		' Built before the Try, so a failure while turning the filters into SQL reaches the caller
		' with its original exception type. Failures inside the Try do not.
		Dim whereClause As String = CreateWhereFromArrayList(filterArgs)

		Try
			Dim dt As System.Data.DataTable

			' The command is disposed as soon as ExecuteDataTable returns. The DataTable it
			' produced is a disconnected copy of the rows and stays usable after that.
			Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, whereClause, withPaging, tableHints)
				dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using

			' Runs after the query, so the WHERE clause and any ordering see the stored
			' PalletNumber, not the value this loop writes. The rewrite changes only the in-memory
			' rows.
			For Each drow As System.Data.DataRow In dt.Rows
				' A database null reads as an empty string through ToString, so rows with no
				' alternate fall through to the length check. When an alternate exists it replaces
				' PalletNumber whatever its length, and it is never shortened.
				If drow("AlternatePalletNumber").ToString <> "" Then
					drow("PalletNumber") = drow("AlternatePalletNumber")
				ElseIf drow("PalletNumber").ToString.Length > 10 Then
					drow("PalletNumber") = drow("PalletNumber").ToString.Substring(drow("PalletNumber").ToString.Length - 10)
				End If
			Next


			' Callers index this table with ListAsDataTableColumnIndex, whose positions count
			' AlternatePalletNumber at 42.
			Return dt

		Catch ex As System.Exception
			' Every failure inside the Try, from command creation to the pallet rewrite, becomes a
			' plain System.Exception carrying only the original message text. A caller that
			' catches a provider-specific exception type around this method will not see one.
			Throw New System.Exception(ex.Message)
		End Try
	End Function


	''' <summary>
	''' Handed, together with mdbTransaction, to CreateCommand and ExecuteDataTable on every
	''' ListAsDataTable call. Both are set once in the constructor and never changed.
	''' </summary>
	Private mSysArgs As ISystemArguments
	Private mdbTransaction As System.Data.Common.DbTransaction
	''' <summary>
	''' Stores both arguments for later queries. Nothing runs against the database until
	''' ListAsDataTable is called.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub


	''' <summary>
	''' Holds the conditions ListAsDataTable turns into a WHERE clause. Each property stores or
	''' reads one condition through the BaseFilterArguments helpers, keyed by TABLE_NAME and the
	''' column name. The column name inside each accessor must match the view's column spelling.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

        ''' <summary>
        ''' Parameterized property, so an operator can be given alongside the value. For example,
        ''' f.ShipStreetNum("&lt;&gt;") = "12" stores a not-equal filter, while f.ShipStreetNum =
        ''' "12" uses the default "=". The RadPropertyKey attribute repeats the same table and
        ''' column pair the accessors use, and both should change together.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ShipStreetNum")> _
		Public Property ShipStreetNum(Optional ByVal arithOperator As String = "=") As String
			Get
				' The last argument is the default handed to GetFilterValue. Each string filter in
				' this class passes an empty string.
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipStreetNum", "")
			End Get
			Set(ByVal value As String)
				' String columns are sent as AnsiString, the non-Unicode DbType.
				SetFilter(TABLE_NAME, "ShipStreetNum", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ShipRoad")> _
		Public Property ShipRoad(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipRoad", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipRoad", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ShipSuburb")> _
		Public Property ShipSuburb(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipSuburb", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipSuburb", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ShipTown")> _
		Public Property ShipTown(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipTown", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipTown", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ShipCountry")> _
		Public Property ShipCountry(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipCountry", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipCountry", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ShipPostalCode")> _
		Public Property ShipPostalCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipPostalCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipPostalCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "OrderNumber")> _
		Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "OrderNumber", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        ''' <summary>
        ''' Date filters use DbType.DateTime. Their getter default is Nothing, which for DateTime in
        ''' Visual Basic is DateTime.MinValue, not a null.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ShipDate")> _
		Public Property ShipDate(Optional ByVal arithOperator As String = "=") As System.DateTime
			Get
				Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "ShipDate", Nothing)
			End Get
			Set(ByVal value As System.DateTime)
				SetFilter(TABLE_NAME, "ShipDate", System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to pair on ShipDate through SetDateRange instead of a single operator and
		''' value.
		''' </summary>
		Public Sub ShipDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
			SetDateRange(TABLE_NAME, "ShipDate", fromDate, toDate)
		End Sub


        ''' <summary>
        ''' The property is named PoNumber, but it keys the filter as PONumber to match the column,
        ''' the same pairing GetPropertysFieldName makes.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PONumber")> _
		Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PONumber", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "TraderCode")> _
		Public Property TraderCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "TraderCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "TraderCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "TraderDescription")> _
		Public Property TraderDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "TraderDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "TraderDescription", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeliveryDate")> _
		Public Property DeliveryDate(Optional ByVal arithOperator As String = "=") As System.DateTime
			Get
				Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "DeliveryDate", Nothing)
			End Get
			Set(ByVal value As System.DateTime)
				SetFilter(TABLE_NAME, "DeliveryDate", System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Range form of the DeliveryDate filter, handled by SetDateRange like the other date
		''' ranges in this class.
		''' </summary>
		Public Sub DeliveryDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
			SetDateRange(TABLE_NAME, "DeliveryDate", fromDate, toDate)
		End Sub


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CarrierCode")> _
		Public Property CarrierCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CarrierCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CarrierCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CarrierDescription")> _
		Public Property CarrierDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CarrierDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CarrierDescription", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ShipperCode")> _
		Public Property ShipperCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipperCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipperCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ShipperDescription")> _
		Public Property ShipperDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ShipperDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ShipperDescription", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "WhrseCode")> _
		Public Property WhrseCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "WhrseDescription")> _
		Public Property WhrseDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseDescription", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Phone")> _
		Public Property Phone(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "Phone", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Phone", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "TransportTemp")> _
		Public Property TransportTemp(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "TransportTemp", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "TransportTemp", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ProductDescription")> _
		Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProductDescription", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "BrandCode")> _
		Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "BrandCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ProductOf")> _
		Public Property ProductOf(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductOf", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProductOf", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CarrierConfirmationComments")> _
		Public Property CarrierConfirmationComments(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CarrierConfirmationComments", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CarrierConfirmationComments", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "WhrseStreetNum")> _
		Public Property WhrseStreetNum(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseStreetNum", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseStreetNum", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "WhrseRoad")> _
		Public Property WhrseRoad(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseRoad", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseRoad", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "WhrseSuburb")> _
		Public Property WhrseSuburb(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseSuburb", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseSuburb", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "WhrseCity")> _
		Public Property WhrseCity(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseCity", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseCity", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "WhrseCountry")> _
		Public Property WhrseCountry(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrseCountry", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrseCountry", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "WhrsePostalCode")> _
		Public Property WhrsePostalCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WhrsePostalCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "WhrsePostalCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomerCode")> _
		Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CustomerDescription")> _
		Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerDescription", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DespatchRef")> _
		Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DespatchRef", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        ''' <summary>
        ''' Integer filter on DespatchID, with 0 as the getter default and DbType.Int32 for the
        ''' parameter.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DespatchID")> _
		Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, "DespatchID", 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(TABLE_NAME, "DespatchID", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Write-only list filter on the same DespatchID column, so one call can match several
		''' despatches. It has no getter or RadPropertyKey, and GetPropertysFieldName has no case
		''' for it. The two trailing "DespatchIds" arguments go to an overload of SetFilter
		''' different from the single-value setters.
		''' </summary>
		Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(TABLE_NAME, "DespatchID", System.Data.DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
			End Set
		End Property


        ''' <summary>
        ''' Decimal filter whose getter falls back to 0D and whose parameter uses DbType.Decimal.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PricePerUnit")> _
		Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerUnit", 0D)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "PricePerUnit", System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeliveryDocketNumber")> _
		Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryDocketNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "DeliveryDocketNumber", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PaymentTerms")> _
		Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PaymentTerms", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PaymentTerms", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "OrderDate")> _
		Public Property OrderDate(Optional ByVal arithOperator As String = "=") As System.DateTime
			Get
				Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "OrderDate", Nothing)
			End Get
			Set(ByVal value As System.DateTime)
				SetFilter(TABLE_NAME, "OrderDate", System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Range form of the OrderDate filter, passed to SetDateRange with the OrderDate column
		''' name.
		''' </summary>
		Public Sub OrderDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
			SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
		End Sub


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PickTicketComments")> _
		Public Property PickTicketComments(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PickTicketComments", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PickTicketComments", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PaymentMethodDescription")> _
		Public Property PaymentMethodDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PaymentMethodDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PaymentMethodDescription", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        ''' <summary>
        ''' Int32 filter with a getter default of 0, like OrderQuantity below.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "FullPalletQuantity")> _
		Public Property FullPalletQuantity(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, "FullPalletQuantity", 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(TABLE_NAME, "FullPalletQuantity", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property


        ''' <summary>
        ''' Filters the stored PalletNumber column in SQL. A row can match here and still come back
        ''' showing its AlternatePalletNumber, or only the last 10 characters, because
        ''' ListAsDataTable rewrites PalletNumber after the query.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PalletNumber")> _
		Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PalletNumber", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        ''' <summary>
        ''' Integer quantity filter on OrderQuantity, sent as DbType.Int32.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "OrderQuantity")> _
		Public Property OrderQuantity(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, "OrderQuantity", 0)
			End Get
			Set(ByVal value As Int32)
				SetFilter(TABLE_NAME, "OrderQuantity", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property


        ''' <summary>
        ''' String filter on FreightChargeCode, with an empty-string getter default.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "FreightChargeCode")> _
		Public Property FreightChargeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FreightChargeCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "FreightChargeCode", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


        ''' <summary>
        ''' Last filter property. No filter on AlternatePalletNumber exists in this class, so that
        ''' column can't be narrowed through FilterArguments.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "LotNumber")> _
		Public Property LotNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "LotNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "LotNumber", System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Starts with no conditions. Each setter called afterwards adds one.
		''' </summary>
		Public Sub New()
		End Sub
	End Class


	''' <summary>
	''' Column-name constants for the view. PoNumber and DespatchId hold the upper-case spellings
	''' PONumber and DespatchID.
	''' </summary>
	Public Class FieldNames
	Public Const ShipStreetNum As String = "ShipStreetNum"
	Public Const ShipRoad As String = "ShipRoad"
	Public Const ShipSuburb As String = "ShipSuburb"
	Public Const ShipTown As String = "ShipTown"
	Public Const ShipCountry As String = "ShipCountry"
	Public Const ShipPostalCode As String = "ShipPostalCode"
	Public Const OrderNumber As String = "OrderNumber"
	Public Const ShipDate As String = "ShipDate"
	''' <summary>
	''' Holds the column spelling PONumber, not the member name.
	''' </summary>
	Public Const PoNumber As String = "PONumber"
	Public Const TraderCode As String = "TraderCode"
	Public Const TraderDescription As String = "TraderDescription"
	Public Const DeliveryDate As String = "DeliveryDate"
	Public Const CarrierCode As String = "CarrierCode"
	Public Const CarrierDescription As String = "CarrierDescription"
	Public Const ShipperCode As String = "ShipperCode"
	Public Const ShipperDescription As String = "ShipperDescription"
	Public Const WhrseCode As String = "WhrseCode"
	Public Const WhrseDescription As String = "WhrseDescription"
	Public Const Phone As String = "Phone"
	Public Const TransportTemp As String = "TransportTemp"
	Public Const ProductDescription As String = "ProductDescription"
	Public Const BrandCode As String = "BrandCode"
	Public Const ProductOf As String = "ProductOf"
	Public Const CarrierConfirmationComments As String = "CarrierConfirmationComments"
	Public Const WhrseStreetNum As String = "WhrseStreetNum"
	Public Const WhrseRoad As String = "WhrseRoad"
	Public Const WhrseSuburb As String = "WhrseSuburb"
	Public Const WhrseCity As String = "WhrseCity"
	Public Const WhrseCountry As String = "WhrseCountry"
	Public Const WhrsePostalCode As String = "WhrsePostalCode"
	Public Const CustomerCode As String = "CustomerCode"
	Public Const CustomerDescription As String = "CustomerDescription"
	Public Const DespatchRef As String = "DespatchRef"
	''' <summary>
	''' Holds the column spelling DespatchID, matching the filter key used by DespatchId and
	''' DespatchIds.
	''' </summary>
	Public Const DespatchId As String = "DespatchID"
	Public Const PricePerUnit As String = "PricePerUnit"
	Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
	Public Const PaymentTerms As String = "PaymentTerms"
	Public Const OrderDate As String = "OrderDate"
	Public Const PickTicketComments As String = "PickTicketComments"
	Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
	Public Const FullPalletQuantity As String = "FullPalletQuantity"
	''' <summary>
	''' No AlternatePalletNumber constant exists, so this class lists 45 names while ListAsDataTable
	''' selects 46 columns.
	''' </summary>
	Public Const PalletNumber As String = "PalletNumber"
	Public Const OrderQuantity As String = "OrderQuantity"
	Public Const FreightChargeCode As String = "FreightChargeCode"
	Public Const LotNumber As String = "LotNumber"

	''' <summary>
	''' Selects the same 45 columns as FieldNames, without the dbo table prefix and without
	''' AlternatePalletNumber. A table read with this text cannot go through the pallet rewrite in
	''' ListAsDataTable, which reads AlternatePalletNumber by name.
	''' </summary>
	Public Const OpenRecordSelect As String = "SELECT  ShipStreetNum, ShipRoad, ShipSuburb, ShipTown, ShipCountry, ShipPostalCode, OrderNumber, ShipDate, PONumber, TraderCode, TraderDescription, DeliveryDate, CarrierCode, CarrierDescription, ShipperCode, ShipperDescription, WhrseCode, WhrseDescription, Phone, TransportTemp, ProductDescription, BrandCode, ProductOf, CarrierConfirmationComments, WhrseStreetNum, WhrseRoad, WhrseSuburb, WhrseCity, WhrseCountry, WhrsePostalCode, CustomerCode, CustomerDescription, DespatchRef, DespatchID, PricePerUnit, DeliveryDocketNumber, PaymentTerms, OrderDate, PickTicketComments, PaymentMethodDescription, FullPalletQuantity, PalletNumber, OrderQuantity, FreightChargeCode, LotNumber FROM dbo.vw_DespatchPickTicket"

		''' <summary>
		''' Returns the 45 column names in select order. Index i here matches member i of
		''' ListAsDataTableColumnIndex up to PalletNumber; later members are one higher.
		''' </summary>
		Public Shared Function ToArray() As String()
			' Builds a new array on every call, so a caller may change its copy without affecting
			' other callers.
			Return New String() {ShipStreetNum, ShipRoad, ShipSuburb, ShipTown, ShipCountry, ShipPostalCode, OrderNumber, ShipDate, PoNumber, TraderCode, TraderDescription, DeliveryDate, CarrierCode, CarrierDescription, ShipperCode, ShipperDescription, WhrseCode, WhrseDescription, Phone, TransportTemp, ProductDescription, BrandCode, ProductOf, CarrierConfirmationComments, WhrseStreetNum, WhrseRoad, WhrseSuburb, WhrseCity, WhrseCountry, WhrsePostalCode, CustomerCode, CustomerDescription, DespatchRef, DespatchId, PricePerUnit, DeliveryDocketNumber, vw_DespatchPickTicket.FieldNames.PaymentTerms, OrderDate, PickTicketComments, PaymentMethodDescription, FullPalletQuantity, PalletNumber, OrderQuantity, FreightChargeCode, LotNumber}
		End Function
	End Class


	''' <summary>
	''' The positions run from ShipStreetNum = 0 to LotNumber = 45 and follow the order of the
	''' ListAsDataTable select. Position 42 is AlternatePalletNumber, which has no member here and
	''' sits between PalletNumber and OrderQuantity. OpenRecordSelect and FieldNames.ToArray leave
	''' it out, so their positions after PalletNumber are one lower. Keep this enum in
	''' step with the select it is used against when columns are added or reordered.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		''' <summary>
		''' Anchors numbering at 0. Each following member counts up by one until the explicit value
		''' on OrderQuantity.
		''' </summary>
		ShipStreetNum = 0
		ShipRoad
		ShipSuburb
		ShipTown
		ShipCountry
		ShipPostalCode
		OrderNumber
		ShipDate
		PoNumber
		TraderCode
		TraderDescription
		DeliveryDate
		CarrierCode
		CarrierDescription
		ShipperCode
		ShipperDescription
		WhrseCode
		WhrseDescription
		Phone
		TransportTemp
		ProductDescription
		BrandCode
		ProductOf
		CarrierConfirmationComments
		WhrseStreetNum
		WhrseRoad
		WhrseSuburb
		WhrseCity
		WhrseCountry
		WhrsePostalCode
		CustomerCode
		CustomerDescription
		DespatchRef
		DespatchId
		PricePerUnit
		DeliveryDocketNumber
		PaymentTerms
		OrderDate
		PickTicketComments
		PaymentMethodDescription
		FullPalletQuantity
		''' <summary>
		''' Auto-numbered to 41, the position of PalletNumber in both ListAsDataTable's select and
		''' FieldNames.ToArray.
		''' </summary>
		PalletNumber
		''' <summary>
		''' The explicit 43 keeps a gap for AlternatePalletNumber. Without it, OrderQuantity would
		''' be numbered 42, and it, FreightChargeCode and LotNumber would each read the column one
		''' place before their own.
		''' </summary>
		OrderQuantity = 43
		FreightChargeCode
		''' <summary>
		''' Reaches 45 through auto-numbering. For example, a row from ListAsDataTable at
		''' ListAsDataTableColumnIndex.LotNumber reads column 45, while "LotNumber" sits at index 44
		''' in FieldNames.ToArray().
		''' </summary>
		LotNumber
	End Enum
End Class
