' Reads rows from the SQL Server view dbo.vw_PackingArgsPackLabelData into a DataTable, narrowed
' by filters that callers set on the nested FilterArguments class. A caller constructs the outer
' class with system arguments and a transaction, fills a FilterArguments instance through its
' typed properties, and passes it to ListAsDataTable. ListAsDataTable turns those filters into
' WHERE text and runs a fixed 32-column SELECT. TABLE_NAME and the FieldNames constants are the
' keys every filter setter and getter uses, and GetPropertysFieldName maps a property name to the
' same column spelling. The SELECT column order, FieldNames.ToArray, FieldNames.OpenRecordSelect
' and the ListAsDataTableColumnIndex enum all list the columns in one order and have to be changed
' together.
Imports System.Reflection
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

''' <summary>
''' Each instance keeps the system arguments and transaction given to its constructor and uses them
''' for every query it runs.
''' </summary>
<DataContractAttribute()>
Public Class vw_PackingArgsPackLabelData

    ''' <summary>
    ''' Maps a property member to the view column it filters on. Every listed name maps to itself
    ''' except PackId, which returns the column spelling PackID. For example, a MemberInfo named
    ''' PackId yields PackID, and one named Weight yields Weight.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim propertyName As String = m.Name

        Select Case propertyName
            ' This is the only entry whose result differs from the property name: the view's
            ' column is PackID with a capital D, matching FieldNames.PackId.
            Case "PackId"
                Return "PackID"
            Case "PalletId"
                Return "PalletId"
            Case "PacksPerPallet"
                Return "PacksPerPallet"
            Case "ProductCode"
                Return "ProductCode"
            Case "PackTypeCode"
                Return "PackTypeCode"
            Case "GrowingMethodCode"
                Return "GrowingMethodCode"
            Case "FruitPerPack"
                Return "FruitPerPack"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "AlternativeDescription"
                Return "AlternativeDescription"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "LabelProductText"
                Return "LabelProductText"
            Case "GradeCode"
                Return "GradeCode"
            Case "PackerCode"
                Return "PackerCode"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "StartDateTime"
                Return "StartDateTime"
            Case "ExternalProductCode"
                Return "ExternalProductCode"
            Case "TareWeight"
                Return "TareWeight"
            Case "ExternalProductBarCode"
                Return "ExternalProductBarCode"
            Case "VendorNumber"
                Return "VendorNumber"
            Case "VendorLabelAddressText"
                Return "VendorLabelAddressText"
            Case "SupplierLabelAddressText"
                Return "SupplierLabelAddressText"
            Case "Packrun"
                Return "Packrun"
            Case "BrandCode"
                Return "BrandCode"
            Case "GrowingRegion"
                Return "GrowingRegion"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "PrintingStationAreaName"
                Return "PrintingStationAreaName"
            Case "LotCode"
                Return "LotCode"
            Case "Weight"
                Return "Weight"
            Case "ProductionArea"
                Return "ProductionArea"

        End Select

        ' Any member outside the 32 listed names ends here. Adding a column to the view also needs
        ' a new case above, or filtering on that column fails with NotSupportedException.
        Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
    End Function

    ''' <summary>
    ''' Returns the runtime type's short name instead of the default namespace-qualified name, so an
    ''' instance prints as vw_PackingArgsPackLabelData.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, the view name without the dbo schema prefix that the SELECT
    ''' text uses.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds and runs the query for this view. The WHERE text comes from the filters in
    ''' filterArgs, and the command runs on the system arguments and transaction stored by the
    ''' constructor. No ordering text is supplied, and the database may return rows in any order, so
    ''' callers that need a fixed order must sort the returned table themselves.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sqlWhere As String
        ' Left empty, so no ordering or grouping text is handed to CreateCommand.
        Dim sqlOrderby As String = String.Empty
        Dim sqlGroupBy As String = String.Empty
        ' Every column is qualified with the view name. This order fixes the column positions in
        ' the result and must stay in step with ListAsDataTableColumnIndex, FieldNames.ToArray and
        ' FieldNames.OpenRecordSelect.
        Const STR_SQL_SELECT As String = "SELECT  dbo.vw_PackingArgsPackLabelData.PackID, dbo.vw_PackingArgsPackLabelData.PalletId, dbo.vw_PackingArgsPackLabelData.PacksPerPallet, dbo.vw_PackingArgsPackLabelData.ProductCode, dbo.vw_PackingArgsPackLabelData.PackTypeCode, dbo.vw_PackingArgsPackLabelData.GrowingMethodCode, dbo.vw_PackingArgsPackLabelData.FruitPerPack, dbo.vw_PackingArgsPackLabelData.VarietyCode, dbo.vw_PackingArgsPackLabelData.VarietyDescription, dbo.vw_PackingArgsPackLabelData.AlternativeDescription, dbo.vw_PackingArgsPackLabelData.HarvestDate, dbo.vw_PackingArgsPackLabelData.PalletNumber, dbo.vw_PackingArgsPackLabelData.ProductSizeCode, dbo.vw_PackingArgsPackLabelData.LabelProductText, dbo.vw_PackingArgsPackLabelData.GradeCode, dbo.vw_PackingArgsPackLabelData.PackerCode, dbo.vw_PackingArgsPackLabelData.SupplierCode, dbo.vw_PackingArgsPackLabelData.StartDateTime, dbo.vw_PackingArgsPackLabelData.ExternalProductCode, dbo.vw_PackingArgsPackLabelData.TareWeight, dbo.vw_PackingArgsPackLabelData.ExternalProductBarCode, dbo.vw_PackingArgsPackLabelData.VendorNumber, dbo.vw_PackingArgsPackLabelData.VendorLabelAddressText, dbo.vw_PackingArgsPackLabelData.SupplierLabelAddressText, dbo.vw_PackingArgsPackLabelData.Packrun, dbo.vw_PackingArgsPackLabelData.BrandCode, dbo.vw_PackingArgsPackLabelData.GrowingRegion, dbo.vw_PackingArgsPackLabelData.HandlingUnitCode, dbo.vw_PackingArgsPackLabelData.PrintingStationAreaName, dbo.vw_PackingArgsPackLabelData.LotCode, dbo.vw_PackingArgsPackLabelData.Weight, dbo.vw_PackingArgsPackLabelData.ProductionArea FROM dbo.vw_PackingArgsPackLabelData"
        ' Computed before the Try, so a failure while turning the filters into WHERE text reaches
        ' the caller with its original exception type.
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Try
            ' filterArgs is passed again alongside the ready WHERE text. The Using block disposes
            ' the command when Return leaves it, after the table has been produced.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, STR_SQL_SELECT, sqlWhere, sqlOrderby, sqlGroupBy)
                Dim dt As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                Return dt
            End Using
        Catch ex As Exception
            ' Any failure inside the Try is rethrown as a plain Exception that holds only the
            ' message. Callers therefore cannot catch a specific exception type from the query,
            ' and the original stack trace and inner exception are not carried along.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Set only by the constructor and passed to every command this instance creates.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction handed to CreateCommand and ExecuteDataTable on each query; it is stored exactly
    ''' as the constructor received it.
    ''' </summary>
    Private mdbTransaction As DbTransaction


    ''' <summary>
    ''' Typed filter builder for this view. Each property setter records a condition on one column
    ''' through SetFilter, keyed by TABLE_NAME and a FieldNames constant, and the matching getter
    ''' reads the stored value back with GetFilterValue under the same two keys. The optional
    ''' arithOperator argument defaults to "=" and goes only to SetFilter. Getters ignore it, so
    ''' reading PackId("&gt;") returns the same value as PackId.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' DisplayNameAttribute takes its argument as literal display text, so the name shown for
        ''' this property is the string False. Only this property carries these two attributes, and
        ''' RadPropertyKey uses the column spelling PackID.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_PackingArgsPackLabelData", "PackID")>
        Public Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                ' Getters pass a typed value as the last argument: 0 for integers, Decimal.Zero
                ' for decimals, an empty string for text and DateTime.MinValue for dates.
                Return Me.GetFilterValue(Of Integer)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(value As Integer)
                ' DbType.Int32 matches the Integer property type. Every setter pairs its .NET type
                ' with a DbType in this way, so changing the type on one side needs the other side
                ' changed too.
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a filter from a list of ids, passing PackIds as two extra names to SetFilter. There
        ''' is no getter, so a list filter cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list form as PackIds, applied to the PalletId column.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' Filtered as Decimal with DbType.Decimal even though the name suggests a count, like
        ''' TareWeight and Weight further down.
        ''' </summary>
        Public Property PacksPerPallet(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PacksPerPallet, Decimal.Zero)
            End Get
            Set(value As Decimal)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PacksPerPallet, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text columns use DbType.AnsiString, which sends the value as a non-Unicode parameter;
        ''' DbType.String would send it as Unicode instead.
        ''' </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.GrowingMethodCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.GrowingMethodCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(value As Integer)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AlternativeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.AlternativeDescription, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.AlternativeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on a single DateTime with the given operator; use HarvestDateRangeSet below for
        ''' a from-to window.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.HarvestDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a HarvestDate window in one call through SetDateRange, instead of two
        ''' operator-based sets on the same column. HarvestDate and StartDateTime, the two DateTime
        ''' columns, are the only ones with range helpers.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            Call SetDateRange(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' PalletNumber is a text filter, while PalletId above is an Int32 filter on a separate
        ''' column.
        ''' </summary>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property LabelProductText(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.LabelProductText, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.LabelProductText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackerCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PackerCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PackerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property StartDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.StartDateTime, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as HarvestDateRangeSet, applied to StartDateTime; fromDate and toDate
        ''' are passed to SetDateRange unchanged.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            Call SetDateRange(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub
        Public Property ExternalProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ExternalProductCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ExternalProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal with DbType.Decimal, so a value such as 0.35 keeps its fraction instead of being
        ''' cut to an integer.
        ''' </summary>
        Public Property TareWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.TareWeight, Decimal.Zero)
            End Get
            Set(value As Decimal)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.TareWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ExternalProductBarCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ExternalProductBarCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ExternalProductBarCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.VendorNumber, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.VendorNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorLabelAddressText(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.VendorLabelAddressText, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.VendorLabelAddressText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierLabelAddressText(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.SupplierLabelAddressText, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.SupplierLabelAddressText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Packrun is a text filter, so a run identifier is compared as a string and not as a
        ''' number.
        ''' </summary>
        Public Property Packrun(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.Packrun, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.Packrun, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.BrandCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegion(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.GrowingRegion, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.GrowingRegion, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PrintingStationAreaName(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PrintingStationAreaName, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.PrintingStationAreaName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Despite the Code suffix, this column is filtered as Int32, so a lot code must be given
        ''' as a number, unlike the text-typed code columns above.
        ''' </summary>
        Public Property LotCode(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.LotCode, 0)
            End Get
            Set(value As Integer)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.LotCode, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.Weight, Decimal.Zero)
            End Get
            Set(value As Decimal)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last filter property, matching the final column in the SELECT and the highest
        ''' ListAsDataTableColumnIndex value.
        ''' </summary>
        Public Property ProductionArea(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ProductionArea, "")
            End Get
            Set(value As String)
                Call SetFilter(vw_PackingArgsPackLabelData.TABLE_NAME, FieldNames.ProductionArea, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Holds the view's column names as constants, which FilterArguments uses as filter keys. The
    ''' values are the exact column spellings, so PackId holds PackID. Renaming a constant only
    ''' touches code that refers to it, but changing a value changes the column every filter on it
    ''' targets.
    ''' </summary>
    Public Class FieldNames

        Public Const PackId As String = "PackID"
        Public Const PalletId As String = "PalletId"
        Public Const PacksPerPallet As String = "PacksPerPallet"
        Public Const ProductCode As String = "ProductCode"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const AlternativeDescription As String = "AlternativeDescription"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const GradeCode As String = "GradeCode"
        Public Const PackerCode As String = "PackerCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const TareWeight As String = "TareWeight"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const VendorLabelAddressText As String = "VendorLabelAddressText"
        Public Const SupplierLabelAddressText As String = "SupplierLabelAddressText"
        Public Const Packrun As String = "Packrun"
        Public Const BrandCode As String = "BrandCode"
        Public Const GrowingRegion As String = "GrowingRegion"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const PrintingStationAreaName As String = "PrintingStationAreaName"
        Public Const LotCode As String = "LotCode"
        Public Const Weight As String = "Weight"
        Public Const ProductionArea As String = "ProductionArea"
        ''' <summary>
        ''' Lists the same 32 columns in the same order as STR_SQL_SELECT, but without the view
        ''' prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackID, PalletId, PacksPerPallet, ProductCode, PackTypeCode, GrowingMethodCode, FruitPerPack, VarietyCode, VarietyDescription, AlternativeDescription, HarvestDate, PalletNumber, ProductSizeCode, LabelProductText, GradeCode, PackerCode, SupplierCode, StartDateTime, ExternalProductCode, TareWeight, ExternalProductBarCode, VendorNumber, VendorLabelAddressText, SupplierLabelAddressText, Packrun, BrandCode, GrowingRegion, HandlingUnitCode, PrintingStationAreaName, LotCode, Weight, ProductionArea FROM dbo.vw_PackingArgsPackLabelData"
        ''' <summary>
        ''' Returns a new array of the 32 column names in SELECT order on every call, so callers can
        ''' change it freely. The element at a ListAsDataTableColumnIndex value names that column;
        ''' for example, index 10 gives HarvestDate. The two entries written with the full
        ''' FieldNames path resolve to the same constants as the rest.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                PackId,
                PalletId,
                PacksPerPallet,
                ProductCode,
                PackTypeCode,
                GrowingMethodCode,
                FruitPerPack,
                VarietyCode,
                VarietyDescription,
                AlternativeDescription,
                HarvestDate,
                PalletNumber,
                ProductSizeCode,
                LabelProductText,
                GradeCode,
                PackerCode,
                SupplierCode,
                StartDateTime,
                ExternalProductCode,
                TareWeight,
                ExternalProductBarCode,
                VendorNumber,
                VendorLabelAddressText,
                SupplierLabelAddressText,
                vw_PackingArgsPackLabelData.FieldNames.Packrun,
                BrandCode,
                vw_PackingArgsPackLabelData.FieldNames.GrowingRegion,
                HandlingUnitCode,
                PrintingStationAreaName,
                LotCode,
                Weight,
                ProductionArea}
        End Function
    End Class
    ''' <summary>
    ''' Key passed with every filter in FilterArguments; unlike the SELECT text, it has no dbo
    ''' prefix.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackingArgsPackLabelData"
    ''' <summary>
    ''' Captures the system arguments and transaction used by every later ListAsDataTable call on
    ''' this instance. Neither can be replaced afterwards, because both fields are private and are
    ''' assigned only here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    ''' <summary>
    ''' Zero-based positions of the columns in the table from ListAsDataTable, following the SELECT
    ''' list. For example, ProductionArea is the 32nd column and so has the value 31, and
    ''' row(ListAsDataTableColumnIndex.ProductionArea) reads it. Inserting a column in the SELECT
    ''' without renumbering here shifts every later index onto the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackId = 0
        PalletId = 1
        PacksPerPallet = 2
        ProductCode = 3
        PackTypeCode = 4
        GrowingMethodCode = 5
        FruitPerPack = 6
        VarietyCode = 7
        VarietyDescription = 8
        AlternativeDescription = 9
        HarvestDate = 10
        PalletNumber = 11
        ProductSizeCode = 12
        LabelProductText = 13
        GradeCode = 14
        PackerCode = 15
        SupplierCode = 16
        StartDateTime = 17
        ExternalProductCode = 18
        TareWeight = 19
        ExternalProductBarCode = 20
        VendorNumber = 21
        VendorLabelAddressText = 22
        SupplierLabelAddressText = 23
        Packrun = 24
        BrandCode = 25
        GrowingRegion = 26
        HandlingUnitCode = 27
        PrintingStationAreaName = 28
        LotCode = 29
        Weight = 30
        ProductionArea = 31
    End Enum

End Class
