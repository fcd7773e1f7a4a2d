' Runs a filtered, read-only query against a despatch pack/pallet summary view and describes that
' view's columns for filtering and display. ListAsDataTable builds a fully qualified SELECT and
' turns the caller's FilterArguments into a WHERE clause. Depending on two registry switches, it
' then rewrites both clauses to query one of two alternate views that add a DispatchedPalletId
' column. The nested FilterArguments class records typed filter values per column through its base
' class, keyed by TABLE_NAME. FieldNames holds the column-name constants that the query, the
' filters and the visible-column helpers all share, and GetPropertysFieldName maps filter member
' names onto those columns. An instance needs its system arguments and transaction from the
' constructor, because ListAsDataTable passes both into command creation and execution.
Imports System.Runtime.Serialization

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers

''' <summary>
''' Marked as a data contract for System.Runtime.Serialization; none of the members in this class
''' carry a DataMember attribute.
''' </summary>
<DataContractAttribute()> _
Public Class vw_DespatchPackPalletSummary
    ''' <summary>
    ''' Used by ListAsDataTable both for the registry lookup that picks the view and for building
    ''' and executing the command; it is assigned only in the constructor.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed unchanged to CreateCommand and ExecuteDataTable so the query can take part in a
    ''' caller's transaction; it is stored as given by the constructor, with no check.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Qualifies every column in the SELECT and is the table key for every filter, so replacing
    ''' this name in the SELECT and WHERE text is enough to redirect the whole query to an alternate
    ''' view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchPackPalletSummary"
    ''' <summary>
    ''' Maps a filter member's name to the view column it filters on. Most names pass through
    ''' unchanged, but four columns end in an upper-case "ID". For example, a member named "PackId"
    ''' yields "PackID", and "OrderTypeId" yields "OrderTypeID". Adding a filter property therefore
    ''' means adding a case here as well, with the column spelling from FieldNames.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "DespatchId" : fieldName = "DespatchId"
            Case "Pallet" : fieldName = "Pallet"
            Case "Pack" : fieldName = "Pack"
            Case "Product" : fieldName = "Product"
            Case "LineNumber" : fieldName = "LineNumber"
            Case "PalletProduct" : fieldName = "PalletProduct"
            Case "PalletId" : fieldName = "PalletId"
            Case "ProductId" : fieldName = "ProductId"
            Case "OrderLineId" : fieldName = "OrderLineID"
            Case "PricePerUnit" : fieldName = "PricePerUnit"
            Case "BatchId" : fieldName = "BatchId"
            Case "PackedOnDate" : fieldName = "PackedOnDate"
            Case "BestBeforeDate" : fieldName = "BestBeforeDate"
            Case "ProduceId" : fieldName = "ProduceId"
            Case "FruitPerPack" : fieldName = "FruitPerPack"
            Case "Weight" : fieldName = "Weight"
            Case "PalletTypeDescription" : fieldName = "PalletTypeDescription"
            Case "PackId" : fieldName = "PackID"
            Case "OrderUnitTypeId" : fieldName = "OrderUnitTypeID"
            Case "CountUnitsAtPalletLevel" : fieldName = "CountUnitsAtPalletLevel"
            Case "OrderTypeId" : fieldName = "OrderTypeID"
            Case "GardeLinCode" : fieldName = "GardeLinCode"
            Case "IsBin" : fieldName = "IsBin"
            Case "DespatchRef" : fieldName = "DespatchRef"
            Case "PlantingCode" : fieldName = "PlantingCode"
            Case "SupplierId" : fieldName = "SupplierId"
            Case "SupplierModuleCode" : fieldName = "SupplierModuleCode"
            Case "SupplierCode" : fieldName = "SupplierCode"
            Case "SupplierDescription" : fieldName = "SupplierDescription"
            Case "SupplierModuleDescription" : fieldName = "SupplierModuleDescription"

            ' Any member without a case here, such as AlternatePalletNumber or the date-range
            ' methods, throws NotSupportedException rather than falling back to the member's own
            ' name.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    ''' <summary>
    ''' Returns only the runtime type name, so a derived class would report its own name rather than
    ''' the view name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Always returns the base view name, even when a registry switch makes ListAsDataTable read
    ''' from an alternate view.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Default visible columns, in the order LineNumber, Pack, Product; unlike the pallet and pack
    ''' helpers below, this list does not depend on touch-orders mode.
    ''' </summary>
    Public Shared Function GetVisibleColumns() As String()
        Return {FieldNames.LineNumber, FieldNames.Pack, FieldNames.Product}
    End Function

    ''' <summary>
    ''' Returns the rows of the summary view that match filterArgs as a DataTable. The FROM is
    ''' written inside selectClause, and the order-by and from arguments stay empty, so
    ''' CreateCommand receives the whole source in the select text. That placement is what lets the
    ''' registry branch below redirect the query by text replacement alone.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectClause As String
        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim fromClause As String = String.Empty

        ' Every column carries "dbo." plus TABLE_NAME so that one Replace of the view name renames
        ' all qualifiers and the FROM target together. The SELECT has 31 columns.
        ' AlternatePalletNumber sits between DespatchRef and PlantingCode and has no FieldNames
        ' constant or filter property, so it can be read from the result but not filtered.
        selectClause = "SELECT  " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.DespatchId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.Pallet & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.Pack & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.Product & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.LineNumber & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.PalletProduct & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.PalletId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.ProductId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.OrderLineId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.PricePerUnit & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.BatchId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.PackedOnDate & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.BestBeforeDate & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.ProduceId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.FruitPerPack & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.Weight & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.PalletTypeDescription & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.PackId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.OrderUnitTypeId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.CountUnitsAtPalletLevel & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.OrderTypeId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.GardeLinCode & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.IsBin & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.DespatchRef & ", " & _
                                "dbo." & TABLE_NAME & ".AlternatePalletNumber, " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.PlantingCode & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.SupplierId & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.SupplierModuleCode & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.SupplierCode & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.SupplierDescription & ", " & _
                                "dbo." & TABLE_NAME & "." & FieldNames.SupplierModuleDescription & _
                        " FROM dbo.vw_DespatchPackPalletSummary"

        ' The WHERE text is built before the view check so it can receive the same substitution as
        ' the SELECT; filters are registered against TABLE_NAME, so any qualifier naming it in the
        ' WHERE text is redirected too.
        whereClause = CreateWhereFromArrayList(filterArgs)
        ' ShowOriginalPalletsV2 takes precedence over ShowOriginalPallets. When both are set, only
        ' the V2 view is used. When neither is set, the query runs unchanged against the base
        ' view.
        With Registry.AppReg(mSysArgs)
            If .ShowOriginalPalletsV2 Then
                ' String.Replace substitutes every occurrence in a single pass and does not rescan
                ' its own output. Replacing the base name with a longer name that begins with it
                ' therefore cannot cascade. After this line the text reads "FROM
                ' dbo.vw_DespatchPackPalletSummaryOriginalsV2".
                selectClause = selectClause.Replace(TABLE_NAME, "vw_DespatchPackPalletSummaryOriginalsV2")
                ' Inserts DispatchedPalletId as a 32nd column just before FROM by matching the
                ' already-renamed FROM text. This step must follow the rename above; run first,
                ' its pattern would not be found, and Replace would silently change nothing.
                selectClause = selectClause.Replace("FROM dbo.vw_DespatchPackPalletSummaryOriginalsV2", ", dbo.vw_DespatchPackPalletSummaryOriginalsV2.DispatchedPalletId FROM dbo.vw_DespatchPackPalletSummaryOriginalsV2")
                ' Keeps the filter conditions on the same view as the SELECT; without it, the
                ' WHERE could refer to a table that is absent from the query.
                whereClause = whereClause.Replace(TABLE_NAME, "vw_DespatchPackPalletSummaryOriginalsV2")
            Else
                ' Reached only when the V2 switch is off.
                If .ShowOriginalPallets Then
                    ' Same two-step rename as the V2 branch, but to the Originals view. The match
                    ' text on the next line would also match a V2 FROM, which cannot be present
                    ' here because this branch excludes V2.
                    selectClause = selectClause.Replace(TABLE_NAME, "vw_DespatchPackPalletSummaryOriginals")
                    selectClause = selectClause.Replace("FROM dbo.vw_DespatchPackPalletSummaryOriginals", ", dbo.vw_DespatchPackPalletSummaryOriginals.DispatchedPalletId FROM dbo.vw_DespatchPackPalletSummaryOriginals")
                    ' Redirects the filter conditions to the Originals view so they match the
                    ' rewritten SELECT.
                    whereClause = whereClause.Replace(TABLE_NAME, "vw_DespatchPackPalletSummaryOriginals")
                End If
            End If
        End With

        ' Any failure while building or running the command is rethrown as a plain Exception that
        ' carries only the original message. Callers therefore cannot catch a provider-specific
        ' exception type, and they cannot reach the original exception through this one.
        Try
            ' The Using disposes the command after ExecuteDataTable returns or throws; the
            ' transaction is not disposed here and stays with the caller.
            Using dbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, _
                                            selectClause, _
                                            whereClause, _
                                            orderByClause, _
                                            fromClause)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Only stores the arguments; nothing is queried until ListAsDataTable is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Pallet-level visible columns: in touch-orders mode only Pallet, otherwise Pallet followed by
    ''' PalletProduct.
    ''' </summary>
    Public Shared Function GetPalletVisibleColumns(ByVal useTouchOrders As Boolean) As IEnumerable(Of String)
        If useTouchOrders Then
            Return {FieldNames.Pallet}
        Else
            Return {FieldNames.Pallet, FieldNames.PalletProduct}
        End If
    End Function

    ''' <summary>
    ''' Starts from Product and LineNumber and, outside touch-orders mode, appends Pack through
    ''' Union. Union also removes duplicates and keeps first-seen order, so the result is Product,
    ''' LineNumber, Pack. The Union result is a deferred sequence that is evaluated only when the
    ''' caller enumerates it.
    ''' </summary>
    Public Shared Function GetPackVisibleColumns(ByVal useTouchOrders As Boolean) As IEnumerable(Of String)
        Dim columns As IEnumerable(Of String) = {FieldNames.Product, FieldNames.LineNumber}
        If Not useTouchOrders Then
            columns = columns.Union({FieldNames.Pack})
        End If
        Return columns
    End Function

    ''' <summary>
    ''' Typed filter set consumed by ListAsDataTable. Each getter reads back the stored value for
    ''' its column, passing a type default (0, "", False, or Nothing for dates) for when none is
    ''' set. Each setter records the value with its DbType and comparison operator, always under
    ''' TABLE_NAME. The operator defaults to "=", so filters.DespatchId("&gt;") = 100 asks for a
    ''' greater-than condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <RadPropertyKey(TABLE_NAME, FieldNames.DespatchId)>
        <System.ComponentModel.DisplayName("False")>
        Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List variants are write-only and hand the whole list to the SetFilter overload that
        ''' takes two extra names, so one column can be matched against several ids. How those name
        ''' arguments are used is decided in BaseFilterArguments.
        ''' </summary>
        WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Property Pallet(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Text filters use DbType.AnsiString and read back "" when unset, so an unset
                ' filter and an empty-string filter look the same through the getter.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Pallet, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Pallet, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property Pack(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Pack, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Pack, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Product, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Product, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property LineNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LineNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LineNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property PalletProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletProduct, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletProduct, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletId pairs with the write-only PalletIds below: use this one for a single value, or
        ''' the list form to match several pallets.
        ''' </summary>
        Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern as DespatchIds, applied to ProductId.
        ''' </summary>
        WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderLineId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern, for the OrderLineId column, whose view spelling is "OrderLineID".
        ''' </summary>
        WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters such as PricePerUnit and Weight are sent as DbType.Decimal, and their
        ''' getters read back 0 when unset.
        ''' </summary>
        Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PricePerUnit, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        ''' <summary>
        ''' The default passed for dates is Nothing, which for a Date means Date.MinValue, so an
        ''' unset date filter reads back as that minimum value.
        ''' </summary>
        Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters PackedOnDate between fromDate and toDate through SetDateRange in one call.
        ''' Whether the ends are inclusive is decided in the base class.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.BestBeforeDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as PackedOnDateRangeSet, applied to BestBeforeDate.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub

        Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key passes through FieldNames.PackId, whose value is "PackID", so the filter targets
        ''' the same column spelling as the SELECT.
        ''' </summary>
        Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        ''' <summary>
        ''' Key spelled "OrderUnitTypeID" in the view, as GetPropertysFieldName also maps it.
        ''' </summary>
        Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderUnitTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters such as this one and IsBin use DbType.Boolean and read back False when
        ''' unset.
        ''' </summary>
        Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Key spelled "OrderTypeID" in the view; the list form below filters several order types
        ''' at once.
        ''' </summary>
        Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property

        Property GardeLinCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GardeLinCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GardeLinCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property IsBin(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IsBin, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.IsBin, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierId pairs with the write-only SupplierIds list form below, which matches several
        ''' suppliers.
        ''' </summary>
        Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        ''' <summary>
        ''' The remaining supplier text filters follow the same AnsiString pattern as Pallet and
        ''' read back "" when unset.
        ''' </summary>
        Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last filter property; it must stay in step with the matching FieldNames constant and
        ''' GetPropertysFieldName case.
        ''' </summary>
        Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column-name constants shared by the SELECT, the filters and the visible-column helpers, so
    ''' changing a value here changes the SQL and every filter key at once. Four values end in "ID"
    ''' while their constant names end in "Id", and GetPropertysFieldName repeats that mapping.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchId"
        Public Const Pallet As String = "Pallet"
        Public Const Pack As String = "Pack"
        Public Const Product As String = "Product"
        Public Const LineNumber As String = "LineNumber"
        Public Const PalletProduct As String = "PalletProduct"
        Public Const PalletId As String = "PalletId"
        Public Const ProductId As String = "ProductId"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const BatchId As String = "BatchId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const ProduceId As String = "ProduceId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Weight As String = "Weight"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const PackId As String = "PackID"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const GardeLinCode As String = "GardeLinCode"
        Public Const IsBin As String = "IsBin"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        ''' <summary>
        ''' A ready SELECT of the 30 named columns, unqualified and fixed to the base view. It omits
        ''' AlternatePalletNumber and is not rewritten by the registry switches the way
        ''' ListAsDataTable's query is. Because it is a Const, its text is built at compile time
        ''' from the constants above.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
                                                    DespatchId & ", " & _
                                                    Pallet & ", " & _
                                                    Pack & ", " & _
                                                    Product & ", " & _
                                                    LineNumber & ", " & _
                                                    PalletProduct & ", " & _
                                                    PalletId & ", " & _
                                                    ProductId & ", " & _
                                                    OrderLineId & ", " & _
                                                    PricePerUnit & ", " & _
                                                    BatchId & ", " & _
                                                    PackedOnDate & ", " & _
                                                    BestBeforeDate & ", " & _
                                                    ProduceId & ", " & _
                                                    FruitPerPack & ", " & _
                                                    Weight & ", " & _
                                                    PalletTypeDescription & ", " & _
                                                    PackId & ", " & _
                                                    OrderUnitTypeId & ", " & _
                                                    CountUnitsAtPalletLevel & ", " & _
                                                    OrderTypeId & ", " & _
                                                    GardeLinCode & ", " & _
                                                    IsBin & ", " & _
                                                    DespatchRef & ", " & _
                                                    PlantingCode & ", " & _
                                                    SupplierId & ", " & _
                                                    SupplierModuleCode & ", " & _
                                                    SupplierCode & ", " & _
                                                    SupplierDescription & ", " & _
                                                    SupplierModuleDescription & _
                                            " FROM dbo.vw_DespatchPackPalletSummary"


        ''' <summary>
        ''' Returns the 30 named columns in declaration order, the same order as
        ''' ListAsDataTableColumnIndex. Each call creates a new array, so a caller can modify it
        ''' without affecting later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {DespatchId, _
                    FieldNames.Pallet, _
                    FieldNames.Pack, _
                    FieldNames.Product, _
                    FieldNames.LineNumber, _
                    FieldNames.PalletProduct, _
                    FieldNames.PalletId, _
                    FieldNames.ProductId, _
                    FieldNames.OrderLineId, _
                    FieldNames.PricePerUnit, _
                    FieldNames.BatchId, _
                    FieldNames.PackedOnDate, _
                    FieldNames.BestBeforeDate, _
                    FieldNames.ProduceId, _
                    FieldNames.FruitPerPack, _
                    FieldNames.Weight, _
                    FieldNames.PalletTypeDescription, _
                    FieldNames.PackId, _
                    FieldNames.OrderUnitTypeId, _
                    FieldNames.CountUnitsAtPalletLevel, _
                    FieldNames.OrderTypeId, _
                    FieldNames.GardeLinCode, _
                    FieldNames.IsBin, _
                    FieldNames.DespatchRef, _
                    FieldNames.PlantingCode, _
                    FieldNames.SupplierId, _
                    FieldNames.SupplierModuleCode, _
                    FieldNames.SupplierCode, _
                    FieldNames.SupplierDescription, _
                    FieldNames.SupplierModuleDescription}
        End Function
    End Class

    ''' <summary>
    ''' Numbers the 30 named fields 0 to 29, in the order of FieldNames.ToArray, for reading columns
    ''' by position rather than by name.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        DespatchId = 0
        Pallet = 1
        Pack = 2
        Product = 3
        LineNumber = 4
        PalletProduct = 5
        PalletId = 6
        ProductId = 7
        OrderLineId = 8
        PricePerUnit = 9
        BatchId = 10
        PackedOnDate = 11
        BestBeforeDate = 12
        ProduceId = 13
        FruitPerPack = 14
        Weight = 15
        PalletTypeDescription = 16
        PackId = 17
        OrderUnitTypeId = 18
        CountUnitsAtPalletLevel = 19
        OrderTypeId = 20
        GardeLinCode = 21
        IsBin = 22
        DespatchRef = 23
        PlantingCode = 24
        SupplierId = 25
        SupplierModuleCode = 26
        SupplierCode = 27
        SupplierDescription = 28
        SupplierModuleDescription = 29
    End Enum

End Class
