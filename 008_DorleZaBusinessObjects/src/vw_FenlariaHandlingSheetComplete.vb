' Reads pallet handling rows from the vw_FenlariaHandlingSheetComplete database view and reshapes
' them into one row per pallet, despatch and size. FieldNames, the column-index enum and
' GetPropertysFieldName keep column names and positions in one order. FilterArguments turns typed
' property assignments into filters, which ListAsDataTable passes to CreateWhereFromArrayList.
' ListAsDataTable queries the view under the system arguments and transaction given to the
' constructor. It then splits each shared despatched and packed quantity across the pallets of a
' packrun in proportion to their tips, and finally merges rows that share pallet, despatch and
' size.
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class vw_FenlariaHandlingSheetComplete

#Region "Member Vars"
	''' <summary>
	''' Kept for the life of the object and handed to CreateCommand and ExecuteDataTable on each
	''' query; only the constructor sets it.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Passed with mSysArgs to CreateCommand and ExecuteDataTable, so the query runs inside
	''' whatever transaction the caller gave the constructor.
	''' </summary>
	Private mdbTransaction As DbTransaction
#End Region 'Member vars

#Region "Constants"
	''' <summary>
	''' Serves as the view name after dbo. in OpenRecordSelect and as the table key for every filter
	''' that FilterArguments sets.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_FenlariaHandlingSheetComplete"

#End Region 'Constants

#Region "Enums"


	''' <summary>
	''' Positions match the column order of OpenRecordSelect, ToArray and the first 22 columns of
	''' the ListAsDataTable query. DestinationPort and ETA, at positions 22 and 23 of that query's
	''' result, have no member here. Reordering either side shifts every later index.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		PalletNumber = 0
		TippedQuantity = 1
		ReceivedQuantity = 2
		ExternalLoadNumber = 3
		ExternalLoadRef = 4
		ReceiptedDate = 5
		InwardsReceiptNumber = 6
		PackedQuantity = 7
		DespatchedQuantity = 8
		IsWaste = 9
		GradeCode = 10
		VarietyCode = 11
		ProductSizeCode = 12
		DespatchRef = 13
		PoNumber = 14
		CustomerCode = 15
		DeliveryDocketNumber = 16
		DespatchDate = 17
		VarietyId = 18
		ProduceId = 19
		CustomerId = 20
        PackrunId = 21
	End Enum
#End Region

#Region "Properties"
	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property 'TableName
#End Region 'Properties

#Region "Open Record SQL"
	''' <summary>
	''' Single source of column names for the select text, ToArray, GetPropertysFieldName and the
	''' filter properties, so a renamed column needs changing only here.
	''' </summary>
	Public Class FieldNames
        Public Const PalletNumber As String = "PalletNumber"
        Public Const TippedQuantity As String = "TippedQuantity"
        Public Const ReceivedQuantity As String = "ReceivedQuantity"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const PackedQuantity As String = "PackedQuantity"
        Public Const DespatchedQuantity As String = "DespatchedQuantity"
        Public Const IsWaste As String = "IsWaste"
        Public Const GradeCode As String = "GradeCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const DespatchRef As String = "DespatchRef"
        ''' <summary>
        ''' The view column is spelled PONumber, while the constant name and the filter property use
        ''' PoNumber; GetPropertysFieldName maps the one to the other.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const VarietyId As String = "VarietyId"
        Public Const ProduceId As String = "ProduceId"
        Public Const CustomerId As String = "CustomerId"
        Public Const PackrunId As String = "PackrunId"

		''' <summary>
		''' Concatenated from the constants at compile time, it selects the 22 columns in enum order
		''' from dbo.vw_FenlariaHandlingSheetComplete with no WHERE clause. ListAsDataTable does not
		''' use it and selects two more columns.
		''' </summary>
		Public Const OpenRecordSelect As String = _
            "SELECT  " + PalletNumber + ", " + TippedQuantity + ", " + ReceivedQuantity + ", " + ExternalLoadNumber + ", " + ExternalLoadRef + ", " + ReceiptedDate + ", " + InwardsReceiptNumber + ", " + PackedQuantity + ", " + DespatchedQuantity + ", " + IsWaste + ", " + GradeCode + ", " + VarietyCode + ", " + ProductSizeCode + ", " + DespatchRef + ", " + PoNumber + ", " + CustomerCode + ", " + DeliveryDocketNumber + ", " + DespatchDate + ", " + VarietyId + ", " + ProduceId + ", " + CustomerId + ", " + PackrunId + " FROM dbo." + TABLE_NAME

		''' <summary>
		''' Returns a new array on each call, in the same order as ListAsDataTableColumnIndex, so
		''' array index and enum value line up.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return {PalletNumber, TippedQuantity, ReceivedQuantity, ExternalLoadNumber, ExternalLoadRef, ReceiptedDate, InwardsReceiptNumber, PackedQuantity, DespatchedQuantity, IsWaste, GradeCode, VarietyCode, ProductSizeCode, DespatchRef, PoNumber, CustomerCode, DeliveryDocketNumber, DespatchDate, VarietyId, ProduceId, CustomerId, PackrunId}
		End Function

	End Class 'FieldNames
#End Region

#Region "Property Field Names"
    ''' <summary>
    ''' Maps a member's name to its column name for filter expressions. Matching is on m.Name alone,
    ''' so a member of any type with one of these names maps the same way. Every case returns
    ''' identical text except PoNumber, which yields PONumber. Any other name, such as
    ''' DestinationPort or ETA, throws NotSupportedException rather than returning Nothing.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "TippedQuantity"
                Return FieldNames.TippedQuantity
            Case "ReceivedQuantity"
                Return FieldNames.ReceivedQuantity
            Case "ExternalLoadNumber"
                Return FieldNames.ExternalLoadNumber
            Case "ExternalLoadRef"
                Return FieldNames.ExternalLoadRef
            Case "ReceiptedDate"
                Return FieldNames.ReceiptedDate
            Case "InwardsReceiptNumber"
                Return FieldNames.InwardsReceiptNumber
            Case "PackedQuantity"
                Return FieldNames.PackedQuantity
            Case "DespatchedQuantity"
                Return FieldNames.DespatchedQuantity
            Case "IsWaste"
                Return FieldNames.IsWaste
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "DespatchRef"
                Return FieldNames.DespatchRef
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case "CustomerCode"
                Return FieldNames.CustomerCode
            Case "DeliveryDocketNumber"
                Return FieldNames.DeliveryDocketNumber
            Case "DespatchDate"
                Return FieldNames.DespatchDate
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "CustomerId"
                Return FieldNames.CustomerId
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region 'Property Field Names

#Region "ToString"
	''' <summary>
	''' Returns the type name, not any column value, so every instance shows the same text.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function
#End Region 'ToString


#Region "Methods"

    ''' <summary>
    ''' Each property stores or reads one filter keyed by TABLE_NAME and a column name through the
    ''' base class. The optional arithOperator, which defaults to "=", is passed to SetFilter as the
    ''' comparison by the setter; the getter accepts it but does not pass it on.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()

        End Sub

        ''' <summary>
        ''' The attribute ties this property to the view's PalletNumber column; it is the only
        ''' filter property here that carries one.
        ''' </summary>
        <RadPropertyKey(vw_FenlariaHandlingSheetComplete.TABLE_NAME, vw_FenlariaHandlingSheetComplete.FieldNames.PalletNumber)>
        Public Overloads Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The third argument of GetFilterValue is the fallback given for this column: an
                ' empty string for text columns, 0 for integers, False for IsWaste and
                ' DateTime.MinValue for dates.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer columns are sent to SetFilter as DbType.Int32 and read back with 0 as fallback.
        ''' </summary>
        Public Overloads Property TippedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TippedQuantity, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TippedQuantity, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ReceivedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ReceivedQuantity, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReceivedQuantity, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalLoadNumber, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalLoadNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalLoadRef, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalLoadRef, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime filters are sent as DbType.DateTime and read back with DateTime.MinValue as
        ''' fallback.
        ''' </summary>
        Public Overloads Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ReceiptedDate, DateTime.MinValue)
            End Get
            Set(Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to filter on ReceiptedDate through SetDateRange instead of a single
        ''' comparison; DespatchDateRangeSet does the same for DespatchDate.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub

        Public Overloads Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackedQuantity, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackedQuantity, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property DespatchedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchedQuantity, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchedQuantity, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' IsWaste is filtered as DbType.Boolean.
        ''' </summary>
        Public Overloads Property IsWaste(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IsWaste, False)
            End Get
            Set(Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.IsWaste, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DeliveryDocketNumber, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, FieldNames.DeliveryDocketNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DespatchDate, DateTime.MinValue)
            End Get
            Set(Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub

        Public Overloads Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only, since it hands a whole list of VarietyId values to the SetFilter overload
        ''' that also takes two name arguments; no getter reads the list back. ProduceIds,
        ''' CustomerIds and PackrunIds follow the same form.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(Value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, Value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        Public Overloads Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(Value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, Value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property
        Public Overloads Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(Value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, Value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property
        Public Overloads Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(Value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, Value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
     End Class 'FilterArguments


    ''' <summary>
    ''' Runs the view query with the filters, rewrites quantities in memory and returns a new table
    ''' of merged rows. The rows of the queried table are changed along the way, but only the merged
    ''' copy is returned.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Try
            ' Both stay empty, so CreateCommand gets no ordering or row limit, and row order
            ' follows the database and the grouping below.
            Dim orderByClause As String = String.Empty
            Dim limitClause As String = String.Empty
            ' Selects DestinationPort and ETA besides the 22 FieldNames columns. They are carried
            ' into the result unchanged, and GetPropertysFieldName rejects them as filter members.
            Dim sql As String = "SELECT  dbo.vw_FenlariaHandlingSheetComplete.PalletNumber, dbo.vw_FenlariaHandlingSheetComplete.TippedQuantity, dbo.vw_FenlariaHandlingSheetComplete.ReceivedQuantity, dbo.vw_FenlariaHandlingSheetComplete.ExternalLoadNumber, dbo.vw_FenlariaHandlingSheetComplete.ExternalLoadRef, dbo.vw_FenlariaHandlingSheetComplete.ReceiptedDate, dbo.vw_FenlariaHandlingSheetComplete.InwardsReceiptNumber, dbo.vw_FenlariaHandlingSheetComplete.PackedQuantity, dbo.vw_FenlariaHandlingSheetComplete.DespatchedQuantity, dbo.vw_FenlariaHandlingSheetComplete.IsWaste, dbo.vw_FenlariaHandlingSheetComplete.GradeCode, dbo.vw_FenlariaHandlingSheetComplete.VarietyCode, dbo.vw_FenlariaHandlingSheetComplete.ProductSizeCode, dbo.vw_FenlariaHandlingSheetComplete.DespatchRef, dbo.vw_FenlariaHandlingSheetComplete.PONumber, dbo.vw_FenlariaHandlingSheetComplete.CustomerCode, dbo.vw_FenlariaHandlingSheetComplete.DeliveryDocketNumber, dbo.vw_FenlariaHandlingSheetComplete.DespatchDate, dbo.vw_FenlariaHandlingSheetComplete.VarietyId, dbo.vw_FenlariaHandlingSheetComplete.ProduceId, dbo.vw_FenlariaHandlingSheetComplete.CustomerId, dbo.vw_FenlariaHandlingSheetComplete.PackrunId, dbo.vw_FenlariaHandlingSheetComplete.DestinationPort, dbo.vw_FenlariaHandlingSheetComplete.ETA FROM dbo.vw_FenlariaHandlingSheetComplete"

            ' The WHERE text comes from the filter arguments; the same filterArgs also go to
            ' CreateCommand.
            Dim whereClause As String = CreateWhereFromArrayList(filterArgs)

            Dim results As DataTable
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, limitClause)
                ' CommandTimeout is in seconds, so 5 * 60 gives the query five minutes.
                cmd.CommandTimeout = 5 * 60
                results = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' Groups rows by packrun and product size. PackrunId is read through NzInt, while
            ' ProductSizeCode is keyed on the raw cell value.
            Dim handlingQty = results.AsEnumerable().GroupBy(Function(dr) New With {Key .PackrunId = dr.NzInt("PackrunId"), Key .Size = dr("ProductSizeCode")})

            For Each rowGroupRecord In handlingQty
                ' Only packrun groups of two or more rows are split. A single-row group keeps its
                ' quantities, and a negative PackrunId matches neither branch.
                If rowGroupRecord.Key.PackrunId > 0 AndAlso rowGroupRecord.Count() > 1 Then
                    'For each Pallet, add the total number of tips
                    Dim totalTippedQty As Double = 0
                    ' A pallet can appear on several rows, for example once per despatch, so only
                    ' its first row's tips are counted. Counting every row would inflate the total
                    ' and shrink every share. A null tips value on that first row counts as
                    ' zero.
                    For Each palletGroup In rowGroupRecord.GroupBy(Function(gr) gr("PalletNumber"))
                        'We only add the pallet once
                        totalTippedQty += Convert.ToDouble(palletGroup.First().NzDec("TippedQuantity"))
                    Next

                    'Split Pack full fruit Despatch
                    For Each despatchGroup In rowGroupRecord.GroupBy(Function(gr) gr("DespatchRef"))
                        ' The despatch totals are read from the group's first row before any row
                        ' is rewritten, because the loop below overwrites that row with its own
                        ' share.
                        Dim despatchedQty As Double = Convert.ToDouble(despatchGroup.First().NzDec("DespatchedQuantity"))
                        Dim packedQty As Double = Convert.ToDouble(despatchGroup.First().NzDec("PackedQuantity"))
                        For Each record In despatchGroup
                            ' This row's share of the packrun's total tips. Example: three rows
                            ' with 1 tip each and 3 total tips give each row 1/3.
                            Dim percentOf As Double = Convert.ToDouble(record.NzDec("TippedQuantity")) / totalTippedQty
                            ' The last row in the group takes whatever is left, so floor rounding
                            ' loses no units. With a despatch of 10 and three shares of 1/3, the
                            ' first two rows get Floor(3.33) = 3 each, leaving 4 for the last: 3 +
                            ' 3 + 4 = 10. A one-row despatch group keeps the full first-row value.
                            If record Is despatchGroup.Last() Then
                                'If it is the last row of tips
                                record("DespatchedQuantity") = despatchedQty
                                record("PackedQuantity") = packedQty
                            Else
                                ' Scales the row's own value, so the shares and remainder add up
                                ' to the first row's total only when every row of the despatch
                                ' holds that same total.
                                record("DespatchedQuantity") = Math.Floor(Convert.ToDouble(record.NzDec("DespatchedQuantity")) * percentOf)
                                record("PackedQuantity") = Math.Floor(Convert.ToDouble(record.NzDec("PackedQuantity")) * percentOf)

                                ' Subtracts the share just written, so despatchedQty and packedQty
                                ' hold what the remaining rows still have to cover.
                                despatchedQty -= Convert.ToDouble(record.NzDec("DespatchedQuantity"))
                                packedQty -= Convert.ToDouble(record.NzDec("PackedQuantity"))
                            End If
                        Next
                    Next
                ElseIf rowGroupRecord.Key.PackrunId = 0 Then
                    ' Rows with no packrun are not split. Any of them with zero tips take their
                    ' despatched quantity as the tipped quantity, so their merged tipped total
                    ' equals what was despatched.
                    For Each directItemRows As DataRow In rowGroupRecord
                        If directItemRows.NzInt("TippedQuantity") = 0 Then
                            directItemRows("TippedQuantity") = directItemRows("DespatchedQuantity")
                        End If
                    Next
                End If
            Next

            '== Collapse the rows
            Dim newDT As DataTable = results.Clone()

            ' This second grouping, by pallet, despatch and size, sees the values already
            ' rewritten above. PalletNumber is keyed as an integer through NzInt, though the
            ' filters treat it as a string.
            Dim groupedResults = results.AsEnumerable().GroupBy(Function(dr) New With {Key .Pallet = dr.NzInt("PalletNumber"), Key .Despatch = dr.NzStr("DespatchRef"), Key .Size = dr.NzStr("ProductSizeCode")})

            For Each grp In groupedResults
                ' The sums overwrite the group's first row, and only that row is imported, so
                ' other columns such as ReceiptedDate or ETA come from the first row alone.
                ' Example: two rows of 30 and 20 despatched on the same pallet, despatch and size
                ' become one row of 50.
                grp.First()("DespatchedQuantity") = grp.Sum(Function(d) d.NzDec("DespatchedQuantity"))
                grp.First()("PackedQuantity") = grp.Sum(Function(d) d.NzDec("PackedQuantity"))
                grp.First()("TippedQuantity") = grp.Sum(Function(d) d.NzDec("TippedQuantity"))
                ' ImportRow copies the row into newDT, which Clone gave the same columns as
                ' results but no rows.
                newDT.ImportRow(grp.First())
            Next

            Return newDT
        Catch e As Exception
            ' Any failure reaches the caller as a plain Exception carrying only the original
            ' message, without the original type or inner exception.
            Throw New Exception(e.Message)
        Finally
        End Try
    End Function

#End Region 'Methods


    ''' <summary>
    ''' Both arguments are stored as given and used for every ListAsDataTable call on this instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class 'vw_FenlariaHandlingSheetComplete
