' Gives read access to the vw_RiceOrderConfirmation database view, which exposes product, country
' of origin, quantity, pricing, weight, transport, freight and order reference columns. A caller
' builds the outer class with system arguments and a transaction. It then fills a nested
' FilterArguments object through its typed properties and passes that object to ListAsDataTable.
' ListAsDataTable turns the filters into a WHERE clause, runs a fixed SELECT over the view and
' returns a DataTable. The FieldNames constants are the column keys every filter property uses,
' and GetPropertysFieldName maps member names onto the same columns. The column list is repeated
' in several places, and these must keep the same order and spelling when the view changes.
Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces



<System.Runtime.Serialization.DataContract()> _
Public Class vw_RiceOrderConfirmation

    Inherits Object


#Region " Class Member Declarations "
    ''' <summary>
    ''' System arguments passed to every Torvovia.Core.Data call in ListAsDataTable; set only by the
    ''' constructor.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction given to the constructor and passed unchanged to both CreateCommand and
    ''' ExecuteDataTable, including when it is Nothing.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

#End Region

#Region " Table "

    ''' <summary>
    ''' View name used both as the TableName value and as the table key of every filter that
    ''' FilterArguments sets or reads. The SELECT texts spell the same name out separately, so a
    ''' rename must touch all of them.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RiceOrderConfirmation"

#End Region

#Region " Enums "

    ''' <summary>
    ''' Members keep their default values, from 0 for DespatchId to 22 for HasKgLine, which matches
    ''' each column's position in the SELECT list of ListAsDataTable. A member cast to Integer
    ''' therefore indexes the same column of the returned DataTable, and adding or reordering a
    ''' column means updating this enum in the same order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId
        OrderId
        ProductDescription
        CountryOfOriginCode
        CountryOfOriginDescription
        Quantity
        PricePerUnit
        Total
        EstWeight
        OrderNumber
        DespatchDate
        TransportCompanyCode
        TransportCompanyDescription
        GardeLinAddress
        FreightChargeCode
        FreightChargeDescription
        RequiredDate
        EntityId
        DeliveryNote
        PoNumber
        CustomOrderNumber
        PaymentTerms
        HasKgLine
    End Enum

#End Region

#Region " Construct "

#End Region

#Region " Base Methods "

    ''' <summary>
    ''' Returns the runtime type name, so a derived class reports its own name rather than
    ''' vw_RiceOrderConfirmation.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' Maps a member name, such as a FilterArguments property, to the view column it filters on.
    ''' Most names pass through unchanged, but DespatchId, OrderId and PoNumber change case, so
    ''' PoNumber gives PONumber. EntityId keeps its lowercase d.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "DespatchId"
                Return "DespatchID"
            Case "OrderId"
                Return "OrderID"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "CountryOfOriginCode"
                Return "CountryOfOriginCode"
            Case "CountryOfOriginDescription"
                Return "CountryOfOriginDescription"
            Case "Quantity"
                Return "Quantity"
            Case "PricePerUnit"
                Return "PricePerUnit"
            Case "Total"
                Return "Total"
            Case "EstWeight"
                Return "EstWeight"
            Case "OrderNumber"
                Return "OrderNumber"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "TransportCompanyCode"
                Return "TransportCompanyCode"
            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"
            Case "GardeLinAddress"
                Return "GardeLinAddress"
            Case "FreightChargeCode"
                Return "FreightChargeCode"
            Case "FreightChargeDescription"
                Return "FreightChargeDescription"
            Case "RequiredDate"
                Return "RequiredDate"
            Case "EntityId"
                Return "EntityId"
            Case "DeliveryNote"
                Return "DeliveryNote"
            Case "PoNumber"
                Return "PONumber"
            Case "CustomOrderNumber"
                Return "CustomOrderNumber"
            Case "PaymentTerms"
                Return "PaymentTerms"
            Case "HasKgLine"
                Return "HasKgLine"
            Case Else
                ' Any name not listed ends here, including the plural list filters such as
                ' DespatchIds and the date range methods. A new column needs its own Case before
                ' it can be used in a filter expression.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, the same key the filter properties use.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Data returned is from the vw_RiceOrderConfirmation view.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Both column strings stay empty and are passed to CreateCommand as they are; this method
        ' itself shows or hides no column.
        Dim visibleColumns As String = String.Empty
        Dim notVisableColumns As String = String.Empty
        ' Selects every view column, qualified with the dbo schema, in the same order as
        ' ListAsDataTableColumnIndex and FieldNames.ToArray. The WHERE text is handed to
        ' CreateCommand separately rather than appended to this string.
        Dim sQuery As String = "SELECT  dbo.vw_RiceOrderConfirmation.DespatchID, dbo.vw_RiceOrderConfirmation.OrderID, dbo.vw_RiceOrderConfirmation.ProductDescription, dbo.vw_RiceOrderConfirmation.CountryOfOriginCode, dbo.vw_RiceOrderConfirmation.CountryOfOriginDescription, dbo.vw_RiceOrderConfirmation.Quantity, dbo.vw_RiceOrderConfirmation.PricePerUnit, dbo.vw_RiceOrderConfirmation.Total, dbo.vw_RiceOrderConfirmation.EstWeight, dbo.vw_RiceOrderConfirmation.OrderNumber, dbo.vw_RiceOrderConfirmation.DespatchDate, dbo.vw_RiceOrderConfirmation.TransportCompanyCode, dbo.vw_RiceOrderConfirmation.TransportCompanyDescription, dbo.vw_RiceOrderConfirmation.GardeLinAddress, dbo.vw_RiceOrderConfirmation.FreightChargeCode, dbo.vw_RiceOrderConfirmation.FreightChargeDescription, dbo.vw_RiceOrderConfirmation.RequiredDate, dbo.vw_RiceOrderConfirmation.EntityId, dbo.vw_RiceOrderConfirmation.DeliveryNote, dbo.vw_RiceOrderConfirmation.PONumber, dbo.vw_RiceOrderConfirmation.CustomOrderNumber, dbo.vw_RiceOrderConfirmation.PaymentTerms, dbo.vw_RiceOrderConfirmation.HasKgLine FROM dbo.vw_RiceOrderConfirmation"
        ' Built from whatever filters were set on filterArgs before this call, so all filter
        ' properties must be assigned first.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            ' The Using block disposes the command once the table is filled. The returned
            ' DataTable is a disconnected ADO.NET object and keeps its rows after the command is
            ' gone.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, sQuery, sWhere, visibleColumns, notVisableColumns)
                ' Gets the same system arguments and transaction that were used to build the
                ' command.
                dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As System.Exception
            ' Callers receive a plain System.Exception carrying only the original message, so a
            ' catch for a specific database exception type will not match here.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " Construct Destruct "

    ''' <summary>
    ''' Both arguments are only stored here, and nothing is queried until ListAsDataTable runs.
    ''' Every call on this instance reuses the same transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New()
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

#End Region

#Region " Filter Arguments Class Used To Filter The Get Method "

    ''' <summary>
    ''' Typed filters for ListAsDataTable. Each setter calls SetFilter keyed by the view name and a
    ''' FieldNames column, with that column's DbType. Each getter calls GetFilterValue with the same
    ''' key and a fallback value.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' The arithOperator index defaults to "=". DespatchId("&gt;") = 5 passes "&gt;" and 5 with
        ''' DbType.Int32 to SetFilter for the DespatchID column. Only this property carries the
        ''' DisplayName and RadPropertyKey attributes.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.DespatchId)> _
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback passed to GetFilterValue. The string, Decimal and DateTime
                ' getters below pass "", 0D and DateTime.MinValue in the same position.
                Return Me.GetFilterValue(Of Integer)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.DespatchId, 0)
            End Get
            Set(value As Integer)
                ' The DbType sent here must follow the column's type in the view; changing that
                ' type means changing this argument too.
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form on the same DespatchID column. It passes the whole List(Of Integer)
        ''' plus the plural name twice to the longer SetFilter overload, and has no getter, so the
        ''' list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.OrderId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern as DespatchIds, applied to the OrderID column.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                ' Text columns are sent as DbType.AnsiString, and the operator string is passed
                ' through exactly as the caller gives it.
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.CountryOfOriginCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.CountryOfOriginCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.CountryOfOriginDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.CountryOfOriginDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Quantity, PricePerUnit, Total and EstWeight all filter as DbType.Decimal with a fallback
        ''' of 0D.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.Quantity, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.PricePerUnit, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.Total, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.Total, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property EstWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.EstWeight, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.EstWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.OrderNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Single-value date filter with DbType.DateTime; for a span between two dates,
        ''' DespatchDateRangeSet is used instead.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.DespatchDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Passes both bounds to SetDateRange for the DespatchDate column. This method applies no
        ''' ordering or inclusiveness rule of its own.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.DespatchDate, fromDate, toDate)
        End Sub
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.TransportCompanyCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.TransportCompanyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.TransportCompanyDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.TransportCompanyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GardeLinAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.GardeLinAddress, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.GardeLinAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FreightChargeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.FreightChargeCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.FreightChargeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FreightChargeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.FreightChargeDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.FreightChargeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.RequiredDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for RequiredDate, with the same call shape as DespatchDateRangeSet.
        ''' </summary>
        Public Sub RequiredDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.RequiredDate, fromDate, toDate)
        End Sub
        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.EntityId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.EntityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern as DespatchIds, applied to the EntityId column.
        ''' </summary>
        Public WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.EntityId, DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
            End Set
        End Property
        Public Property DeliveryNote(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.DeliveryNote, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.DeliveryNote, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Uses FieldNames.PoNumber, whose value is the upper-case PONumber column name, so the
        ''' property and column names differ in case.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.PoNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.CustomOrderNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.CustomOrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.PaymentTerms, "")
            End Get
            Set(value As String)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.PaymentTerms, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' HasKgLine is filtered as a DbType.Int32 value rather than a Boolean, matching its
        ''' Integer type here and its position as the last column.
        ''' </summary>
        Public Property HasKgLine(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.HasKgLine, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RiceOrderConfirmation.TABLE_NAME, vw_RiceOrderConfirmation.FieldNames.HasKgLine, DbType.Int32, value, arithOperator)
            End Set
        End Property


    End Class

#End Region

#Region " Field Names "

    ''' <summary>
    ''' Column names of the view as constants. The filter keys, the GetPropertysFieldName results
    ''' and both SELECT texts must spell every column the same way.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const OrderId As String = "OrderID"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const Quantity As String = "Quantity"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const Total As String = "Total"
        Public Const EstWeight As String = "EstWeight"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const GardeLinAddress As String = "GardeLinAddress"
        Public Const FreightChargeCode As String = "FreightChargeCode"
        Public Const FreightChargeDescription As String = "FreightChargeDescription"
        Public Const RequiredDate As String = "RequiredDate"
        ''' <summary>
        ''' Kept as EntityId, unlike the DespatchID and OrderID spellings above.
        ''' </summary>
        Public Const EntityId As String = "EntityId"
        Public Const DeliveryNote As String = "DeliveryNote"
        Public Const PoNumber As String = "PONumber"
        Public Const CustomOrderNumber As String = "CustomOrderNumber"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const HasKgLine As String = "HasKgLine"
        ''' <summary>
        ''' Lists the same 23 columns in the same order as the query in ListAsDataTable, but without
        ''' the view prefix on each column. Changing one text without the other makes the two return
        ''' different shapes.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, OrderID, ProductDescription, CountryOfOriginCode, CountryOfOriginDescription, Quantity, PricePerUnit, Total, EstWeight, OrderNumber, DespatchDate, TransportCompanyCode, TransportCompanyDescription, GardeLinAddress, FreightChargeCode, FreightChargeDescription, RequiredDate, EntityId, DeliveryNote, PONumber, CustomOrderNumber, PaymentTerms, HasKgLine FROM dbo.vw_RiceOrderConfirmation"

        ''' <summary>
        ''' Builds a new array of the 23 column names, in SELECT order, on every call, so a caller
        ''' may change the returned array without affecting the constants.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchId, OrderId, ProductDescription, CountryOfOriginCode, CountryOfOriginDescription, Quantity, PricePerUnit, Total, EstWeight, OrderNumber, DespatchDate, TransportCompanyCode, TransportCompanyDescription, GardeLinAddress, FreightChargeCode, FreightChargeDescription, RequiredDate, EntityId, DeliveryNote, PoNumber, CustomOrderNumber, vw_RiceOrderConfirmation.FieldNames.PaymentTerms, HasKgLine}
        End Function
    End Class

#End Region

End Class
