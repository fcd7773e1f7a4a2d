Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports Torvovia
Imports Torvovia.Interfaces


<DataContract()> _
Public Class vw_FreshShiftWasteData

#Region "Enums"

    ''' <summary>
    ''' Each value is the column position in the SELECT of ListAsDataTable. If you reorder that
    ''' SELECT, change these values in the same edit.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        GraderCode = 0
        BinCount = 1
        CreatedDateTime = 2
    End Enum

#End Region

#Region "Constants"

    ''' <summary>
    ''' The view name without the dbo schema. Filter arguments key their values on this name, so
    ''' it must stay the same as the name in the FROM clause.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_FreshShiftWasteData"

#End Region

#Region "Support Code"

    ''' <summary>
    ''' Adding a column needs matching changes here, in FieldNames, in ToArray, in
    ''' OpenRecordSelect, in the enum and in the SELECT list, or filters on the new property
    ''' throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "GraderCode"
                Return FieldNames.GraderCode
            Case "BinCount"
                Return FieldNames.BinCount
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name, for example "vw_GrowerLineReport", and never the row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Gets the table name.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Members"

    ''' <summary>
    ''' Set only in the constructor and passed to every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction

#End Region

#Region "Methods"

#Region "List Methods"

    ''' <summary>
    ''' Returns data in a DataTable you specify the Select, Order By and Group By columns in dynamically.
    ''' </summary>
    ''' <param name="filterArgs">The values of the filter arguments specify the data that is returned. Supply Nothing to return all rows.</param>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Select clause.
        Const COLUMN_LIST As String = _
            "SELECT  dbo.vw_FreshShiftWasteData.GraderCode, dbo.vw_FreshShiftWasteData.BinCount, " & _
                    "dbo.vw_FreshShiftWasteData.CreatedDateTime " & _
            "FROM dbo.vw_FreshShiftWasteData"

        ' Order by clause.
        Dim orderBy As String = ""

        ' Group by clause.
        Dim groupBy As String = ""

        ' Create where clause. 
        Const AUTO_GENERATE_WHERE As Boolean = True
        ' orderBy is empty, so no ORDER BY is sent and the database may return rows in any
        ' order. Sort the returned table yourself if order matters.
        Dim autoWhere As String = ""
        ' AUTO_GENERATE_WHERE is a constant True, so this branch always runs. The generated
        ' text is the only condition passed to the command.
        If AUTO_GENERATE_WHERE Then
            ' Generate where clause from filter arguments.
            autoWhere = Core.Data.CreateWhereFromArrayList(filterArgs)
        End If

        Try
            ' The command is disposed when this block ends. The returned DataTable is an
            ' in-memory copy that stays usable after that.
            Using cmd As Common.DbCommand = Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, COLUMN_LIST, autoWhere, groupBy, orderBy)
                Return Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure in building or running the command reaches the caller as a plain
            ' Exception that carries only the original message. Callers cannot catch it by its
            ' provider-specific type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        ' Every list call on this instance uses these two values unchanged, so its queries run
        ' on the transaction given here.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns data in a DataTable you specify the Select, Order By and Group By columns in dynamically.
    ''' </summary>
    ''' <param name="filterArgs">The values of the filter arguments specify the data that is returned. Supply Nothing to return all rows.</param>
    Public Function ListAsExportDataTable(filterArgs As IFilterArguments) As DataTable
        ' Select clause.
        Const COLUMN_LIST As String = _
            "SELECT  dbo.vw_FreshShiftWasteData.CreatedDateTime, dbo.vw_FreshShiftWasteData.BinCount " & _
            "FROM dbo.vw_FreshShiftWasteData"

        ' Order by clause.
        Dim orderBy As String = ""

        ' Group by clause.
        Dim groupBy As String = ""

        ' Create where clause. 
        Const AUTO_GENERATE_WHERE As Boolean = True
        ' The export SELECT lists CreatedDateTime first and BinCount second, the reverse of
        ' ListAsDataTable and without GraderCode. ListAsDataTableColumnIndex therefore does
        ' not apply to this table.
        Dim autoWhere As String = ""
        If AUTO_GENERATE_WHERE Then
            ' Generate where clause from filter arguments.
            autoWhere = Core.Data.CreateWhereFromArrayList(filterArgs)
        End If

        Try
            Using cmd As Common.DbCommand = Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, COLUMN_LIST, autoWhere, groupBy, orderBy)
                Return Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception that carries only the
            ' original message.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Every property keys its value on TABLE_NAME and a FieldNames constant. Pass an instance
    ''' to ListAsDataTable, or pass Nothing to get all rows.
    ''' </summary>
    Public Class FilterArguments : Inherits Core.BaseFilterArguments

        ''' <summary>
        ''' The optional argument sets the comparison. For example,
        ''' filterArgs.GraderCode("&lt;&gt;") = "A1" excludes one grader, and leaving it out
        ''' compares with "=".
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.GraderCode), DisplayName("False"), IndexerName(FieldNames.GraderCode)> _
        Public Property GraderCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument BinCount.
        ''' </summary>
        Public Property BinCount(Optional arithOperator As String = "=") As Integer
            Get
                ' The fallback here is 0, so a value of 0 read back cannot show whether a
                ' BinCount filter of 0 was set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BinCount, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BinCount, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument CreatedDateTime.
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                ' Date is a value type, so Nothing here is Date.MinValue rather than a null
                ' reference.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a date range on the filter argument CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            ' Both ends are passed together to one call on the same CreatedDateTime field that
            ' the single-value property uses.
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

    End Class

    Public Class FieldNames
        Public Const GraderCode As String = "GraderCode"
        Public Const BinCount As String = "BinCount"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        ''' <summary>
        ''' The column names here are not prefixed with the schema and view, unlike the SELECT
        ''' in ListAsDataTable. The column order matches ToArray and the enum.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  GraderCode, BinCount, CreatedDateTime FROM dbo.vw_FreshShiftWasteData"

        ''' <summary>
        ''' Entries are in the same order as the enum, so
        ''' ToArray()(ListAsDataTableColumnIndex.BinCount) gives "BinCount".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {GraderCode, BinCount, CreatedDateTime}
        End Function

    End Class

#End Region

End Class

<DataContract()> _
Public Class vw_GrowerLineReport

#Region "Enums"

    ''' <summary>
    ''' Indexes 0 to 4 follow the SELECT order in ListAsDataTable.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletNumber = 0
        SupplierModuleCode = 1
        PackrunCode = 2
        ProductSizeCode = 3
        Quantity = 4
    End Enum

#End Region

#Region "Constants"

    ''' <summary>
    ''' The view name without the dbo schema, and the key used by every filter argument in this
    ''' class.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_GrowerLineReport"

#End Region

#Region "Support Code"

    ''' <summary>
    ''' Maps a filterable member name to its column name. Any other member throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "Quantity"
                Return FieldNames.Quantity
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Gets the table name.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Members"

    ''' <summary>
    ''' Set only in the constructor and passed to every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction

#End Region

#Region "Methods"

#Region "List Methods"

    ''' <summary>
    ''' Returns data in a DataTable you specify the Select, Order By and Group By columns in dynamically.
    ''' </summary>
    ''' <param name="filterArgs">The values of the filter arguments specify the data that is returned. Supply Nothing to return all rows.</param>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Select clause.
        Const COLUMN_LIST As String = _
            "SELECT  dbo.vw_GrowerLineReport.PalletNumber, dbo.vw_GrowerLineReport.SupplierModuleCode, " & _
                    "dbo.vw_GrowerLineReport.PackrunCode, dbo.vw_GrowerLineReport.ProductSizeCode, " & _
                    "dbo.vw_GrowerLineReport.Quantity " & _
            "FROM dbo.vw_GrowerLineReport"

        ' Order by clause.
        Dim orderBy As String = ""

        ' Group by clause.
        Dim groupBy As String = ""

        ' Create where clause. 
        Const AUTO_GENERATE_WHERE As Boolean = True
        Dim autoWhere As String = ""
        If AUTO_GENERATE_WHERE Then
            ' Generate where clause from filter arguments.
            autoWhere = Core.Data.CreateWhereFromArrayList(filterArgs)
        End If

        Try
            Using cmd As Common.DbCommand = Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, COLUMN_LIST, autoWhere, groupBy, orderBy)
                Return Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception that carries only the
            ' original message.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        ' Every list call on this instance uses these two values unchanged.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Every property keys its value on TABLE_NAME and a FieldNames constant. Pass Nothing to
    ''' ListAsDataTable to get all rows.
    ''' </summary>
    Public Class FilterArguments : Inherits Core.BaseFilterArguments

        ''' <summary>
        ''' The optional argument sets the comparison, and "=" is used when it is left out.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletNumber), DisplayName("False"), IndexerName(FieldNames.PalletNumber)> _
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument SupplierModuleCode.
        ''' </summary>
        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument PackrunCode.
        ''' </summary>
        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument ProductSizeCode.
        ''' </summary>
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument Quantity.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                ' The fallback here is 0, so a value of 0 read back cannot show whether a
                ' Quantity filter of 0 was set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames
        Public Const PalletNumber As String = "PalletNumber"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const Quantity As String = "Quantity"
        ''' <summary>
        ''' The column order matches ToArray and ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletNumber, SupplierModuleCode, PackrunCode, ProductSizeCode, Quantity FROM dbo.vw_GrowerLineReport"

        Public Shared Function ToArray() As String()
            Return New String() {PalletNumber, SupplierModuleCode, PackrunCode, ProductSizeCode, Quantity}
        End Function

    End Class

#End Region

End Class

<DataContract()> _
Public Class vw_GrowerReturnExportPaymentsPlus

#Region "Enums"

    ''' <summary>
    ''' Indexes 0 to 9 follow the SELECT order in ListAsDataTable. The column at index 4 comes
    ''' back as text, because CONVERT style 103 turns datepaymentreceived into a dd/mm/yyyy
    ''' string, so read it as a string, not a Date.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        Loadoutnumber = 0
        Material = 1
        Fruitsize = 2
        Fruitclass = 3
        Datepaymentreceived = 4
        Kpin = 5
        Trays = 6
        Packs = 7
        Amount = 8
        GrowerReturnId = 9
    End Enum

#End Region

#Region "Constants"

    ''' <summary>
    ''' The view name without the dbo schema, and the key used by every filter argument in this
    ''' class.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_GrowerReturnExportPaymentsPlus"

#End Region

#Region "Support Code"

    ''' <summary>
    ''' Maps a Pascal case member name to its lower case column name. Any member not listed,
    ''' such as TableName, throws NotSupportedException rather than producing an unknown column
    ''' in a filter.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "Loadoutnumber"
                Return FieldNames.Loadoutnumber
            Case "Material"
                Return FieldNames.Material
            Case "Fruitsize"
                Return FieldNames.Fruitsize
            Case "Fruitclass"
                Return FieldNames.Fruitclass
            Case "Datepaymentreceived"
                Return FieldNames.Datepaymentreceived
            Case "Kpin"
                Return FieldNames.Kpin
            Case "Trays"
                Return FieldNames.Trays
            Case "Packs"
                Return FieldNames.Packs
            Case "Amount"
                Return FieldNames.Amount
            Case "GrowerReturnId"
                Return FieldNames.GrowerReturnId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Gets the table name.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Members"

    ''' <summary>
    ''' Set only in the constructor and passed to every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction

#End Region

#Region "Methods"

#Region "List Methods"

    ''' <summary>
    ''' Returns data in a DataTable you specify the Select, Order By and Group By columns in dynamically.
    ''' </summary>
    ''' <param name="filterArgs">The values of the filter arguments specify the data that is returned. Supply Nothing to return all rows.</param>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Select clause.
        Const COLUMN_LIST As String = _
            "SELECT  dbo.vw_GrowerReturnExportPaymentsPlus.loadoutnumber, dbo.vw_GrowerReturnExportPaymentsPlus.material, dbo.vw_GrowerReturnExportPaymentsPlus.fruitsize, " & _
                    "dbo.vw_GrowerReturnExportPaymentsPlus.fruitclass, CONVERT(VARCHAR, dbo.vw_GrowerReturnExportPaymentsPlus.datepaymentreceived, 103) AS datepaymentreceived, " & _
                    "dbo.vw_GrowerReturnExportPaymentsPlus.kpin, dbo.vw_GrowerReturnExportPaymentsPlus.trays, dbo.vw_GrowerReturnExportPaymentsPlus.packs, " & _
                    "dbo.vw_GrowerReturnExportPaymentsPlus.amount, dbo.vw_GrowerReturnExportPaymentsPlus.GrowerReturnId " & _
            "FROM dbo.vw_GrowerReturnExportPaymentsPlus"

        ' Order by clause.
        Dim orderBy As String = ""

        ' Group by clause.
        Dim groupBy As String = ""

        ' Create where clause. 
        Const AUTO_GENERATE_WHERE As Boolean = True
        Dim autoWhere As String = ""
        If AUTO_GENERATE_WHERE Then
            ' Generate where clause from filter arguments.
            autoWhere = Core.Data.CreateWhereFromArrayList(filterArgs)
        End If

        Try
            Using cmd As Common.DbCommand = Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, COLUMN_LIST, autoWhere, groupBy, orderBy)
                Return Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception that carries only the
            ' original message.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        ' Every list call on this instance uses these two values unchanged.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Every property keys its value on TABLE_NAME and a FieldNames constant, and several of
    ''' those names are lower case. Pass Nothing to ListAsDataTable to get all rows.
    ''' </summary>
    Public Class FilterArguments : Inherits Core.BaseFilterArguments

        ''' <summary>
        ''' The optional argument sets the comparison, and "=" is used when it is left out.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.Loadoutnumber), DisplayName("False"), IndexerName("Loadoutnumber")> _
        Public Property Loadoutnumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Loadoutnumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Loadoutnumber, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument Material.
        ''' </summary>
        Public Property Material(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Material, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Material, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument Fruitsize.
        ''' </summary>
        Public Property Fruitsize(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Fruitsize, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Fruitsize, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument Fruitclass.
        ''' </summary>
        Public Property Fruitclass(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Fruitclass, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Fruitclass, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument Datepaymentreceived.
        ''' </summary>
        Public Property Datepaymentreceived(Optional arithOperator As String = "=") As Date
            Get
                ' Date is a value type, so Nothing here is Date.MinValue rather than a null
                ' reference.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.Datepaymentreceived, Nothing)
            End Get
            Set(value As Date)
                ' The WHERE text cannot use the SELECT alias, so this filter compares against
                ' the view's date column and not the dd/mm/yyyy text shown in the results.
                SetFilter(TABLE_NAME, FieldNames.Datepaymentreceived, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a date range on the filter argument Datepaymentreceived.
        ''' </summary>
        Public Sub DatepaymentreceivedRangeSet(fromDate As Date, toDate As Date)
            ' Both ends are passed together to one call on the same field that the
            ' single-value Datepaymentreceived property uses.
            SetDateRange(TABLE_NAME, FieldNames.Datepaymentreceived, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets or sets the value for the filter argument Kpin.
        ''' </summary>
        Public Property Kpin(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Kpin, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Kpin, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument Trays.
        ''' </summary>
        Public Property Trays(Optional arithOperator As String = "=") As Decimal
            Get
                ' Trays is filtered as Decimal, while Packs below is Int32. A fractional Trays
                ' value such as 2.5 is kept as it is.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Trays, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Trays, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument Packs.
        ''' </summary>
        Public Property Packs(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Packs, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Packs, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument Amount.
        ''' </summary>
        Public Property Amount(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Amount, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Amount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value for the filter argument GrowerReturnId.
        ''' </summary>
        Public Property GrowerReturnId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GrowerReturnId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GrowerReturnId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the GrowerReturnId value using a List(of Integer) allowing the filter argument value to use an IN statement.
        ''' </summary>
        Public WriteOnly Property GrowerReturnIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' This targets the same GrowerReturnId column as the scalar property above but
                ' passes a List(Of Integer) so the value can become an IN condition. There is
                ' no getter for the list.
                SetFilter(TABLE_NAME, FieldNames.GrowerReturnId, DbType.Int32, value, arithOperator, "GrowerReturnIds", "GrowerReturnIds")
            End Set
        End Property
    End Class

    Public Class FieldNames
        ''' <summary>
        ''' These column names are lower case, while the property and enum names are Pascal
        ''' case. GetPropertysFieldName joins the two spellings, so add any new column in both
        ''' places.
        ''' </summary>
        Public Const Loadoutnumber As String = "loadoutnumber"
        Public Const Material As String = "material"
        Public Const Fruitsize As String = "fruitsize"
        Public Const Fruitclass As String = "fruitclass"
        Public Const Datepaymentreceived As String = "datepaymentreceived"
        Public Const Kpin As String = "kpin"
        Public Const Trays As String = "trays"
        Public Const Packs As String = "packs"
        Public Const Amount As String = "amount"
        Public Const GrowerReturnId As String = "GrowerReturnId"
        ''' <summary>
        ''' This SELECT returns datepaymentreceived as the view's own type. ListAsDataTable
        ''' returns it as dd/mm/yyyy text instead.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
            "SELECT  loadoutnumber, material, fruitsize, fruitclass, datepaymentreceived, kpin, trays, packs, amount, GrowerReturnId " & _
            "FROM dbo.vw_GrowerReturnExportPaymentsPlus"

        ''' <summary>
        ''' Entries are in the same order as the enum, so index 4 gives "datepaymentreceived".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Loadoutnumber, Material, Fruitsize, Fruitclass, Datepaymentreceived, Kpin, Trays, Packs, Amount, GrowerReturnId}
        End Function

    End Class

#End Region

End Class
