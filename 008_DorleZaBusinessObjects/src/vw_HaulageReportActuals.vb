' Reads the vw_HaulageReportActuals database view and returns its rows as a DataTable. The outer
' class holds system arguments and a transaction given to its constructor, and ListAsDataTable
' runs a fixed SELECT over the view's 26 columns. The caller narrows the query by filling a nested
' FilterArguments object, whose properties record conditions through SetFilter and SetDateRange.
' ListAsDataTable turns those conditions into WHERE text with CreateWhereFromArrayList, then
' passes the SQL, the WHERE text and the stored arguments to CreateCommand and ExecuteDataTable.
' Four pieces repeat the same column list: GetPropertysFieldName, FieldNames,
' ListAsDataTableColumnIndex and the two SELECT strings, so adding or renaming a column means
' editing all of them together.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class vw_HaulageReportActuals

    ''' <summary>
    ''' System arguments given to the constructor and passed on to CreateCommand and
    ''' ExecuteDataTable for every query. Nothing else in this class reads or changes them.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction given to the constructor and passed with each command, so the view is read
    ''' through whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Returns only the type name, "vw_HaulageReportActuals", not any row or filter content, so
    ''' logging an instance does not show what it queried.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Used as the TableName value and as the table key in every FilterArguments call, so filters
    ''' set here are tied to this view by this exact string.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_HaulageReportActuals"
    ''' <summary>
    ''' Maps a property's member name to the view column it filters on. Most names map to
    ''' themselves, but four differ in case: PoNumber gives "PONumber", and CustomerId, DespatchId
    ''' and OrderId give "CustomerID", "DespatchID" and "OrderID". For example, a MemberInfo named
    ''' "DespatchId" returns "DespatchID", the same key the DespatchId filter property uses. The
    ''' list properties such as CustomerIds or OrderTypeIds have no case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name

            Case "PoNumber" : Return "PONumber"
            Case "OrderTypeId" : Return "OrderTypeId"
            Case "CustomerCode" : Return "CustomerCode"
            Case "CustomerDescription" : Return "CustomerDescription"
            Case "DespatchRef" : Return "DespatchRef"
            Case "TransportCompanyCode" : Return "TransportCompanyCode"
            Case "TransportCompanyDescription" : Return "TransportCompanyDescription"
            Case "FacilityCode" : Return "FacilityCode"
            Case "FacilityDescription" : Return "FacilityDescription"
            Case "PalletSpaces" : Return "PalletSpaces"
            Case "Pallets" : Return "Pallets"
            Case "CustomerId" : Return "CustomerID"
            Case "TransportCompanyId" : Return "TransportCompanyId"
            Case "DespatchId" : Return "DespatchID"
            Case "OrderId" : Return "OrderID"
            Case "FacilityId" : Return "FacilityId"
            Case "DeliveryDate" : Return "DeliveryDate"
            Case "DespatchDate" : Return "DespatchDate"
            Case "Units" : Return "Units"
            Case "ProduceDescription" : Return "ProduceDescription"
            Case "DeletedDate" : Return "DeletedDate"
            Case "ProduceId" : Return "ProduceId"
            Case "VarietyId" : Return "VarietyId"
            Case "TransportCost" : Return "TransportCost"
            Case "DestinationFacilityId" : Return "DestinationFacilityId"
            Case "ProductDescription" : Return "ProductDescription"

            ' Any name not listed, including every plural list property and any misspelt name,
            ' raises NotSupportedException with the member name in the message. The method never
            ' returns Nothing.
            Case Else : Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
        End Select

    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, giving the same string on every instance.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the WHERE text from the filter object, wraps the fixed SELECT in a command with no
    ''' sort, and returns whatever DataTable ExecuteDataTable produces. The columns come back in the
    ''' order the ListAsDataTableColumnIndex enum relies on.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Sort column and direction stay empty and are passed to CreateCommand unchanged. This
        ' method has no way to take a sort order from the caller.
        Dim sortColumn As String = String.Empty

        Dim sortDirection As String = String.Empty
        ' Every column is qualified with dbo.vw_HaulageReportActuals. The column order here must
        ' match ListAsDataTableColumnIndex and FieldNames.ToArray, because callers can read
        ' results by position.
        Dim sql As String = "SELECT  dbo.vw_HaulageReportActuals.PONumber, dbo.vw_HaulageReportActuals.OrderTypeId, dbo.vw_HaulageReportActuals.CustomerCode, dbo.vw_HaulageReportActuals.CustomerDescription, dbo.vw_HaulageReportActuals.DespatchRef, dbo.vw_HaulageReportActuals.TransportCompanyCode, dbo.vw_HaulageReportActuals.TransportCompanyDescription, dbo.vw_HaulageReportActuals.FacilityCode, dbo.vw_HaulageReportActuals.FacilityDescription, dbo.vw_HaulageReportActuals.PalletSpaces, dbo.vw_HaulageReportActuals.Pallets, dbo.vw_HaulageReportActuals.CustomerID, dbo.vw_HaulageReportActuals.TransportCompanyId, dbo.vw_HaulageReportActuals.DespatchID, dbo.vw_HaulageReportActuals.OrderID, dbo.vw_HaulageReportActuals.FacilityId, dbo.vw_HaulageReportActuals.DeliveryDate, dbo.vw_HaulageReportActuals.DespatchDate, dbo.vw_HaulageReportActuals.Units, dbo.vw_HaulageReportActuals.ProduceDescription, dbo.vw_HaulageReportActuals.DeletedDate, dbo.vw_HaulageReportActuals.ProduceId, dbo.vw_HaulageReportActuals.VarietyId, dbo.vw_HaulageReportActuals.TransportCost, dbo.vw_HaulageReportActuals.DestinationFacilityId, dbo.vw_HaulageReportActuals.ProductDescription FROM dbo.vw_HaulageReportActuals"
        Dim whereText As String
        ' The WHERE text is built before the command is created, because CreateCommand receives it
        ' alongside the same filterArgs object.
        whereText = CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned, even if it
            ' throws. Only the filled DataTable leaves the method.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereText, sortColumn, sortDirection)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Any failure while building or running the command reaches the caller as a new plain
            ' Exception that carries only the original message. The original exception type and
            ' inner exception are not attached.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Both values are stored as given and used by every later ListAsDataTable call on this
    ''' instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey("vw_HaulageReportActuals", "PONumber")>
        Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads back the PONumber condition stored under this view's table key. String
                ' filters pass "" here, numeric ones pass 0 and date ones pass Nothing.
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set(value As String)
                ' The operator is a property parameter, so a caller writes args.PoNumber("<>") =
                ' "X". Leaving it out gives "=". The value goes in as DbType.AnsiString, which is
                ' also used for every other text column here.
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The integer filters follow the same pattern with DbType.Int32. OrderTypeId has both this
        ''' single-value form and the OrderTypeIds list form below.
        ''' </summary>
        Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the same OrderTypeId column with a list of values, under its own parameter name
        ''' and description, "OrderTypeIds". This keeps it apart from the single-value OrderTypeId
        ''' condition. Being write-only, it cannot be read back through this class.
        ''' </summary>
        WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(tableName:=TABLE_NAME, fieldName:="OrderTypeId", dataType:=DbType.Int32, value:=value, arithOperator:=arithOperator, parameterName:="OrderTypeIds", description:="OrderTypeIds")
            End Set
        End Property

        Property CustomerCode(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property DespatchRef(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property FacilityCode(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Pallet counts, unit counts and cost are stored as DbType.Decimal and read back with a
        ''' default of 0. A caller cannot tell a stored zero from no filter through this getter.
        ''' </summary>
        Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Decimal

            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PalletSpaces", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PalletSpaces", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property Pallets(Optional ByVal arithOperator As String = "=") As Decimal

            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Pallets", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Pallets", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key is "CustomerID", not "CustomerId". It must match the spelling
        ''' GetPropertysFieldName returns for this property, or lookups for the same column diverge.
        ''' </summary>
        Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the CustomerID filter, with its own parameter name "CustomerIds", so it can
        ''' be set alongside the single-value CustomerId condition.
        ''' </summary>
        WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(tableName:=TABLE_NAME, fieldName:="CustomerID", dataType:=DbType.Int32, value:=value, arithOperator:=arithOperator, parameterName:="CustomerIds", description:="CustomerIds")
            End Set
        End Property

        Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TransportCompanyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property TransportCompanyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(tableName:=TABLE_NAME, fieldName:="TransportCompanyId", dataType:=DbType.Int32, value:=value, arithOperator:=arithOperator, parameterName:="TransportCompanyIds", description:="TransportCompanyIds")
            End Set
        End Property

        ''' <summary>
        ''' Uses the column key "DespatchID". DespatchIds below uses the same key with a separate
        ''' parameter name.
        ''' </summary>
        Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(tableName:=TABLE_NAME, fieldName:="DespatchID", dataType:=DbType.Int32, value:=value, arithOperator:=arithOperator, parameterName:="DespatchIds", description:="DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Uses the column key "OrderID", matching the OrderId mapping in GetPropertysFieldName and
        ''' the FieldNames constant.
        ''' </summary>
        Property OrderId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(tableName:=TABLE_NAME, fieldName:="OrderID", dataType:=DbType.Int32, value:=value, arithOperator:=arithOperator, parameterName:="OrderIds", description:="OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' FacilityId is a different column from DestinationFacilityId further down, so filtering
        ''' one leaves the other unconstrained.
        ''' </summary>
        Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(tableName:=TABLE_NAME, fieldName:="FacilityId", dataType:=DbType.Int32, value:=value, arithOperator:=arithOperator, parameterName:="FacilityIds", description:="FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Date filters pass Nothing as the default. For a DateTime in Visual Basic that is
        ''' DateTime.MinValue, so an unset date reads back as that value, not as Nothing.
        ''' </summary>
        Property DeliveryDate(Optional ByVal arithOperator As String = "=") As DateTime

            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeliveryDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeliveryDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from and to bound on DeliveryDate in one call through SetDateRange. It takes no
        ''' operator argument, unlike the DeliveryDate property.
        ''' </summary>
        Public Sub DeliveryDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeliveryDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same pattern as DeliveryDate, applied to the DespatchDate column with DbType.DateTime.
        ''' </summary>
        Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime

            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DespatchDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart of DespatchDate, again delegating both bounds to SetDateRange.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        Property Units(Optional ByVal arithOperator As String = "=") As Decimal

            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Units", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Units", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The view exposes DeletedDate as an ordinary column. No condition on it is added by
        ''' ListAsDataTable itself, so deleted rows are filtered only if the caller sets one here.
        ''' </summary>
        Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime

            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart of DeletedDate, using SetDateRange the same way as the other date
        ''' columns.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List filter on ProduceId under the parameter name "ProduceIds". VarietyIds and
        ''' DestinationFacilityIds below follow the same pattern for their columns.
        ''' </summary>
        WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(tableName:=TABLE_NAME, fieldName:="ProduceId", dataType:=DbType.Int32, value:=value, arithOperator:=arithOperator, parameterName:="ProduceIds", description:="ProduceIds")
            End Set
        End Property

        Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(tableName:=TABLE_NAME, fieldName:="VarietyId", dataType:=DbType.Int32, value:=value, arithOperator:=arithOperator, parameterName:="VarietyIds", description:="VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' TransportCost is a Decimal column like PalletSpaces, Pallets and Units, and its getter
        ''' also returns 0 when no value has been stored.
        ''' </summary>
        Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal

            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TransportCost", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TransportCost", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value filter on the destination facility. Its list form, DestinationFacilityIds,
        ''' follows.
        ''' </summary>
        Property DestinationFacilityId(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DestinationFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DestinationFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property DestinationFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(tableName:=TABLE_NAME, fieldName:="DestinationFacilityId", dataType:=DbType.Int32, value:=value, arithOperator:=arithOperator, parameterName:="DestinationFacilityIds", description:="DestinationFacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Last filter property. ProductDescription and ProduceDescription are two separate columns
        ''' with separate filters.
        ''' </summary>
        Property ProductDescription(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    Partial Public Class FieldNames
        ''' <summary>
        ''' Column-name constants in the view's own spelling, including "PONumber", "CustomerID",
        ''' "DespatchID" and "OrderID". They give callers the same strings GetPropertysFieldName
        ''' returns.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const OrderTypeId As String = "OrderTypeId"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PalletSpaces As String = "PalletSpaces"
        Public Const Pallets As String = "Pallets"
        Public Const CustomerId As String = "CustomerID"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const DespatchId As String = "DespatchID"
        Public Const OrderId As String = "OrderID"
        Public Const FacilityId As String = "FacilityId"
        Public Const DeliveryDate As String = "DeliveryDate"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const Units As String = "Units"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const TransportCost As String = "TransportCost"
        Public Const DestinationFacilityId As String = "DestinationFacilityId"
        Public Const ProductDescription As String = "ProductDescription"

        ''' <summary>
        ''' Same 26 columns in the same order as the ListAsDataTable query, but written without the
        ''' dbo.vw_HaulageReportActuals prefix.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PONumber, OrderTypeId, CustomerCode, CustomerDescription, DespatchRef, TransportCompanyCode, TransportCompanyDescription, FacilityCode, FacilityDescription, PalletSpaces, Pallets, CustomerID, TransportCompanyId, DespatchID, OrderID, FacilityId, DeliveryDate, DespatchDate, Units, ProduceDescription, DeletedDate, ProduceId, VarietyId, TransportCost, DestinationFacilityId, ProductDescription FROM dbo.vw_HaulageReportActuals"
        ''' <summary>
        ''' Returns a new array on each call, so changing the result cannot alter the constants.
        ''' Entry n is the column at position n in ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PoNumber, OrderTypeId, CustomerCode, CustomerDescription, DespatchRef, TransportCompanyCode, TransportCompanyDescription, FacilityCode, FacilityDescription, PalletSpaces, Pallets, CustomerId, TransportCompanyId, DespatchId, OrderId, FacilityId, DeliveryDate, DespatchDate, Units, ProduceDescription, DeletedDate, ProduceId, VarietyId, TransportCost, DestinationFacilityId, ProductDescription}
        End Function
    End Class
    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable from ListAsDataTable. For example,
    ''' TransportCost = 23 is the twenty-fourth column in the SELECT. Inserting a column in the
    ''' query without renumbering here shifts every index after it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PoNumber = 0
        OrderTypeId = 1
        CustomerCode = 2
        CustomerDescription = 3
        DespatchRef = 4
        TransportCompanyCode = 5
        TransportCompanyDescription = 6
        FacilityCode = 7
        FacilityDescription = 8
        PalletSpaces = 9
        Pallets = 10
        CustomerId = 11
        TransportCompanyId = 12
        DespatchId = 13
        OrderId = 14
        FacilityId = 15
        DeliveryDate = 16
        DespatchDate = 17
        Units = 18
        ProduceDescription = 19
        DeletedDate = 20
        ProduceId = 21
        VarietyId = 22
        TransportCost = 23
        DestinationFacilityId = 24
        ProductDescription = 25
    End Enum

End Class
