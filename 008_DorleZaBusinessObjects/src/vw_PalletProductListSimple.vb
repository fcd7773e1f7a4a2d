' Reads pallet-and-product rows from the vw_PalletProductListSimple database view and returns them
' as a DataTable. Callers construct the class with system arguments and a database transaction,
' which every query reuses. They fill a FilterArguments instance and pass it to ListAsDataTable,
' which turns the filters into a WHERE clause and runs the SELECT through the Torvovia.Core.Data
' helpers. ListAsDataTableCustomSortOrder runs that same query, then appends two computed columns
' to each row. FieldNames holds the column names shared by the property-to-column mapping, the
' visible-column lists and the order of ListAsDataTableColumnIndex.
Imports DorleZa.BusinessObjects.Const
Imports DorleZa.BusinessObjects.Interfaces
Imports DorleZa.Interfaces
Imports Torvovia.Core

<System.Runtime.Serialization.DataContract>
Public Class vw_PalletProductListSimple

    ''' <summary>
    ''' System arguments handed to every Torvovia.Core.Data call. Only the constructor sets this
    ''' field.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction handed to CreateCommand and ExecuteDataTable together with mSysArgs. Only the
    ''' constructor sets this field.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' View name. FilterArguments also uses it as the table key of every filter it records.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletProductListSimple"

    ''' <summary>
    ''' Maps a property's member name to its view column name for filter expressions. Any name other
    ''' than the ten listed raises NotSupportedException. For example, a member named
    ''' "OrderUnitTypeId" maps to "OrderUnitTypeID", the one case where the returned spelling
    ''' differs from the member name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "Units"
                Return FieldNames.Units
            Case "ProductId"
                Return FieldNames.ProductId
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "PalletTypeId"
                Return FieldNames.PalletTypeId
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "Weight"
                Return FieldNames.Weight
            Case "OrderUnitTypeId"
                Return FieldNames.OrderUnitTypeId
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, so an instance of this class prints as
    ''' "vw_PalletProductListSimple".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns every view row that matches filterArgs. No ORDER BY or GROUP BY is applied, because
    ''' both strings stay empty.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim searchString As String
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        ' The SELECT lists twelve columns, including CountUnitsAtPalletLevel and
        ' AlternatePalletNumber, which FieldNames and the column-index enum do not name.
        Dim openRecordSearch As String = "SELECT  dbo.vw_PalletProductListSimple.PalletId, dbo.vw_PalletProductListSimple.PalletNumber, dbo.vw_PalletProductListSimple.Units, dbo.vw_PalletProductListSimple.ProductId, dbo.vw_PalletProductListSimple.ProductCode, dbo.vw_PalletProductListSimple.ProductDescription, dbo.vw_PalletProductListSimple.PalletTypeId, dbo.vw_PalletProductListSimple.FacilityId, dbo.vw_PalletProductListSimple.Weight, dbo.vw_PalletProductListSimple.OrderUnitTypeID, dbo.vw_PalletProductListSimple.CountUnitsAtPalletLevel, dbo.vw_PalletProductListSimple.AlternatePalletNumber FROM dbo.vw_PalletProductListSimple"

        ' Turns the filter entries collected by FilterArguments into WHERE-clause text, which
        ' CreateCommand combines with the SELECT below.
        searchString = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        openRecordSearch = "SELECT  dbo.vw_PalletProductListSimple.PalletId, dbo.vw_PalletProductListSimple.PalletNumber, dbo.vw_PalletProductListSimple.Units, dbo.vw_PalletProductListSimple.ProductId, dbo.vw_PalletProductListSimple.ProductCode, dbo.vw_PalletProductListSimple.ProductDescription, dbo.vw_PalletProductListSimple.PalletTypeId, dbo.vw_PalletProductListSimple.FacilityId, dbo.vw_PalletProductListSimple.Weight, dbo.vw_PalletProductListSimple.OrderUnitTypeID, dbo.vw_PalletProductListSimple.CountUnitsAtPalletLevel, dbo.vw_PalletProductListSimple.AlternatePalletNumber FROM dbo.vw_PalletProductListSimple"

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned the filled
            ' table.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, openRecordSearch, searchString, orderBy, groupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As System.Exception
            ' Callers receive a plain System.Exception carrying only the message, so they cannot
            ' catch the failure by its original exception type.
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Stores the arguments used by every later query. Nothing runs against the database until
    ''' ListAsDataTable is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each setter records one filter on a view column with its DbType and a comparison operator,
    ''' which defaults to "=". Each getter reads back the stored value, or returns 0, "" or 0D when
    ''' that column has no filter.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey("vw_PalletProductListSimple", "PalletId")>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no PalletId filter has been set.
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductListSimple.TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the same PalletId column by a list of values, labelled "PalletIds" by the last
        ''' two arguments. This property is write-only, so the list cannot be read back here.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductListSimple.TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                ' PalletNumber is passed as DbType.String, so the comparison operator applies to
                ' text.
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "PalletNumber", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductListSimple.TABLE_NAME, "Units", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "Units", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductListSimple.TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the ProductId column by a list of values, labelled "ProductIds". Write-only,
        ''' like the other list filters.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductListSimple.TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "ProductCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletProductListSimple.TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "ProductDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductListSimple.TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "PalletTypeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the PalletTypeId column by a list of values, labelled "PalletTypeIds".
        ''' </summary>
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "PalletTypeId", System.Data.DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductListSimple.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "FacilityId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the FacilityId column by a list of values, labelled "FacilityIds".
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "FacilityId", System.Data.DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Weight is the only decimal filter. Its getter falls back to 0D when no Weight filter is
        ''' set.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_PalletProductListSimple.TABLE_NAME, "Weight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "Weight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Uses the view's spelling "OrderUnitTypeID", matching FieldNames.OrderUnitTypeId
                ' rather than the property name.
                Return Me.GetFilterValue(Of Integer)(vw_PalletProductListSimple.TABLE_NAME, "OrderUnitTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "OrderUnitTypeID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list filter targets the same "OrderUnitTypeID" column as the single-value
                ' property above.
                SetFilter(vw_PalletProductListSimple.TABLE_NAME, "OrderUnitTypeID", System.Data.DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names as the view spells them. They are shared by GetPropertysFieldName, ToArray and
    ''' the visible-column lists.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const Units As String = "Units"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const FacilityId As String = "FacilityId"
        Public Const Weight As String = "Weight"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        ''' <summary>
        ''' Selects only the ten named columns, two fewer than ListAsDataTable reads.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, Units, ProductId, ProductCode, ProductDescription, PalletTypeId, FacilityId, Weight, OrderUnitTypeID FROM dbo.vw_PalletProductListSimple"

        Public Shared Function ToArray() As String()
            ' Returns the names in the same order as ListAsDataTableColumnIndex and as the first
            ' ten columns of ListAsDataTable.
            Return {PalletId, PalletNumber, Units, ProductId, ProductCode, ProductDescription, PalletTypeId, FacilityId, Weight, OrderUnitTypeId}
        End Function
    End Class

    ' allow for GUI logic to reorganize columns
    Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' The enum values 0 to 9 follow the SELECT order, so each value is the position of that
        ''' column in the returned table. OrderUnitTypeId is 9 and Weight is 8.
        ''' </summary>
        PalletId
        PalletNumber
        Units
        ProductId
        ProductCode
        ProductDescription
        PalletTypeId
        FacilityId
        Weight
        OrderUnitTypeId
    End Enum

    Public Shared Function GetVisibleMasterColumns() As IEnumerable(Of String)
        ' The master grid shows only PalletNumber.
        Return {FieldNames.PalletNumber}
    End Function

    Public Shared Function GetVisibleDetailColumns() As IEnumerable(Of String)
        ' The detail grid shows the product code, the product description and the unit count, in
        ' that order.
        Return {FieldNames.ProductCode, FieldNames.ProductDescription, FieldNames.Units}
    End Function

    ''' <summary>
    ''' Runs ListAsDataTable, then adds a SortOrder and a Quantity value to every row.
    ''' palletSortOrder maps each PalletNumber to its rank.
    ''' </summary>
    Public Function ListAsDataTableCustomSortOrder(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, palletSortOrder As Dictionary(Of String, Integer)) As DataTable
        Dim dt = Me.ListAsDataTable(filterArgs)
        ' SortOrder is typed as Integer. Quantity is added by name only, so it is typed as String
        ' and holds its values as text.
        dt.Columns.Add("SortOrder", GetType(Integer))
        dt.Columns.Add("Quantity")
        For Each r As DataRow In dt.Rows
            ' Every PalletNumber returned by the query must be a key in palletSortOrder. If one is
            ' missing, the Dictionary indexer throws KeyNotFoundException partway through the
            ' loop.
            r("SortOrder") = palletSortOrder(r.NzStr("PalletNumber"))
            ' Quantity takes Weight when OrderUnitTypeID is 1 and Units otherwise. For example, a
            ' row with Weight 12.5 and Units 3 gets 12.5 when its type is 1, and 3 when its type
            ' is 2.
            r("Quantity") = If(r.NzInt("OrderUnitTypeID") = 1, r("Weight"), r("Units"))
        Next
        ' Rows are returned in query order. SortOrder only carries each pallet's rank for the
        ' caller to sort on.
        Return dt
    End Function


End Class
