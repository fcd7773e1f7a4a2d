' Reads rows from the order imports view into a DataTable, narrowed by a FilterArguments instance,
' and then replaces each row's DeliveryAddress with a comma-joined string built from that row's
' own address columns. The instance keeps the system arguments and transaction it was given when
' built, and passes both to CreateCommand and ExecuteDataTable on every query. FilterArguments
' records per-column conditions keyed by TABLE_NAME and the FieldNames constants.
' GetPropertysFieldName turns a reflected property into its column name, and
' ListAsDataTableColumnIndex gives each column's position in the select order.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Public Class vw_OrderImports

    ''' <summary>
    ''' System arguments passed unchanged to CreateCommand and ExecuteDataTable in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The caller's transaction, passed alongside mSysArgs so the query is built and run with it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' The view name, used by TableName and as the table key in every FilterArguments attribute,
    ''' getter and setter.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OrderImports"

    ''' <summary>
    ''' Maps a reflected member's name to its database column name; note that "OrderId" becomes
    ''' "OrderID" and "PoNumber" becomes "PONumber".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "OrderId"
                Return FieldNames.OrderId
            Case "ImportFileName"
                Return FieldNames.ImportFileName
            Case "VersionNo"
                Return FieldNames.VersionNo
            Case "OrderDate"
                Return FieldNames.OrderDate
            Case "RequiredDate"
                Return FieldNames.RequiredDate
            Case "DeliveryAddress"
                Return FieldNames.DeliveryAddress
            Case "OrderNumber"
                Return FieldNames.OrderNumber
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case "CareOf"
                Return FieldNames.CareOf
            Case "StreetNumber"
                Return FieldNames.StreetNumber
            Case "StreetRoad"
                Return FieldNames.StreetRoad
            Case "Suburb"
                Return FieldNames.Suburb
            Case "CityTown"
                Return FieldNames.CityTown
            Case "ShowCareOfOnConsignmentNote"
                Return FieldNames.ShowCareOfOnConsignmentNote
            Case Else
                ' Any other name throws, including names of members such as "OrderIds" or
                ' "TableName", so only the fourteen listed column properties can be resolved.
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's name, which is "vw_OrderImports" for this class.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the select, where and order-by parts, runs them through CreateCommand and
    ''' ExecuteDataTable, then rebuilds DeliveryAddress on every returned row before handing back
    ''' the table.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' The column order here matches ListAsDataTableColumnIndex, so OrderID is column 0 and
        ' ShowCareOfOnConsignmentNote is column 13.
        Dim sql As String = "SELECT  dbo.vw_OrderImports.OrderID, dbo.vw_OrderImports.ImportFileName, dbo.vw_OrderImports.VersionNo, dbo.vw_OrderImports.OrderDate, dbo.vw_OrderImports.RequiredDate, dbo.vw_OrderImports.DeliveryAddress, dbo.vw_OrderImports.OrderNumber, dbo.vw_OrderImports.PONumber, dbo.vw_OrderImports.CareOf, dbo.vw_OrderImports.StreetNumber, dbo.vw_OrderImports.StreetRoad, dbo.vw_OrderImports.Suburb, dbo.vw_OrderImports.CityTown, dbo.vw_OrderImports.ShowCareOfOnConsignmentNote FROM dbo.vw_OrderImports"
        ' The where clause is derived from filterArgs before any rows are fetched.
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        ' The order-by and sec parts are left empty and passed to CreateCommand as they are.
        Dim orderBySql As String = String.Empty
        Dim sec As String = String.Empty
        Try
            Dim dt As DataTable
            ' The Using block disposes the command as soon as the table is filled, while the
            ' DataTable itself is kept.
            Using dbComm As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereSql, orderBySql, sec)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbComm)
            End Using

            ' Format address
            For Each dr As DataRow In dt.Rows
                ' Runs after the query, so the address text returned from the view is overwritten
                ' in memory and never used as-is.
                Dim address = GetDeliveryAddress(dr)
                dr("DeliveryAddress") = address
            Next

            Return dt
        Catch ex As Exception
            ' A new plain Exception is thrown, so callers get only the message text, not the
            ' original exception type or stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values are stored for later use by ListAsDataTable; nothing is validated here.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Joins CareOf, Suburb and CityTown when ShowCareOfOnConsignmentNote is true, and otherwise
    ''' StreetNumber, StreetRoad, Suburb and CityTown. For example, "12", "Main Rd", "Hill", "Town"
    ''' gives "12, Main Rd, Hill, Town".
    ''' </summary>
    Private Function GetDeliveryAddress(row As DataRow) As String
        Try
            Dim deliveryAddress As String = String.Empty
            ' CBool throws on a DBNull flag, and that exception is caught below, so such a row
            ' gets an empty address.
            If CBool(row("ShowCareOfOnConsignmentNote")) Then
                BuildDeliveryAddress(deliveryAddress, row.NzStr("CareOf"))
                BuildDeliveryAddress(deliveryAddress, row.NzStr("Suburb"))
                BuildDeliveryAddress(deliveryAddress, row.NzStr("CityTown"))
            Else
                BuildDeliveryAddress(deliveryAddress, row.NzStr("StreetNumber"))
                BuildDeliveryAddress(deliveryAddress, row.NzStr("StreetRoad"))
                BuildDeliveryAddress(deliveryAddress, row.NzStr("Suburb"))
                BuildDeliveryAddress(deliveryAddress, row.NzStr("CityTown"))
            End If

            Return deliveryAddress
        Catch ex As Exception
            ' Any failure while reading the row yields an empty address instead of aborting the
            ' whole listing.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Appends value to the running address, with ", " in front unless the address so far is empty.
    ''' If StreetNumber is "" and StreetRoad is "Main Rd", the result starts with "Main Rd". An
    ''' empty value after a non-empty one still adds the separator: "12" followed by "" gives "12,
    ''' ".
    ''' </summary>
    Private Sub BuildDeliveryAddress(ByRef deliveryAddress As String, value As String)
        If String.IsNullOrEmpty(deliveryAddress) Then
            deliveryAddress = value
        Else
            deliveryAddress = $"{deliveryAddress}, {value}"
        End If
    End Sub

    ''' <summary>
    ''' Every property reads its current condition through GetFilterValue with a type-specific
    ''' default, and writes a condition through SetFilter with the column's DbType and an operator
    ''' that defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The attribute ties this property to TABLE_NAME and the OrderID column.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.OrderId)>
        <DisplayName("False")>
        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                ' An unset OrderId reads back as 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a list of ids against the same OrderID column. It has no getter, so the list cannot
        ''' be read back through this property.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property ImportFileName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ImportFileName, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ImportFileName, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property VersionNo(Optional arithOperator As String = "=") As Integer
            Get
                ' The default here is Integer.MinValue rather than the 0 used for OrderId, so 0
                ' remains a readable version value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VersionNo, Integer.MinValue)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VersionNo, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property OrderDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' An unset date reads back as DateTime.MinValue.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.OrderDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to condition on OrderDate through SetDateRange rather than SetFilter with a
        ''' single operator.
        ''' </summary>
        Public Sub OrderDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
        End Sub

        Public Property RequiredDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.RequiredDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on RequiredDate in the same way as OrderDateRangeSet.
        ''' </summary>
        Public Sub RequiredDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Because the where clause is built before ListAsDataTable rebuilds DeliveryAddress, this
        ''' condition is tested against the view's own column, not the comma-joined text the caller
        ''' receives.
        ''' </summary>
        Public Property DeliveryAddress(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DeliveryAddress, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.DeliveryAddress, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property CareOf(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CareOf, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CareOf, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property StreetNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.StreetNumber, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.StreetNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property StreetRoad(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.StreetRoad, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.StreetRoad, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property Suburb(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Suburb, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Suburb, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CityTown(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CityTown, String.Empty)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CityTown, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property ShowCareOfOnConsignmentNote(Optional arithOperator As String = "=") As Boolean
            Get
                ' An unset flag reads back as False, the same as a flag explicitly set to False.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ShowCareOfOnConsignmentNote, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ShowCareOfOnConsignmentNote, DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Database column names for each property. Their case differs from the property names for
    ''' OrderID and PONumber, which GetPropertysFieldName accounts for.
    ''' </summary>
    Public Class FieldNames

        Public Const OrderId As String = "OrderID"
        Public Const ImportFileName As String = "ImportFileName"
        Public Const VersionNo As String = "VersionNo"
        Public Const OrderDate As String = "OrderDate"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const DeliveryAddress As String = "DeliveryAddress"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const CareOf As String = "CareOf"
        Public Const StreetNumber As String = "StreetNumber"
        Public Const StreetRoad As String = "StreetRoad"
        Public Const Suburb As String = "Suburb"
        Public Const CityTown As String = "CityTown"
        Public Const ShowCareOfOnConsignmentNote As String = "ShowCareOfOnConsignmentNote"

        ''' <summary>
        ''' Lists the same fourteen columns in the same order as ListAsDataTable, but without the
        ''' dbo.vw_OrderImports prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OrderID, ImportFileName, VersionNo, OrderDate, RequiredDate, DeliveryAddress, OrderNumber, PONumber, CareOf, StreetNumber, StreetRoad, Suburb, CityTown, ShowCareOfOnConsignmentNote FROM dbo.vw_OrderImports"

        ''' <summary>
        ''' The array order matches ListAsDataTableColumnIndex, so ToArray()(5) is
        ''' "DeliveryAddress".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {OrderId, ImportFileName, VersionNo, OrderDate, RequiredDate, DeliveryAddress, OrderNumber, PoNumber, CareOf, StreetNumber, StreetRoad, Suburb, CityTown, ShowCareOfOnConsignmentNote}
        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the ListAsDataTable select. If the select list is
    ''' reordered, these values must change with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        OrderId = 0
        ImportFileName = 1
        VersionNo = 2
        OrderDate = 3
        RequiredDate = 4
        DeliveryAddress = 5
        OrderNumber = 6
        PoNumber = 7
        CareOf = 8
        StreetNumber = 9
        StreetRoad = 10
        Suburb = 11
        CityTown = 12
        ShowCareOfOnConsignmentNote = 13
    End Enum

End Class
