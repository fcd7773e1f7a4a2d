' Reads rows from the database view vw_OperationalCostReportPaymentAccount into a DataTable, and
' lets callers narrow those rows through a nested FilterArguments object. A caller fills
' FilterArguments with per-column values, operators, id lists and date ranges, each keyed by
' TABLE_NAME and a FieldNames constant. ListAsDataTable turns those entries into a WHERE clause
' and joins it to its fixed SELECT in a command bound to the instance's system arguments and
' transaction, then returns the executed result. FieldNames holds the view's column names,
' GetPropertysFieldName maps filter property names onto them, and ListAsDataTableColumnIndex
' numbers the columns in FieldNames order. The instance keeps no state besides the two values
' given to its constructor.
Option Explicit On
Option Strict On

Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.CoolStoreMap
Imports Torvovia.Core
Imports System.Windows.Forms
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.InterfaceFactory

''' <summary>
''' Read-only query wrapper for one view: it has no insert, update or delete members, and each
''' ListAsDataTable call runs a fresh query rather than returning cached rows.
''' </summary>
<DataContract()>
Public Class vw_OperationalCostReportPaymentAccount
    ''' <summary>
    ''' Set only by the constructor and handed unchanged to Data.CreateCommand and
    ''' Data.ExecuteDataTable on every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Supplied at construction; every query made through this instance passes this same
    ''' transaction object to the Data helpers.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used as the table key for every filter set in FilterArguments and returned by TableName; it
    ''' matches the view named in both SELECT statements in this class.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OperationalCostReportPaymentAccount"

    ''' <summary>
    ''' Translates a member's name into the view column it filters, for use when filter expressions
    ''' are built from members. Matching is on m.Name alone, so a member named "DespatchId" yields
    ''' "DespatchID", whose casing differs from the property name. Members with no case here, such
    ''' as the list property TypeIds or the method DespatchDateRangeSet, throw NotSupportedException
    ''' with the member's name in the message. m is dereferenced immediately, so it must not be
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "TypeId"
                Return FieldNames.TypeId
            Case "Type"
                Return FieldNames.Type
            Case "PaymentAccountId"
                Return FieldNames.PaymentAccountId
            Case "PaymentAccountOperationalCostId"
                Return FieldNames.PaymentAccountOperationalCostId
            Case "PaymentAccountCode"
                Return FieldNames.PaymentAccountCode
            Case "SundryCostTypeId"
                Return FieldNames.SundryCostTypeId
            Case "Rate"
                Return FieldNames.Rate
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "SundryCostTypeDescription"
                Return FieldNames.SundryCostTypeDescription
            Case "GstApplicable"
                Return FieldNames.GstApplicable
            Case "Quantity"
                Return FieldNames.Quantity
            Case "OperationalCostGroupCode"
                Return FieldNames.OperationalCostGroupCode
            Case "OperationalCostGroupDescription"
                Return FieldNames.OperationalCostGroupDescription
            Case "OperationalCostGroupId"
                Return FieldNames.OperationalCostGroupId
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "DespatchRef"
                Return FieldNames.DespatchRef
            Case "DespatchDate"
                Return FieldNames.DespatchDate
            Case "OrderDate"
                Return FieldNames.OrderDate
            Case "OrderId"
                Return FieldNames.OrderId
            Case "CustomerId"
                Return FieldNames.CustomerId
            Case "CustomerCode"
                Return FieldNames.CustomerCode
            Case "CustomerDescription"
                Return FieldNames.CustomerDescription
            Case "RequiredDate"
                Return FieldNames.RequiredDate

            ' Reached by any name outside the 23 listed columns. A new column must be added here
            ' as well as in FieldNames before it can be used in filter expressions.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Returns the runtime type's name, which for this class is
    ''' vw_OperationalCostReportPaymentAccount, rather than any row or filter data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function



    ''' <summary>
    ''' Instance access to the shared TABLE_NAME constant; the value is the same for every instance.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            TableName = TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs one query against the view and returns the rows as a DataTable. The result renames some
    ''' columns (Type as CostLineType, PaymentAccountCode as Number, the sundry cost type code and
    ''' description as OperationalCostTypeCode and OperationalCostTypeDescription) and also returns
    ''' SundryCostTypeCode and Total, which have no FieldNames constant. Result columns must
    ''' therefore be read by these alias names. Filters are keyed by FieldNames, the view's own
    ''' column names, so they can narrow on columns such as DeletedDate or CustomerId that the
    ''' result does not include.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strWhereClause As String
        Dim strOrderByClause As String = String.Empty
        Dim strHavingClause As String = String.Empty
        ' Fixed column list with aliases. In standard SQL a WHERE clause cannot refer to SELECT
        ' aliases, which is why filter entries name the underlying view columns and not
        ' CostLineType or Number.
        Dim sql As String = "SELECT  dbo.vw_OperationalCostReportPaymentAccount.Type AS CostLineType, dbo.vw_OperationalCostReportPaymentAccount.PaymentAccountCode AS Number, dbo.vw_OperationalCostReportPaymentAccount.Rate, dbo.vw_OperationalCostReportPaymentAccount.SundryCostTypeCode AS [OperationalCostTypeCode], dbo.vw_OperationalCostReportPaymentAccount.SundryCostTypeDescription AS [OperationalCostTypeDescription], dbo.vw_OperationalCostReportPaymentAccount.GstApplicable, dbo.vw_OperationalCostReportPaymentAccount.Quantity, dbo.vw_OperationalCostReportPaymentAccount.OperationalCostGroupCode, dbo.vw_OperationalCostReportPaymentAccount.OperationalCostGroupDescription, dbo.vw_OperationalCostReportPaymentAccount.DespatchRef, dbo.vw_OperationalCostReportPaymentAccount.DespatchDate, dbo.vw_OperationalCostReportPaymentAccount.OrderDate, dbo.vw_OperationalCostReportPaymentAccount.CustomerCode, dbo.vw_OperationalCostReportPaymentAccount.CustomerDescription, dbo.vw_OperationalCostReportPaymentAccount.RequiredDate, dbo.vw_OperationalCostReportPaymentAccount.Total FROM dbo.vw_OperationalCostReportPaymentAccount"

        ' The WHERE text comes from the filter entries alone. It is built before the Try, so a
        ' failure here reaches the caller with its original exception type, unlike failures inside
        ' the Try block.
        strWhereClause = Data.CreateWhereFromArrayList(filterArgs)

        Try

            ' No ORDER BY or HAVING text is supplied by this method, so row order is not set here.
            ' The command is disposed when the Using block exits, after the DataTable has been
            ' filled and returned.
            Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, strWhereClause, strOrderByClause, strHavingClause)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Any failure while building or running the command is rethrown as a plain
            ' System.Exception carrying only the original message, so callers see neither the
            ' original exception type nor an inner exception.
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Both arguments are stored as given without checks; they are first used when ListAsDataTable
    ''' calls the Data helpers.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Collects filter conditions for this view. Each scalar setter records one condition through
    ''' the base SetFilter, keyed by TABLE_NAME and a FieldNames column, with a DbType for the
    ''' parameter and the property's argument as the operator, which defaults to "=". For example,
    ''' args.DespatchDate("&gt;=") = someDate records a DateTime condition on column DespatchDate
    ''' with operator "&gt;=". Getters read values back through GetFilterValue and ignore their
    ''' arithOperator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Only TypeId carries the DisplayName and RadPropertyKey attributes in this class; the key
        ''' names the same table and column that the setter uses.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.TypeId)>
        Public Property TypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Supplies 0 as the default argument for Integer reads; the other getters follow
                ' the same pattern with "" for strings, 0D for decimals, False for Boolean and
                ' Date.MinValue for dates.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TypeId, 0)
            End Get
            Set(ByVal value As Integer)

                SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of TypeId. It writes to the same TypeId column but passes the list plus its
        ''' own property name "TypeIds" as an extra argument to SetFilter. It is write-only, so the
        ''' list cannot be read back through this class, and GetPropertysFieldName has no case for
        ''' it; every *Ids property below follows this pattern.
        ''' </summary>
        Public WriteOnly Property TypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))

                SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value, arithOperator, "TypeIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters are sent as DbType.AnsiString. The operator is whatever text the caller
        ''' passes, such as "&lt;&gt;" in place of the default "=".
        ''' </summary>
        Public Property Type(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Type, "")
            End Get
            Set(ByVal value As String)

                SetFilter(TABLE_NAME, FieldNames.Type, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentAccountId, 0)
            End Get
            Set(ByVal value As Integer)

                SetFilter(TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PaymentAccountId is not among the columns ListAsDataTable returns, so this list narrows
        ''' rows without appearing in the result.
        ''' </summary>
        Public WriteOnly Property PaymentAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))

                SetFilter(TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator, "PaymentAccountIds")
            End Set
        End Property

        Public Property PaymentAccountOperationalCostId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentAccountOperationalCostId, 0)
            End Get
            Set(ByVal value As Integer)

                SetFilter(TABLE_NAME, FieldNames.PaymentAccountOperationalCostId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PaymentAccountOperationalCostIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))

                SetFilter(TABLE_NAME, FieldNames.PaymentAccountOperationalCostId, DbType.Int32, value, arithOperator, "PaymentAccountOperationalCostIds")
            End Set
        End Property

        Public Property PaymentAccountCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentAccountCode, "")
            End Get
            Set(ByVal value As String)

                SetFilter(TABLE_NAME, FieldNames.PaymentAccountCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SundryCostTypeId, 0)
            End Get
            Set(ByVal value As Integer)

                SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))

                SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator, "SundryCostTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters use DbType.Decimal, and Quantity below does the same.
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, 0D)
            End Get
            Set(ByVal value As Decimal)

                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeletedDate can be filtered although ListAsDataTable does not return it. A single setter
        ''' call compares against one value with one operator, while DeletedDateRangeSet supplies
        ''' both bounds in one call.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)

                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to range on DeletedDate through SetDateRange. Unlike the property
        ''' setters, it takes no operator and no DbType.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)

        End Sub

        Public Property SundryCostTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SundryCostTypeDescription, "")
            End Get
            Set(ByVal value As String)

                SetFilter(TABLE_NAME, FieldNames.SundryCostTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filter sent as DbType.Boolean; reading passes False as the default argument.
        ''' </summary>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)

                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0D)
            End Get
            Set(ByVal value As Decimal)

                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property OperationalCostGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OperationalCostGroupCode, "")
            End Get
            Set(ByVal value As String)

                SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OperationalCostGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OperationalCostGroupDescription, "")
            End Get
            Set(ByVal value As String)

                SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OperationalCostGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OperationalCostGroupId, 0)
            End Get
            Set(ByVal value As Integer)

                SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property OperationalCostGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))

                SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupId, DbType.Int32, value, arithOperator, "OperationalCostGroupIds")
            End Set
        End Property

        ''' <summary>
        ''' Keyed by FieldNames.DespatchId, whose value is "DespatchID". The filter carries the
        ''' column name, not the property name.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)

                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))

                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds")
            End Set
        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
            End Get
            Set(ByVal value As String)

                SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DespatchDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)

                SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range pattern as DeletedDateRangeSet, applied to DespatchDate, which
        ''' ListAsDataTable does return.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)

        End Sub

        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.OrderDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)

                SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range pattern applied to OrderDate.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)

        End Sub

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(ByVal value As Integer)

                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))

                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Filters the view's CustomerID column; the result carries only CustomerCode and
        ''' CustomerDescription for the customer.
        ''' </summary>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal value As Integer)

                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))

                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds")
            End Set
        End Property

        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(ByVal value As String)

                SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
            End Get
            Set(ByVal value As String)

                SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.RequiredDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)

                SetFilter(TABLE_NAME, FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range pattern applied to RequiredDate, the last date column of the view.
        ''' </summary>
        Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)

        End Sub

    End Class

    ''' <summary>
    ''' Column names of the view, used as filter keys and in OpenRecordSelect. Most constants equal
    ''' their member names, but DespatchId, OrderId and CustomerId hold "DespatchID", "OrderID" and
    ''' "CustomerID". Code that names columns must therefore use the constant, not the member name.
    ''' </summary>
    Public Class FieldNames
        Public Const TypeId As String = "TypeId"

        Public Const Type As String = "Type"

        Public Const PaymentAccountId As String = "PaymentAccountId"

        Public Const PaymentAccountOperationalCostId As String = "PaymentAccountOperationalCostId"

        Public Const PaymentAccountCode As String = "PaymentAccountCode"

        Public Const SundryCostTypeId As String = "SundryCostTypeId"

        Public Const Rate As String = "Rate"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const SundryCostTypeDescription As String = "SundryCostTypeDescription"

        Public Const GstApplicable As String = "GstApplicable"

        Public Const Quantity As String = "Quantity"

        Public Const OperationalCostGroupCode As String = "OperationalCostGroupCode"

        Public Const OperationalCostGroupDescription As String = "OperationalCostGroupDescription"

        Public Const OperationalCostGroupId As String = "OperationalCostGroupId"

        Public Const DespatchId As String = "DespatchID"

        Public Const DespatchRef As String = "DespatchRef"

        Public Const DespatchDate As String = "DespatchDate"

        Public Const OrderDate As String = "OrderDate"

        Public Const OrderId As String = "OrderID"

        Public Const CustomerId As String = "CustomerID"

        Public Const CustomerCode As String = "CustomerCode"

        Public Const CustomerDescription As String = "CustomerDescription"

        Public Const RequiredDate As String = "RequiredDate"

        ''' <summary>
        ''' Unlike the SELECT in ListAsDataTable, this returns the 23 FieldNames columns under their
        ''' raw names with no aliases, including the id columns and DeletedDate. The columns are
        ''' listed in the same order as ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TypeId, Type, PaymentAccountId, PaymentAccountOperationalCostId, PaymentAccountCode, SundryCostTypeId, Rate, DeletedDate, SundryCostTypeDescription, GstApplicable, Quantity, OperationalCostGroupCode, OperationalCostGroupDescription, OperationalCostGroupId, DespatchID, DespatchRef, DespatchDate, OrderDate, OrderID, CustomerID, CustomerCode, CustomerDescription, RequiredDate FROM dbo.vw_OperationalCostReportPaymentAccount"

   ''' <summary>
   ''' Builds a new array on each call, so a caller can change its copy without affecting others.
   ''' The order is fixed and matches OpenRecordSelect and ListAsDataTableColumnIndex; for example,
   ''' index 14 is "DespatchID".
   ''' </summary>
   Public Shared Function ToArray() As String()
        Return New String() {
        TypeId,
        Type,
        PaymentAccountId,
        PaymentAccountOperationalCostId,
        PaymentAccountCode,
        SundryCostTypeId,
        Rate,
        DeletedDate,
        SundryCostTypeDescription,
        GstApplicable,
        Quantity,
        OperationalCostGroupCode,
        OperationalCostGroupDescription,
        OperationalCostGroupId,
        DespatchId,
        DespatchRef,
        DespatchDate,
        OrderDate,
        OrderId,
        CustomerId,
        CustomerCode,
        CustomerDescription,
        RequiredDate
        }
   End Function
	End Class

	''' <summary>
	''' Zero-based positions of the columns in the order of FieldNames.ToArray and OpenRecordSelect:
	''' TypeId is 0, DespatchId is 14 and RequiredDate is 22. Inserting or reordering a member
	''' shifts every later value, so this list must change together with those two.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		TypeId
		Type
		PaymentAccountId
		PaymentAccountOperationalCostId
		PaymentAccountCode
		SundryCostTypeId
		Rate
		DeletedDate
		SundryCostTypeDescription
		GstApplicable
		Quantity
		OperationalCostGroupCode
		OperationalCostGroupDescription
		OperationalCostGroupId
		DespatchId
		DespatchRef
		DespatchDate
		OrderDate
		OrderId
		CustomerId
		CustomerCode
		CustomerDescription
		RequiredDate
	End Enum
End Class
