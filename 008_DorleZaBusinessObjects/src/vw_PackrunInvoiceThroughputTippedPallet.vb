' Reads rows of the database view named by TABLE_NAME into a DataTable and supplies the pieces
' callers need to filter the rows and to find columns in the result. A caller builds an instance
' with system arguments and an optional transaction, then calls ListAsDataTable with filter
' arguments. ListAsDataTable builds a SELECT of every view column and passes it, together with the
' string produced from those filters, to CreateCommand, then runs the command through
' ExecuteDataTable. Both calls use the arguments and transaction stored by the constructor.
' FieldNames, the SELECT list, FieldNames.ToArray and ListAsDataTableColumnIndex all list the same
' 43 columns in the same order, so the four must be changed together.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data

''' <summary>
''' DataContractSerializer writes only members marked DataMember, and no member here carries that
''' attribute, so a serialized instance does not carry the stored system arguments or transaction.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class vw_PackrunInvoiceThroughputTippedPallet

    ''' <summary>
    ''' Set once by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable,
    ''' so every query from one instance uses the same system arguments.
    ''' </summary>
    Dim mSysArgs As ISystemArguments
    ''' <summary>
    ''' Holds Nothing when the constructor is called without a transaction. The same value goes to
    ''' both CreateCommand and ExecuteDataTable, so building and running a command always see the
    ''' same transaction, or the same absence of one.
    ''' </summary>
    Dim mdbTransaction As DbTransaction

    ''' <summary>
    ''' Serves three roles: the view in the FROM clause, the qualifier on every selected column, and
    ''' the first argument of every SetFilter, SetDateRange and GetFilterValue call below. Changing
    ''' it therefore moves both the query and all filters to another object at once.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunInvoiceThroughputTippedPallet"

    ''' <summary>
    ''' Maps a member, identified by its Name only, to the view column it stands for; its error
    ''' message calls this use in filter expressions. Every result matches the property name except
    ''' PalletId, so m.Name "Weight" returns "Weight", m.Name "PalletId" returns "PalletID", and
    ''' m.Name "TableName" throws NotSupportedException. The cases repeat the column names as
    ''' literal strings rather than reading FieldNames, so adding or renaming a column needs a
    ''' matching edit both here and in FieldNames.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return "PackrunId"
            Case "ProductId"
                Return "ProductId"
            Case "VarietyId"
                Return "VarietyId"
            Case "GradeId"
                Return "GradeId"
            Case "UnitOfMeasureId"
                Return "UnitOfMeasureId"
            Case "ChargeBasisId"
                Return "ChargeBasisId"
            Case "PackrunCode"
                Return "PackrunCode"
            Case "StartDateTime"
                Return "StartDateTime"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "GradeCode"
                Return "GradeCode"
            Case "GradeDescription"
                Return "GradeDescription"
            Case "UnitOfMeasureCode"
                Return "UnitOfMeasureCode"
            Case "UnitOfMeasureDescription"
                Return "UnitOfMeasureDescription"
            Case "Quantity"
                Return "Quantity"
            Case "UnitQuantity"
                Return "UnitQuantity"
            Case "Rate"
                Return "Rate"
            Case "ChargeValue"
                Return "ChargeValue"
            Case "Throughput"
                Return "Throughput"
            Case "AccountingBranchCode"
                Return "AccountingBranchCode"
            Case "AccountingBranchDescription"
                Return "AccountingBranchDescription"
            Case "PackrunChargeTypeId"
                Return "PackrunChargeTypeId"
            Case "PackrunChargeTypeCode"
                Return "PackrunChargeTypeCode"
            Case "PackrunChargeTypeDescription"
                Return "PackrunChargeTypeDescription"
            Case "ProductCode"
                Return "ProductCode"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "ProduceId"
                Return "ProduceId"
            Case "ProduceCode"
                Return "ProduceCode"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "ThroughputTypeId"
                Return "ThroughputTypeId"
            Case "ThroughputTypeCode"
                Return "ThroughputTypeCode"
            Case "ThroughputTypeDescription"
                Return "ThroughputTypeDescription"
            Case "Weight"
                Return "Weight"
            Case "PalletId"
                ' This is the one case where the column name differs from the member name, by its
                ' capital D. It agrees with FieldNames.PalletId, which the SELECT list and the
                ' filters use.
                Return "PalletID"
            Case "ExcludeFromThroughputRateAdjustements"
                Return "ExcludeFromThroughputRateAdjustements"
            Case "PackrunDate"
                Return "PackrunDate"
            Case "SupplierModuleId"
                Return "SupplierModuleId"
            Case "SupplierId"
                Return "SupplierId"
            Case "GrowingRegionId"
                Return "GrowingRegionId"
            Case "PaymentRunId"
                Return "PaymentRunId"
            Case "PackrunPaymentRunId"
                Return "PackrunPaymentRunId"
            Case "IncludeOverpackKgs"
                Return "IncludeOverpackKgs"
            Case "OverpackWeight"
                Return "OverpackWeight"
            ' Any name outside the list above ends up here, including members such as TableName
            ' and ToString, so a new view column cannot be used through this method until it has
            ' its own Case.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' GetType returns the runtime type, so a derived class would report its own name here, not
    ''' TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = Me.GetType.Name
    End Function

    ''' <summary>
    ''' Returns the same constant as TABLE_NAME, for callers that reach this class through an
    ''' instance rather than through the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns every column of the view for the rows the filters select. The column list is fixed
    ''' here. The filters reach the query through two paths: the string built by
    ''' CreateWhereFromArrayList, and the filterArgs object itself, which is also handed to
    ''' CreateCommand. The stored system arguments and transaction go to both CreateCommand and
    ''' ExecuteDataTable.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        ' These two strings stay empty and are passed as they are, so this method adds no ordering
        ' or grouping of its own to the command.
        Dim optionalOrderByFields As String = String.Empty
        Dim optionalGroupByFields As String = String.Empty
        Dim dt As DataTable

        ' Each column is written as schema, view and column. For example, FieldNames.PalletId
        ' yields "dbo.vw_PackrunInvoiceThroughputTippedPallet.PalletID". The column order here
        ' sets the positions that ListAsDataTableColumnIndex names, with PackrunId first at 0 and
        ' OverpackWeight last at 42. The statement has no WHERE clause; any filtering comes from
        ' the arguments passed to CreateCommand below.
        sql = "SELECT " _
            & " dbo." & TABLE_NAME & "." & FieldNames.PackrunId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ProductId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.VarietyId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.GradeId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.UnitOfMeasureId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ChargeBasisId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.PackrunCode _
            & ", dbo." & TABLE_NAME & "." & FieldNames.StartDateTime _
            & ", dbo." & TABLE_NAME & "." & FieldNames.VarietyCode _
            & ", dbo." & TABLE_NAME & "." & FieldNames.VarietyDescription _
            & ", dbo." & TABLE_NAME & "." & FieldNames.GradeCode _
            & ", dbo." & TABLE_NAME & "." & FieldNames.GradeDescription _
            & ", dbo." & TABLE_NAME & "." & FieldNames.UnitOfMeasureCode _
            & ", dbo." & TABLE_NAME & "." & FieldNames.UnitOfMeasureDescription _
            & ", dbo." & TABLE_NAME & "." & FieldNames.Quantity _
            & ", dbo." & TABLE_NAME & "." & FieldNames.UnitQuantity _
            & ", dbo." & TABLE_NAME & "." & FieldNames.Rate _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ChargeValue _
            & ", dbo." & TABLE_NAME & "." & FieldNames.Throughput _
            & ", dbo." & TABLE_NAME & "." & FieldNames.AccountingBranchCode _
            & ", dbo." & TABLE_NAME & "." & FieldNames.AccountingBranchDescription _
            & ", dbo." & TABLE_NAME & "." & FieldNames.PackrunChargeTypeId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.PackrunChargeTypeCode _
            & ", dbo." & TABLE_NAME & "." & FieldNames.PackrunChargeTypeDescription _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ProductCode _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ProductDescription _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ProduceId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ProduceCode _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ProduceDescription _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ThroughputTypeId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ThroughputTypeCode _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ThroughputTypeDescription _
            & ", dbo." & TABLE_NAME & "." & FieldNames.Weight _
            & ", dbo." & TABLE_NAME & "." & FieldNames.PalletId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.ExcludeFromThroughputRateAdjustements _
            & ", dbo." & TABLE_NAME & "." & FieldNames.PackrunDate _
            & ", dbo." & TABLE_NAME & "." & FieldNames.SupplierModuleId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.SupplierId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.GrowingRegionId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.PaymentRunId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.PackrunPaymentRunId _
            & ", dbo." & TABLE_NAME & "." & FieldNames.IncludeOverpackKgs _
            & ", dbo." & TABLE_NAME & "." & FieldNames.OverpackWeight _
            & " FROM dbo." & TABLE_NAME

        ' Computed before the Try block, so an exception raised while building this string reaches
        ' the caller as originally thrown and is not rewrapped by the Catch below.
        Dim arrayListFilters As String = CreateWhereFromArrayList(filterArgs)
        Try

            ' The Using block disposes the command as soon as the table is filled, even if
            ' ExecuteDataTable throws. The DataTable is a separate object and is still returned
            ' after that.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, arrayListFilters, optionalOrderByFields, optionalGroupByFields)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' Assigning to the function name sets the return value. Nothing is assigned on the
            ' failure path, because the Catch always throws.
            ListAsDataTable = dt

        Catch Ex As Exception
            ' Callers receive a plain Exception that carries only the original message. The
            ' original exception type and its stack are not attached as an inner exception, so a
            ' caller cannot catch a specific provider exception from this method.
            Throw New Exception(Ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the two values the query path uses. Omitting the transaction leaves mdbTransaction as
    ''' Nothing for every later ListAsDataTable call on this instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As DbTransaction = Nothing)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed front end for building filters on the view. Each setter passes the view name, a
    ''' FieldNames column, a DbType matching the property type, the value, and a comparison operator
    ''' that defaults to "=". The getters read a stored value back with a fixed default. How filters
    ''' combine and turn into SQL is decided inside SetFilter, SetDateRange and GetFilterValue, not
    ''' here.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Of all the properties in this class, only PackrunId carries these two attributes.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackrunId)>
        <ComponentModel.DisplayName("False")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and looks the value up by view and column only.
                ' It returns 0 when nothing is found, so an unset filter and a filter explicitly
                ' set to 0 read back the same.
                PackrunId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The operator goes through unchanged. Setting PackrunId("<>") = 5 passes column
                ' PackrunId, DbType.Int32, value 5 and operator "<>".
                SetFilter(TABLE_NAME, FieldNames.PackrunId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only, so there is no getter for reading a list back. It filters on the same
        ''' PackrunId column as the single-value property above, which is why the extra pair of
        ''' names below is passed.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                ' The two trailing arguments repeat the property name, "PackrunIds". They are the
                ' only difference between this call and the single-value PackrunId setter; every
                ' other list setter below follows the same pattern with its own name.
                SetFilter(TABLE_NAME, FieldNames.PackrunId, Global.System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ProductId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, Global.System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                VarietyId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, Global.System.Data.DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                GradeId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GradeId, Global.System.Data.DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property UnitOfMeasureId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                UnitOfMeasureId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.UnitOfMeasureId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.UnitOfMeasureId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property UnitOfMeasureIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.UnitOfMeasureId, Global.System.Data.DbType.Int32, value, arithOperator, "UnitOfMeasureIds", "UnitOfMeasureIds")
            End Set
        End Property

        Public Property ChargeBasisId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ChargeBasisId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ChargeBasisId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ChargeBasisId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ChargeBasisIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ChargeBasisId, Global.System.Data.DbType.Int32, value, arithOperator, "ChargeBasisIds", "ChargeBasisIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters default to "" in the getter, so reading back an unset code and a code set
        ''' to the empty string gives the same result.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                PackrunCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' In Visual Basic, Nothing for a DateTime is DateTime.MinValue, so the getter
                ' returns that value when no start date filter is stored.
                StartDateTime = GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.StartDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.StartDateTime, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds to SetDateRange on the StartDateTime column. Unlike the StartDateTime
        ''' setter, it takes no operator argument.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                VarietyCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                VarietyDescription = GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                GradeCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                GradeDescription = GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property UnitOfMeasureCode(Optional ByVal arithOperator As String = "=") As String
            Get
                UnitOfMeasureCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.UnitOfMeasureCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.UnitOfMeasureCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property UnitOfMeasureDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                UnitOfMeasureDescription = GetFilterValue(Of String)(TABLE_NAME, FieldNames.UnitOfMeasureDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.UnitOfMeasureDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Quantity is filtered as DbType.Decimal, while UnitQuantity below is an Int32, so
        ''' fractional values are possible here but not there.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Quantity = GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Quantity, Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is an Integer property with no list counterpart, unlike the Id columns that end in
        ''' "Id".
        ''' </summary>
        Public Property UnitQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                UnitQuantity = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.UnitQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.UnitQuantity, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Rate = GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ChargeValue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ChargeValue = GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ChargeValue, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ChargeValue, Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters default to False in the getter, so reading back an unset filter and a
        ''' filter explicitly set to False give the same result.
        ''' </summary>
        Public Property Throughput(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' The DbType passed to SetFilter matches the property type: Boolean here, Int32
                ' for Integer, Decimal for Decimal, String for String and DateTime for DateTime.
                Throughput = GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Throughput, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Throughput, Global.System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property AccountingBranchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                AccountingBranchCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingBranchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingBranchCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountingBranchDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                AccountingBranchDescription = GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingBranchDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingBranchDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                PackrunChargeTypeId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunChargeTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunChargeTypeId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunChargeTypeIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunChargeTypeId, Global.System.Data.DbType.Int32, value, arithOperator, "PackrunChargeTypeIds", "PackrunChargeTypeIds")
            End Set
        End Property

        Public Property PackrunChargeTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                PackrunChargeTypeCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunChargeTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunChargeTypeCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackrunChargeTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                PackrunChargeTypeDescription = GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunChargeTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunChargeTypeDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ProductCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ProductDescription = GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ProduceId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, Global.System.Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ProduceCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ProduceDescription = GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ThroughputTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ThroughputTypeId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ThroughputTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ThroughputTypeId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ThroughputTypeIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ThroughputTypeId, Global.System.Data.DbType.Int32, value, arithOperator, "ThroughputTypeIds", "ThroughputTypeIds")
            End Set
        End Property

        Public Property ThroughputTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ThroughputTypeCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.ThroughputTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ThroughputTypeCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ThroughputTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ThroughputTypeDescription = GetFilterValue(Of String)(TABLE_NAME, FieldNames.ThroughputTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ThroughputTypeDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Weight = GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' FieldNames.PalletId holds "PalletID", so this filter targets the column spelled
                ' with a capital D even though the property is named PalletId.
                PalletId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                ' The two name arguments are "PalletIds", with a lowercase d, even though the
                ' column they filter, FieldNames.PalletId, ends in a capital D.
                SetFilter(TABLE_NAME, FieldNames.PalletId, Global.System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property ExcludeFromThroughputRateAdjustements(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Use the name exactly as written here, because
                ' FieldNames.ExcludeFromThroughputRateAdjustements holds the same string as the
                ' view column name.
                ExcludeFromThroughputRateAdjustements = GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ExcludeFromThroughputRateAdjustements, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ExcludeFromThroughputRateAdjustements, Global.System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PackrunDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' As with StartDateTime, returns DateTime.MinValue when no PackrunDate filter is
                ' stored.
                PackrunDate = GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackrunDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PackrunDate, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A second date column with its own range helper. It works independently of
        ''' StartDateTimeRangeSet, since each call passes a different column name.
        ''' </summary>
        Public Sub PackrunDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.PackrunDate, fromDate, toDate)
        End Sub

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                SupplierModuleId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                ' Follows the list-setter pattern, passing the Int32 type and the name
                ' "SupplierModuleIds" for the SupplierModuleId column.
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, Global.System.Data.DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                SupplierId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, Global.System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property GrowingRegionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                GrowingRegionId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GrowingRegionId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingRegionIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionId, Global.System.Data.DbType.Int32, value, arithOperator, "GrowingRegionIds", "GrowingRegionIds")
            End Set
        End Property

        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                PaymentRunId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentRunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentRunId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PaymentRunIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PaymentRunId, Global.System.Data.DbType.Int32, value, arithOperator, "PaymentRunIds", "PaymentRunIds")
            End Set
        End Property

        Public Property PackrunPaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                PackrunPaymentRunId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunPaymentRunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunPaymentRunId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunPaymentRunIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal value As Generic.List(Of Integer))
                ' The name passed is "PackrunPaymentRunIds", so it stays distinct from
                ' "PaymentRunIds" above even though both column names end in PaymentRunId.
                SetFilter(TABLE_NAME, FieldNames.PackrunPaymentRunId, Global.System.Data.DbType.Int32, value, arithOperator, "PackrunPaymentRunIds", "PackrunPaymentRunIds")
            End Set
        End Property

        Public Property IncludeOverpackKgs(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Declared as a Boolean filter on the view column of the same name, with the same
                ' False default as the other Boolean filters.
                IncludeOverpackKgs = GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IncludeOverpackKgs, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.IncludeOverpackKgs, Global.System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property OverpackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' OverpackWeight is the last column in every list in this file, so a new column
                ' added after it must be appended in the same position everywhere.
                OverpackWeight = GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.OverpackWeight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.OverpackWeight, Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets nothing itself. All filter state is reached only through the SetFilter,
        ''' SetDateRange and GetFilterValue calls made by the properties.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Column names of the view, used as Const strings so that they can appear inside attribute
    ''' arguments and the Const OpenRecordSelect below. The declaration order matches the SELECT in
    ''' ListAsDataTable and the enum.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunId As String = "PackrunId"
        Public Const ProductId As String = "ProductId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const UnitOfMeasureId As String = "UnitOfMeasureId"
        Public Const ChargeBasisId As String = "ChargeBasisId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const UnitOfMeasureCode As String = "UnitOfMeasureCode"
        Public Const UnitOfMeasureDescription As String = "UnitOfMeasureDescription"
        Public Const Quantity As String = "Quantity"
        Public Const UnitQuantity As String = "UnitQuantity"
        Public Const Rate As String = "Rate"
        Public Const ChargeValue As String = "ChargeValue"
        Public Const Throughput As String = "Throughput"
        Public Const AccountingBranchCode As String = "AccountingBranchCode"
        Public Const AccountingBranchDescription As String = "AccountingBranchDescription"
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        Public Const PackrunChargeTypeCode As String = "PackrunChargeTypeCode"
        Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const ThroughputTypeId As String = "ThroughputTypeId"
        Public Const ThroughputTypeCode As String = "ThroughputTypeCode"
        Public Const ThroughputTypeDescription As String = "ThroughputTypeDescription"
        Public Const Weight As String = "Weight"
        ''' <summary>
        ''' The value ends in a capital D, unlike the constant's own name. GetPropertysFieldName
        ''' returns the same spelling, "PalletID", for PalletId.
        ''' </summary>
        Public Const PalletId As String = "PalletID"
        Public Const ExcludeFromThroughputRateAdjustements As String = "ExcludeFromThroughputRateAdjustements"
        Public Const PackrunDate As String = "PackrunDate"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierId As String = "SupplierId"
        Public Const GrowingRegionId As String = "GrowingRegionId"
        Public Const PaymentRunId As String = "PaymentRunId"
        Public Const PackrunPaymentRunId As String = "PackrunPaymentRunId"
        Public Const IncludeOverpackKgs As String = "IncludeOverpackKgs"
        Public Const OverpackWeight As String = "OverpackWeight"

        ''' <summary>
        ''' Built entirely from constants, so the whole SELECT is a compile-time constant. Unlike
        ''' ListAsDataTable, its column names are not qualified by schema and view, and only the
        ''' FROM clause names dbo and the view. It lists the columns in the same order.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
            & " " & PackrunId _
            & ", " & ProductId _
            & ", " & VarietyId _
            & ", " & GradeId _
            & ", " & UnitOfMeasureId _
            & ", " & ChargeBasisId _
            & ", " & PackrunCode _
            & ", " & StartDateTime _
            & ", " & VarietyCode _
            & ", " & VarietyDescription _
            & ", " & GradeCode _
            & ", " & GradeDescription _
            & ", " & UnitOfMeasureCode _
            & ", " & UnitOfMeasureDescription _
            & ", " & Quantity _
            & ", " & UnitQuantity _
            & ", " & Rate _
            & ", " & ChargeValue _
            & ", " & Throughput _
            & ", " & AccountingBranchCode _
            & ", " & AccountingBranchDescription _
            & ", " & PackrunChargeTypeId _
            & ", " & PackrunChargeTypeCode _
            & ", " & PackrunChargeTypeDescription _
            & ", " & ProductCode _
            & ", " & ProductDescription _
            & ", " & ProduceId _
            & ", " & ProduceCode _
            & ", " & ProduceDescription _
            & ", " & ThroughputTypeId _
            & ", " & ThroughputTypeCode _
            & ", " & ThroughputTypeDescription _
            & ", " & Weight _
            & ", " & PalletId _
            & ", " & ExcludeFromThroughputRateAdjustements _
            & ", " & PackrunDate _
            & ", " & SupplierModuleId _
            & ", " & SupplierId _
            & ", " & GrowingRegionId _
            & ", " & PaymentRunId _
            & ", " & PackrunPaymentRunId _
            & ", " & IncludeOverpackKgs _
            & ", " & OverpackWeight _
            & " FROM dbo." & TABLE_NAME

        ''' <summary>
        ''' Each call creates a new array, so a caller can reorder or change the returned array
        ''' without affecting later calls. The order follows the constants above.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, ProductId, VarietyId, GradeId, UnitOfMeasureId, ChargeBasisId, PackrunCode, StartDateTime, VarietyCode, VarietyDescription, GradeCode, GradeDescription, UnitOfMeasureCode, UnitOfMeasureDescription, Quantity, UnitQuantity, Rate, ChargeValue, Throughput, AccountingBranchCode, AccountingBranchDescription, PackrunChargeTypeId, PackrunChargeTypeCode, PackrunChargeTypeDescription, ProductCode, ProductDescription, ProduceId, ProduceCode, ProduceDescription, ThroughputTypeId, ThroughputTypeCode, ThroughputTypeDescription, Weight, PalletId, ExcludeFromThroughputRateAdjustements, PackrunDate, SupplierModuleId, SupplierId, GrowingRegionId, PaymentRunId, PackrunPaymentRunId, IncludeOverpackKgs, OverpackWeight}
        End Function

    End Class

    ''' <summary>
    ''' Gives each selected column its position in the order of the SELECT list in ListAsDataTable.
    ''' Values are implicit, starting at 0, so inserting a member shifts every later value: PalletId
    ''' is 33 and OverpackWeight is 42.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Implicitly 0, the first column in the SELECT.
        ''' </summary>
        PackrunId
        ProductId
        VarietyId
        GradeId
        UnitOfMeasureId
        ChargeBasisId
        PackrunCode
        StartDateTime
        VarietyCode
        VarietyDescription
        GradeCode
        GradeDescription
        UnitOfMeasureCode
        UnitOfMeasureDescription
        Quantity
        UnitQuantity
        Rate
        ChargeValue
        Throughput
        AccountingBranchCode
        AccountingBranchDescription
        PackrunChargeTypeId
        PackrunChargeTypeCode
        PackrunChargeTypeDescription
        ProductCode
        ProductDescription
        ProduceId
        ProduceCode
        ProduceDescription
        ThroughputTypeId
        ThroughputTypeCode
        ThroughputTypeDescription
        Weight
        ''' <summary>
        ''' Value 33. Only the enum member name matches the property name; the column itself is
        ''' named "PalletID".
        ''' </summary>
        PalletId
        ExcludeFromThroughputRateAdjustements
        PackrunDate
        SupplierModuleId
        SupplierId
        GrowingRegionId
        PaymentRunId
        PackrunPaymentRunId
        IncludeOverpackKgs
        ''' <summary>
        ''' Value 42, the last of the 43 positions, so the highest valid index is one less than the
        ''' column count.
        ''' </summary>
        OverpackWeight
    End Enum

End Class
