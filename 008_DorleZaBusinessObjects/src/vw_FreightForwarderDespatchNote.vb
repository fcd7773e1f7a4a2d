' Reads rows of the database view dbo.vw_FreightForwarderDespatchNote into a DataTable, filtered
' through the nested FilterArguments class, and then overwrites two columns with values loaded
' from related records. ListAsDataTable hands the caller's filter arguments, plus the system
' arguments and transaction stored by the constructor, to the Data helpers, which build the where
' text, create the command and fill the table. After the fill, each distinct OrderID pulls its
' comment from an Order record and each distinct DespatchID pulls its delivery note from a
' Despatch record. FieldNames, the select list, GetPropertysFieldName and
' ListAsDataTableColumnIndex all name the same 26 view columns in the same order and must be kept
' in step.
Imports System.Runtime.Serialization
Imports System.Reflection
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' vw_FreightForwarderDespatchNote
''' </summary>
<DataContract()>
Public Class vw_FreightForwarderDespatchNote

#Region "Private Members"
    ''' <summary>
    ''' System arguments given to the constructor; passed unchanged to every Data call in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction given to the constructor and passed to both Data.CreateCommand and
    ''' Data.ExecuteDataTable, so the view query runs under whatever transaction the caller
    ''' supplied.
    ''' </summary>
    Private mdbTransaction As Global.System.Data.Common.DbTransaction
#End Region

#Region "Public Constants"
    ''' <summary>
    ''' Used as the table key by every FilterArguments getter and setter and by the RadPropertyKey
    ''' attribute, so filters are recorded against this view's name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_FreightForwarderDespatchNote"
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Maps a FilterArguments property name to the view column it filters, matched case-sensitively
    ''' on m.Name; most names pass through unchanged, but "OrderId" gives "OrderID", "AwbNumber"
    ''' gives "AWBNumber" and "PortOfLoadEtd" gives "PortOfLoadETD". A new filter property needs its
    ''' own case here, or filtering on it throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim Result As String

        Select Case m.Name
            Case "OrderId" : Result = "OrderID"
            Case "DateIssued" : Result = "DateIssued"
            Case "OrderNumber" : Result = "OrderNumber"
            Case "NotifyAddress" : Result = "NotifyAddress"
            Case "ConsigneeAddress" : Result = "ConsigneeAddress"
            Case "Flight" : Result = "Flight"
            Case "ImportPermitNumber" : Result = "ImportPermitNumber"
            Case "AwbNumber" : Result = "AWBNumber"
            Case "PurchaseOrderNumber" : Result = "PurchaseOrderNumber"
            Case "PortOfLoadEtd" : Result = "PortOfLoadETD"
            Case "PortOfDischEtd" : Result = "PortOfDischETD"
            Case "Instructions" : Result = "Instructions"
            Case "PalletId" : Result = "PalletId"
            Case "ProductDescription" : Result = "ProductDescription"
            Case "ProductCode" : Result = "ProductCode"
            Case "BrandDescription" : Result = "BrandDescription"
            Case "GrossWeight" : Result = "GrossWeight"
            Case "Quantity" : Result = "Quantity"
            Case "PricePerUnit" : Result = "PricePerUnit"
            Case "ProductSizeCode" : Result = "ProductSizeCode"
            Case "Count" : Result = "Count"
            Case "VarietyCode" : Result = "VarietyCode"
            Case "Comment" : Result = "Comment"
            Case "HandlingUnitCode" : Result = "HandlingUnitCode"
            Case "VarietyDescription" : Result = "VarietyDescription"
            Case "DespatchId" : Result = "DespatchID"
            ' Any name not listed throws, including the list properties OrderIds and DespatchIds,
            ' which have no case of their own.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return Result
    End Function

    ''' <summary>
    ''' Returns only the class name, never any row or filter data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Instance access to TABLE_NAME, for callers that hold an object rather than the type.
    ''' </summary>
    ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Runs the view query under the stored system arguments and transaction, then patches the
    ''' Comment and Instructions columns from Order and Despatch records before returning the table.
    ''' Columns come back in the order given by ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable

        'create the sort order fields.
        Dim sortOrder As String = String.Empty
        ' Both are passed empty to Data.CreateCommand, so this method asks for no ordering or
        ' grouping itself.
        Dim groupBy As String = String.Empty

        ' The column order here matches FieldNames.ToArray and ListAsDataTableColumnIndex, so
        ' column 0 is OrderID and column 25 is DespatchID; reordering this list shifts every index
        ' callers read by that enum.
        Dim sql As String = "SELECT  dbo.vw_FreightForwarderDespatchNote.OrderID, dbo.vw_FreightForwarderDespatchNote.DateIssued, dbo.vw_FreightForwarderDespatchNote.OrderNumber, dbo.vw_FreightForwarderDespatchNote.NotifyAddress, dbo.vw_FreightForwarderDespatchNote.ConsigneeAddress, dbo.vw_FreightForwarderDespatchNote.Flight, dbo.vw_FreightForwarderDespatchNote.ImportPermitNumber, " &
        "dbo.vw_FreightForwarderDespatchNote.AWBNumber, dbo.vw_FreightForwarderDespatchNote.PurchaseOrderNumber, dbo.vw_FreightForwarderDespatchNote.PortOfLoadETD, dbo.vw_FreightForwarderDespatchNote.PortOfDischETD, dbo.vw_FreightForwarderDespatchNote.Instructions, dbo.vw_FreightForwarderDespatchNote.PalletId, dbo.vw_FreightForwarderDespatchNote.ProductDescription, dbo.vw_FreightForwarderDespatchNote.ProductCode, " &
        "dbo.vw_FreightForwarderDespatchNote.BrandDescription, dbo.vw_FreightForwarderDespatchNote.GrossWeight, dbo.vw_FreightForwarderDespatchNote.Quantity, dbo.vw_FreightForwarderDespatchNote.PricePerUnit, dbo.vw_FreightForwarderDespatchNote.ProductSizeCode, dbo.vw_FreightForwarderDespatchNote.Count, dbo.vw_FreightForwarderDespatchNote.VarietyCode, " &
        "dbo.vw_FreightForwarderDespatchNote.Comment, dbo.vw_FreightForwarderDespatchNote.HandlingUnitCode, dbo.vw_FreightForwarderDespatchNote.VarietyDescription, dbo.vw_FreightForwarderDespatchNote.DespatchID FROM dbo.vw_FreightForwarderDespatchNote"

        ' The where text is built from the same filterArgs that CreateCommand also receives, so
        ' the two stay consistent for a single call.
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Try
            Dim dt As DataTable
            ' The command is disposed when the Using block ends, but only after ExecuteDataTable
            ' has filled dt, so the table outlives the command.
            Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sWhere, sortOrder, groupBy)
                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' Fill in Multi value fields
            For Each grp In dt.AsEnumerable.GroupBy(Function(x) x("OrderID"))
                ' One Order is opened per distinct OrderID rather than per row; for rows with
                ' OrderID 5, 5 and 7, there are two groups and two OpenRecord calls, and both rows
                ' of order 5 get the same comment.
                Dim multi As New Order
                ' Reads the id from the group's first row, since every row in the group shares it;
                ' if the column held DBNull, CInt would throw an InvalidCastException, which is
                ' rethrown by the Catch below.
                multi.OpenRecord(CInt(grp(0)("OrderID")))
                For Each Row In grp
                    ' Replaces whatever Comment the view returned with the Order's Comment, so a
                    ' Comment filter is matched against the view value, not the value the caller
                    ' finally sees.
                    Row("Comment") = multi.Comment
                Next
            Next

            ' Fill in Multi value fields
            For Each grp In dt.AsEnumerable.GroupBy(Function(x) x("DespatchID"))
                ' A separate pass groups the same rows by DespatchID, so a row is touched once by
                ' its order and once by its despatch; the two passes write different columns and
                ' their order does not matter.
                Dim multi As New Despatch
                ' As with the order pass, the first row's DespatchID stands for its group, and a
                ' DBNull id would make CInt throw.
                multi.OpenRecord(CInt(grp(0)("DespatchID")))
                For Each Row In grp
                    ' Instructions is overwritten with the Despatch's DeliveryNote, so an
                    ' Instructions filter likewise applies to the view value, not to the one
                    ' returned.
                    Row("Instructions") = multi.DeliveryNote
                Next
            Next

            ' An empty result skips both loops and comes back as an empty table with the view's
            ' columns.
            Return dt
        Catch ex As Exception
            ' Any failure, whether from the query, CInt or OpenRecord, is rethrown as a plain
            ' Exception carrying only the message, so callers cannot catch by the original
            ' exception type and the original stack trace is not attached.
            Throw New Exception(ex.Message)
        End Try

    End Function

#Region "Constructors"
    ''' <summary>
    ''' Both arguments are stored as given and used only when ListAsDataTable runs; nothing is
    ''' opened or queried here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region "Sub Classes"

    ''' <summary>
    ''' Holds filter values for ListAsDataTable; each property reads or writes one view column
    ''' through GetFilterValue and SetFilter, keyed by TABLE_NAME and a FieldNames constant, with an
    ''' optional comparison operator that defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <remarks>Has Multi Value Filter</remarks>
        <System.ComponentModel.DisplayName("False"), RadPropertyKey(TABLE_NAME, FieldNames.OrderId)>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no OrderID filter has been set, so a zero result cannot tell an
                ' unset filter from one set to 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Records OrderID as an Int32 filter using the chosen operator, for example
                ' OrderId(">") = 100 for ids above 100.
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <remarks>Has Multi Value Filter</remarks>
        <System.ComponentModel.DisplayName("False")>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Writes a whole list of ids against the same OrderID column that OrderId uses,
                ' passing the extra name "OrderIds" twice; it has no getter, so a list filter
                ' cannot be read back here.
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property DateIssued(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Passing Nothing as the default gives DateTime.MinValue when no DateIssued filter
                ' is set.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DateIssued, Nothing)
            End Get
            Set(ByVal value As DateTime)
                ' Stored as DbType.DateTime, so the time of day is part of the value compared.
                SetFilter(TABLE_NAME, FieldNames.DateIssued, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to date filter on DateIssued in one call through SetDateRange, as opposed to
        ''' the single comparison the DateIssued property makes.
        ''' </summary>
        Public Sub DateIssuedRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DateIssued, fromDate, toDate)
        End Sub

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String getters fall back to an empty string when their filter is unset, so ""
                ' also stands for no filter.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(ByVal value As String)
                ' The operator passes straight through to SetFilter, so a caller can pass any
                ' operator string the base class accepts, not only "=".
                SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property NotifyAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.NotifyAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.NotifyAddress, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ConsigneeAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ConsigneeAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ConsigneeAddress, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Flight(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Flight, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Flight, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ImportPermitNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ImportPermitNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ImportPermitNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AwbNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AwbNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AwbNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PurchaseOrderNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PurchaseOrderNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PortOfLoadEtd(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PortOfLoadEtd, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PortOfLoadEtd, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PortOfDischEtd(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PortOfDischEtd, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PortOfDischEtd, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Instructions(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Instructions, "")
            End Get
            Set(ByVal value As String)
                ' Filtering here uses the view's own Instructions value; ListAsDataTable replaces
                ' that column afterwards with the despatch delivery note.
                SetFilter(TABLE_NAME, FieldNames.Instructions, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletId, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GrossWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal filters default to 0D when unset.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.GrossWeight, 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Stored as DbType.Decimal so fractional weights compare without rounding to an
                ' integer.
                SetFilter(TABLE_NAME, FieldNames.GrossWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PricePerUnit, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Filters the view's Count column; the value is an Int32 column filter, not a
                ' number of rows.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Count, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Count, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, "")
            End Get
            Set(ByVal value As String)
                ' Matches the Comment stored in the view; ListAsDataTable later overwrites that
                ' column with the order's comment.
                SetFilter(TABLE_NAME, FieldNames.Comment, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <remarks>Has Multi Value Filter</remarks>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no DespatchID filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Records DespatchID as an Int32 filter, mapped to the "DespatchID" column through
                ' FieldNames.
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <remarks>Has Multi Value Filter</remarks>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form of the DespatchID filter, parallel to OrderIds and likewise
                ' write-only.
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column names in the view's own spelling; these constants, not the property names, are what
    ''' filters record and what the select text uses.
    ''' </summary>
    Public Class FieldNames
        Public Const OrderId As String = "OrderID"
        Public Const DateIssued As String = "DateIssued"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const NotifyAddress As String = "NotifyAddress"
        Public Const ConsigneeAddress As String = "ConsigneeAddress"
        Public Const Flight As String = "Flight"
        Public Const ImportPermitNumber As String = "ImportPermitNumber"
        Public Const AwbNumber As String = "AWBNumber"
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const PortOfLoadEtd As String = "PortOfLoadETD"
        Public Const PortOfDischEtd As String = "PortOfDischETD"
        Public Const Instructions As String = "Instructions"
        Public Const PalletId As String = "PalletId"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const GrossWeight As String = "GrossWeight"
        Public Const Quantity As String = "Quantity"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const Count As String = "Count"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const Comment As String = "Comment"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const DespatchId As String = "DespatchID"

        ''' <summary>
        ''' The same 26 columns as the select in ListAsDataTable, but unqualified, in the same
        ''' order.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OrderID, DateIssued, OrderNumber, NotifyAddress, ConsigneeAddress, Flight, ImportPermitNumber, AWBNumber, PurchaseOrderNumber, PortOfLoadETD, PortOfDischETD, Instructions, PalletId, ProductDescription, ProductCode, BrandDescription, GrossWeight, Quantity, PricePerUnit, ProductSizeCode, Count, VarietyCode, Comment, HandlingUnitCode, VarietyDescription, DespatchID FROM dbo.vw_FreightForwarderDespatchNote"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change the returned array without
        ''' affecting other callers; its order matches ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {OrderId, DateIssued, OrderNumber, NotifyAddress, ConsigneeAddress, Flight, ImportPermitNumber, AwbNumber, PurchaseOrderNumber, PortOfLoadEtd, PortOfDischEtd, Instructions, PalletId, ProductDescription, ProductCode, BrandDescription, GrossWeight, Quantity, PricePerUnit, ProductSizeCode, Count, VarietyCode, Comment, HandlingUnitCode, VarietyDescription, DespatchId}
        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the table that ListAsDataTable returns, counting from
    ''' OrderId at 0.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        OrderId
        DateIssued
        OrderNumber
        NotifyAddress
        ConsigneeAddress
        Flight
        ImportPermitNumber
        AwbNumber
        PurchaseOrderNumber
        PortOfLoadEtd
        PortOfDischEtd
        Instructions
        PalletId
        ProductDescription
        ProductCode
        BrandDescription
        GrossWeight
        Quantity
        PricePerUnit
        ProductSizeCode
        Count
        VarietyCode
        Comment
        HandlingUnitCode
        VarietyDescription
        ''' <summary>
        ''' Last column, position 25; a column added to the select list must be added here in the
        ''' same position.
        ''' </summary>
        DespatchId
    End Enum

#End Region

End Class
