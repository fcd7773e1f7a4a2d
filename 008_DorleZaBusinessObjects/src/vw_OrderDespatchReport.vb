' Reads rows of the dbo.vw_OrderDespatchReport view into a DataTable, filtered by a typed filter
' object. A caller first builds a vw_OrderDespatchReport with system arguments and a transaction.
' It then fills the nested FilterArguments by setting its properties, and each setter records a
' column, a DbType, a value and a comparison operator through the Torvovia base class. Finally the
' caller passes the filter arguments to ListAsDataTable, which turns the recorded filters into a
' WHERE clause and runs a fixed 57-column SELECT. The SELECT text, the FieldNames constants,
' FieldNames.ToArray and ListAsDataTableColumnIndex all list the columns in one order and must be
' kept in step.
Imports System.Linq.Expressions
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations
Imports System.CodeDom
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Data.Common

''' <summary>
''' Under DataContract only members marked DataMember are serialized, and no member of this class
''' carries that attribute.
''' </summary>
<DataContract()>
Public Class vw_OrderDespatchReport
    
    ''' <summary>
    ''' System arguments handed to every Torvovia.Core.Data call; only the constructor sets it, so
    ''' each instance keeps the arguments it was built with.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Passed with mSysArgs to both command creation and execution, so queries run inside whatever
    ''' transaction was supplied at construction; this class never commits, rolls back or disposes
    ''' it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Bare view name, without the dbo schema that the SELECT statements use; every FilterArguments
    ''' getter and setter passes it, tying each filter to this view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OrderDespatchReport"

    ''' <summary>
    ''' Maps a member to the view column it stands for by comparing only the member's Name against a
    ''' fixed list, so the declaring type is ignored and any member with a matching name resolves
    ''' the same way. For example, a member named CityTown yields "City/Town" and one named Eta
    ''' yields "ETA", the exact text the view uses. The plural list setters such as DespatchIds, and
    ''' TableName, have no case and so reach the exception below. Matching is case-sensitive unless
    ''' Option Compare Text is in effect.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "OrderNumber" : Return FieldNames.OrderNumber
            Case "DespatchRef" : Return FieldNames.DespatchRef
            Case "PoNumber" : Return FieldNames.PoNumber
            Case "DestinationFacility" : Return FieldNames.DestinationFacility
            Case "OrderDate" : Return FieldNames.OrderDate
            Case "Customer" : Return FieldNames.Customer
            Case "SourceFacility" : Return FieldNames.SourceFacility
            Case "OrderType" : Return FieldNames.OrderType
            Case "OrderStatus" : Return FieldNames.OrderStatus
            Case "Promotion" : Return FieldNames.Promotion
            Case "DespatchDate" : Return FieldNames.DespatchDate
            Case "Eta" : Return FieldNames.Eta
            Case "TransportCompany" : Return FieldNames.TransportCompany
            Case "ProduceCode" : Return FieldNames.ProduceCode
            Case "ProduceDescription" : Return FieldNames.ProduceDescription
            Case "VarietyCode" : Return FieldNames.VarietyCode
            Case "VarietyDescription" : Return FieldNames.VarietyDescription
            Case "GradeCode" : Return FieldNames.GradeCode
            Case "GradeDescription" : Return FieldNames.GradeDescription
            Case "ProductSizeCode" : Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription" : Return FieldNames.ProductSizeDescription
            Case "PackTypeCode" : Return FieldNames.PackTypeCode
            Case "PackTypeDescription" : Return FieldNames.PackTypeDescription
            Case "HandlingUnitCode" : Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription" : Return FieldNames.HandlingUnitDescription
            Case "SourceFacilityDescription" : Return FieldNames.SourceFacilityDescription
            Case "DespatchedPallets" : Return FieldNames.DespatchedPallets
            Case "Priced" : Return FieldNames.Priced
            Case "Finalised" : Return FieldNames.Finalised
            Case "SentToAccounts" : Return FieldNames.SentToAccounts
            Case "LoadingComplete" : Return FieldNames.LoadingComplete
            Case "AccountPaid" : Return FieldNames.AccountPaid
            Case "ChargeableFreight" : Return FieldNames.ChargeableFreight
            Case "Invoiced" : Return FieldNames.Invoiced
            Case "OrderValue" : Return FieldNames.OrderValue
            Case "DespatchId" : Return FieldNames.DespatchId
            Case "OrderId" : Return FieldNames.OrderId
            Case "Product" : Return FieldNames.Product
            Case "ProductDescription" : Return FieldNames.ProductDescription
            Case "CareOf" : Return FieldNames.CareOf
            Case "PoBox" : Return FieldNames.PoBox
            Case "StreetRoad" : Return FieldNames.StreetRoad
            Case "StreetNumber" : Return FieldNames.StreetNumber
            Case "Suburb" : Return FieldNames.Suburb
            Case "CityTown" : Return FieldNames.CityTown
            Case "PostalCode" : Return FieldNames.PostalCode
            Case "Country" : Return FieldNames.Country
            Case "PalletSpaces" : Return FieldNames.PalletSpaces
            Case "CustomerId" : Return FieldNames.CustomerId
            Case "UnitType" : Return FieldNames.UnitType
            Case "OrderedUnits" : Return FieldNames.OrderedUnits
            Case "DispatchedUnits" : Return FieldNames.DispatchedUnits
            Case "DestinationPlantingId" : Return FieldNames.DestinationPlantingId
            Case "DespatchPlanting" : Return FieldNames.DespatchPlanting
            Case "OrderSupplierModule": Return FieldNames.OrderSupplierModule
            Case "SupplierModuleId": Return FieldNames.SupplierModuleId
            Case "UnitPrice" : Return FieldNames.UnitPrice

            ' Any name without a case raises NotSupportedException naming the member, and there is
            ' no fallback to the member name itself, so a new filterable column needs a case here
            ' as well as a FieldNames constant.
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Returns the runtime type's name, "vw_OrderDespatchReport" unless a subclass is used,
    ''' whatever filters or transaction the instance holds.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' Instance access to TABLE_NAME; the value is the constant and does not depend on the
    ''' constructor arguments.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Runs one SELECT over the view and returns every matching row as a DataTable. The WHERE text
    ''' is built from the filter arguments first, and then Torvovia.Core.Data creates a command from
    ''' the stored system arguments, the transaction, the filters and the SQL pieces, and executes
    ''' it. ListAsDataTableColumnIndex numbers the columns in this SELECT's order, so
    ''' ListAsDataTableColumnIndex.Eta is 11, the position of ETA in the list.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sqlWhere As String = ""

        ' Both stay empty and reach CreateCommand unchanged, so this method supplies no ORDER BY
        ' or GROUP BY text of its own.
        Dim ListAsDataTableOrderBy As String = String.Empty
        Dim ListAsDataTableGroupBy As String = String.Empty

        ' Every column is qualified with dbo.vw_OrderDespatchReport, and names containing spaces
        ' or a slash, such as [City/Town], are bracketed so the database reads each as one
        ' identifier. The 57 columns follow the order of FieldNames.ToArray and
        ' ListAsDataTableColumnIndex. Inserting or moving a column here shifts every later index,
        ' so both must be edited the same way.
        Dim S As String = "SELECT  dbo.vw_OrderDespatchReport.[Order Number], dbo.vw_OrderDespatchReport.[Despatch Ref], dbo.vw_OrderDespatchReport.[PO Number]," & _
                          " dbo.vw_OrderDespatchReport.DestinationFacility, dbo.vw_OrderDespatchReport.OrderDate, dbo.vw_OrderDespatchReport.Customer," & _
                          " dbo.vw_OrderDespatchReport.[Source Facility], dbo.vw_OrderDespatchReport.[Order Type], dbo.vw_OrderDespatchReport.[Order Status]," & _
                          " dbo.vw_OrderDespatchReport.Promotion, dbo.vw_OrderDespatchReport.DespatchDate, dbo.vw_OrderDespatchReport.ETA," & _
                          " dbo.vw_OrderDespatchReport.[Transport Company], dbo.vw_OrderDespatchReport.ProduceCode, dbo.vw_OrderDespatchReport.ProduceDescription," & _
                          " dbo.vw_OrderDespatchReport.VarietyCode, dbo.vw_OrderDespatchReport.VarietyDescription, dbo.vw_OrderDespatchReport.GradeCode," & _
                          " dbo.vw_OrderDespatchReport.GradeDescription, dbo.vw_OrderDespatchReport.ProductSizeCode, dbo.vw_OrderDespatchReport.ProductSizeDescription," & _
                          " dbo.vw_OrderDespatchReport.PackTypeCode, dbo.vw_OrderDespatchReport.PackTypeDescription, dbo.vw_OrderDespatchReport.HandlingUnitCode," & _
                          " dbo.vw_OrderDespatchReport.HandlingUnitDescription, dbo.vw_OrderDespatchReport.SourceFacilityDescription," & _
                          " dbo.vw_OrderDespatchReport.[Despatched Pallets], dbo.vw_OrderDespatchReport.Priced, dbo.vw_OrderDespatchReport.Finalised," & _
                          " dbo.vw_OrderDespatchReport.[Sent To Accounts], dbo.vw_OrderDespatchReport.[Loading Complete], dbo.vw_OrderDespatchReport.[Account Paid]," & _
                          " dbo.vw_OrderDespatchReport.[Chargeable Freight], dbo.vw_OrderDespatchReport.Invoiced, dbo.vw_OrderDespatchReport.[Order Value]," & _
                          " dbo.vw_OrderDespatchReport.DespatchID, dbo.vw_OrderDespatchReport.OrderID, dbo.vw_OrderDespatchReport.Product," & _
                          " dbo.vw_OrderDespatchReport.[Product Description], dbo.vw_OrderDespatchReport.[Care Of], dbo.vw_OrderDespatchReport.[PO Box]," & _
                          " dbo.vw_OrderDespatchReport.[Street Road], dbo.vw_OrderDespatchReport.[Street Number], dbo.vw_OrderDespatchReport.Suburb," & _
                          " dbo.vw_OrderDespatchReport.[City/Town], dbo.vw_OrderDespatchReport.[Postal Code], dbo.vw_OrderDespatchReport.Country," & _
                          " dbo.vw_OrderDespatchReport.[Pallet Spaces], dbo.vw_OrderDespatchReport.CustomerID, dbo.vw_OrderDespatchReport.[Unit Type]," & _
                          " dbo.vw_OrderDespatchReport.[Ordered Units], dbo.vw_OrderDespatchReport.[Dispatched Units], dbo.vw_OrderDespatchReport.UnitPrice," & _
                          " dbo.vw_OrderDespatchReport.SupplierModuleId, dbo.vw_OrderDespatchReport.DestinationPlantingId, dbo.vw_OrderDespatchReport.[Order Supplier Module]," & _
                          " dbo.vw_OrderDespatchReport.[Despatch Planting]" & _
                          " FROM dbo.vw_OrderDespatchReport"
        ' Replaces the initial empty string with a clause built from the filters recorded on
        ' filterArgs; this call sits before the Try, so an error here propagates unchanged.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            ' The base SELECT and the WHERE, ORDER BY and GROUP BY pieces go in separately,
            ' together with filterArgs itself and the stored connection context. The Using block
            ' disposes the command once execution finishes, even if it throws.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, S, sqlWhere, ListAsDataTableOrderBy, ListAsDataTableGroupBy)
                ' Execution uses the same system arguments and transaction as command creation, so
                ' both steps see one connection context.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' dt was filled inside the Using block, so the returned table outlives the disposed
            ' command.
            Return dt
        Catch ex As Exception
            ' A failure while creating or running the command is rethrown as a plain Exception
            ' carrying only the message, so callers cannot catch it by its original type, and the
            ' new exception has no InnerException.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction used by every later ListAsDataTable call;
    ''' nothing can replace them afterwards, so a different transaction needs a new instance.
    ''' </summary>
    Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed filter builder for this view. Each property stores a condition on one view column
    ''' through the inherited SetFilter, keyed by TABLE_NAME and a FieldNames constant, and reads it
    ''' back through GetFilterValue with the same table and column. Every property takes an optional
    ''' arithOperator, defaulting to "=", which the setter passes on with the value; the getter does
    ''' not use it. Calling a setter twice names the same table and column both times.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' RadPropertyKey names the view and the "Order Number" column; only this property carries
        ''' it and DisplayName, so code reading those attributes finds them on OrderNumber alone.
        ''' String filters are sent as DbType.AnsiString, that is, non-Unicode text.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey("vw_OrderDespatchReport", FieldNames.OrderNumber)>
        <DisplayName("False")>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The third argument is "" for every String property here and Nothing for the
                ' value-typed ones.
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(value As String)
                ' A call such as OrderNumber("<>") = "X" hands "<>" to SetFilter in place of the
                ' default "=".
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchRef, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DestinationFacility, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DestinationFacility, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filters use DbType.DateTime; the getter's default of Nothing is Date's default
        ''' value, midnight on 1 January of year 1.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to pair for OrderDate through SetDateRange rather than a single operator
        ''' condition; it takes no arithOperator.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Customer is the text column; CustomerId and CustomerIds below filter the integer
        ''' "CustomerID" column instead.
        ''' </summary>
        Public Property Customer(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Customer, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Customer, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Maps to "Source Facility" with a space, while DestinationFacility has none; each
        ''' FieldNames constant carries the view's exact spelling.
        ''' </summary>
        Public Property SourceFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.SourceFacility, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.SourceFacility, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderType, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderStatus(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderStatus, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderStatus, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property Promotion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Promotion, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Promotion, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same date-range form as OrderDateRangeSet, applied to the DespatchDate column.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Maps to the column spelled "ETA" in the view; the property name differs only in case.
        ''' </summary>
        Public Property Eta(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Eta, Nothing)
            End Get
            Set(value As Date)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Eta, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for the ETA column; each of the three Date columns has both a single-value
        ''' property and a RangeSet method.
        ''' </summary>
        Public Sub EtaRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Eta, fromDate, toDate)
        End Sub
        Public Property TransportCompany(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.TransportCompany, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.TransportCompany, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ProduceCode through SourceFacilityDescription are six code/description pairs followed by
        ''' SourceFacilityDescription, all String filters sent as AnsiString.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PackTypeDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PackTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.SourceFacilityDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.SourceFacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Integer filters use DbType.Int32, and the getter default Nothing becomes 0 for Integer;
        ''' the column is spelled "Despatched Pallets" with a space.
        ''' </summary>
        Public Property DespatchedPallets(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchedPallets, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchedPallets, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Boolean filters use DbType.Boolean, and Nothing as the getter default is False for
        ''' Boolean; Priced through Invoiced are the seven Boolean properties, all built the same
        ''' way.
        ''' </summary>
        Public Property Priced(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Priced, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Priced, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Finalised(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Finalised, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Finalised, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property SentToAccounts(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.SentToAccounts, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.SentToAccounts, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property LoadingComplete(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.LoadingComplete, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.LoadingComplete, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property AccountPaid(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.AccountPaid, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.AccountPaid, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property ChargeableFreight(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ChargeableFreight, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ChargeableFreight, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Invoiced(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Invoiced, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Invoiced, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' For example, OrderValue("&gt;") = 100D passes the table name, "Order Value",
        ''' DbType.Decimal, 100 and "&gt;" to SetFilter.
        ''' </summary>
        Public Property OrderValue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderValue, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderValue, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Single-id filter on "DespatchID"; DespatchIds below targets the same column with a list.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for "DespatchID": the List(Of Integer) goes to a longer SetFilter
        ''' call with two extra strings, both "DespatchIds" here, and each list property passes its
        ''' own name twice in that position. There is no getter, so the list cannot be read back
        ''' through this class, and GetPropertysFieldName has no case for it.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for "OrderID", built like DespatchIds and aimed at the same column as the
        ''' single-value OrderId; the whole list goes to SetFilter with one arithOperator.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Product, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Product, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The address columns from CareOf to Country are all String properties, including
        ''' StreetNumber and PostalCode, so numeric-looking values are still sent as AnsiString.
        ''' </summary>
        Public Property CareOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.CareOf, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.CareOf, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PoBox(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PoBox, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PoBox, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property StreetRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.StreetRoad, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.StreetRoad, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property StreetNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.StreetNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.StreetNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property Suburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Suburb, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Suburb, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.CityTown, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.CityTown, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PostalCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PostalCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property Country(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Country, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.Country, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PalletSpaces is Decimal rather than Integer, so fractional values pass through as
        ''' DbType.Decimal.
        ''' </summary>
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PalletSpaces, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.PalletSpaces, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.CustomerId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for "CustomerID", built like DespatchIds.
        ''' </summary>
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property
        Public Property UnitType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.UnitType, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.UnitType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderedUnits(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderedUnits, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderedUnits, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Column spelled "Dispatched Units", unlike the "Despatch" spelling used elsewhere; the
        ''' FieldNames constant carries the exact text.
        ''' </summary>
        Public Property DispatchedUnits(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DispatchedUnits, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DispatchedUnits, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' UnitPrice, SupplierModuleId, DestinationPlantingId and the two String properties after
        ''' them are the last five columns of the SELECT, in the same order.
        ''' </summary>
        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.UnitPrice, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.SupplierModuleId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for SupplierModuleId, built like DespatchIds.
        ''' </summary>
        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property
        Public Property DestinationPlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DestinationPlantingId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DestinationPlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for DestinationPlantingId, the last of the five list-valued properties.
        ''' </summary>
        Public WriteOnly Property DestinationPlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DestinationPlantingId, DbType.Int32, value, arithOperator, "DestinationPlantingIds", "DestinationPlantingIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters the text column "Order Supplier Module", while SupplierModuleId filters the
        ''' integer id column.
        ''' </summary>
        Public Property OrderSupplierModule(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderSupplierModule, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.OrderSupplierModule, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Last filter property; like every String property it sends DbType.AnsiString and reads
        ''' back with a "" default.
        ''' </summary>
        Public Property DespatchPlanting(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchPlanting, "")
            End Get
            Set(value As String)
                SetFilter(vw_OrderDespatchReport.TABLE_NAME, FieldNames.DespatchPlanting, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Single place for the view's column names as the database spells them, with spaces, slashes
    ''' and case intact. FilterArguments, GetPropertysFieldName and ToArray all reference these
    ''' constants. Both SELECT texts spell the names out separately, so a renamed view column needs
    ''' a change here and in both of them.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Values are unbracketed; the SELECT texts add brackets wherever a name contains a space
        ''' or a slash.
        ''' </summary>
        Public Const OrderNumber As String = "Order Number"
        Public Const DespatchRef As String = "Despatch Ref"
        Public Const PoNumber As String = "PO Number"
        Public Const DestinationFacility As String = "DestinationFacility"
        Public Const OrderDate As String = "OrderDate"
        Public Const Customer As String = "Customer"
        Public Const SourceFacility As String = "Source Facility"
        Public Const OrderType As String = "Order Type"
        Public Const OrderStatus As String = "Order Status"
        Public Const Promotion As String = "Promotion"
        Public Const DespatchDate As String = "DespatchDate"
        ''' <summary>
        ''' Upper-case "ETA" matches the SELECT, while the member name is Eta.
        ''' </summary>
        Public Const Eta As String = "ETA"
        Public Const TransportCompany As String = "Transport Company"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
        Public Const DespatchedPallets As String = "Despatched Pallets"
        Public Const Priced As String = "Priced"
        Public Const Finalised As String = "Finalised"
        Public Const SentToAccounts As String = "Sent To Accounts"
        Public Const LoadingComplete As String = "Loading Complete"
        Public Const AccountPaid As String = "Account Paid"
        Public Const ChargeableFreight As String = "Chargeable Freight"
        Public Const Invoiced As String = "Invoiced"
        Public Const OrderValue As String = "Order Value"
        ''' <summary>
        ''' DespatchID, OrderID and CustomerID end in upper-case "ID", but SupplierModuleId and
        ''' DestinationPlantingId end in "Id"; each constant copies the SELECT's spelling.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        Public Const OrderId As String = "OrderID"
        Public Const Product As String = "Product"
        Public Const ProductDescription As String = "Product Description"
        Public Const CareOf As String = "Care Of"
        Public Const PoBox As String = "PO Box"
        Public Const StreetRoad As String = "Street Road"
        Public Const StreetNumber As String = "Street Number"
        Public Const Suburb As String = "Suburb"
        ''' <summary>
        ''' The slash means this name must be bracketed in SQL, as [City/Town] in both SELECT texts.
        ''' </summary>
        Public Const CityTown As String = "City/Town"
        Public Const PostalCode As String = "Postal Code"
        Public Const Country As String = "Country"
        Public Const PalletSpaces As String = "Pallet Spaces"
        Public Const CustomerId As String = "CustomerID"
        Public Const UnitType As String = "Unit Type"
        Public Const OrderedUnits As String = "Ordered Units"
        Public Const DispatchedUnits As String = "Dispatched Units"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const DestinationPlantingId As String = "DestinationPlantingId"
        Public Const OrderSupplierModule As String = "Order Supplier Module"
        Public Const DespatchPlanting As String = "Despatch Planting"
        ''' <summary>
        ''' Second copy of the full column list, unqualified this time, with only the FROM clause
        ''' naming dbo.vw_OrderDespatchReport. It keeps the order of ListAsDataTable's SELECT, so
        ''' ListAsDataTableColumnIndex also describes the columns this text returns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  [Order Number], [Despatch Ref], [PO Number], DestinationFacility, OrderDate, Customer," & _
                                                  " [Source Facility], [Order Type], [Order Status], Promotion, DespatchDate, ETA, [Transport Company], ProduceCode," & _
                                                  " ProduceDescription, VarietyCode, VarietyDescription, GradeCode, GradeDescription, ProductSizeCode," & _
                                                  " ProductSizeDescription, PackTypeCode, PackTypeDescription, HandlingUnitCode, HandlingUnitDescription," & _
                                                  " SourceFacilityDescription, [Despatched Pallets], Priced, Finalised, [Sent To Accounts], [Loading Complete]," & _
                                                  " [Account Paid], [Chargeable Freight], Invoiced, [Order Value], DespatchID, OrderID, Product, [Product Description]," & _
                                                  " [Care Of], [PO Box], [Street Road], [Street Number], Suburb, [City/Town], [Postal Code], Country, [Pallet Spaces], CustomerID," & _
                                                  " [Unit Type], [Ordered Units], [Dispatched Units], UnitPrice, SupplierModuleId, DestinationPlantingId," & _
                                                  " [Order Supplier Module], [Despatch Planting]" & _
                                                  " FROM dbo.vw_OrderDespatchReport"

        ''' <summary>
        ''' Builds a new array on each call, so a caller may change it without affecting later
        ''' calls. The 57 names follow the SELECT order, so ToArray()(44) is "City/Town", matching
        ''' ListAsDataTableColumnIndex.CityTown.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.OrderNumber, FieldNames.DespatchRef, FieldNames.PoNumber, FieldNames.DestinationFacility, _
                                         FieldNames.OrderDate, FieldNames.Customer, FieldNames.SourceFacility, FieldNames.OrderType, FieldNames.OrderStatus, FieldNames.Promotion, _
                                         FieldNames.DespatchDate, FieldNames.Eta, FieldNames.TransportCompany, FieldNames.ProduceCode, FieldNames.ProduceDescription, FieldNames.VarietyCode, _
                                         FieldNames.VarietyDescription, FieldNames.GradeCode, FieldNames.GradeDescription, FieldNames.ProductSizeCode, FieldNames.ProductSizeDescription, _
                                         FieldNames.PackTypeCode, FieldNames.PackTypeDescription, FieldNames.HandlingUnitCode, FieldNames.HandlingUnitDescription, _
                                         FieldNames.SourceFacilityDescription, FieldNames.DespatchedPallets, FieldNames.Priced, FieldNames.Finalised, FieldNames.SentToAccounts, _
                                         FieldNames.LoadingComplete, FieldNames.AccountPaid, FieldNames.ChargeableFreight, FieldNames.Invoiced, FieldNames.OrderValue, FieldNames.DespatchId, _
                                         FieldNames.OrderId, FieldNames.Product, FieldNames.ProductDescription, FieldNames.CareOf, FieldNames.PoBox, FieldNames.StreetRoad, FieldNames.StreetNumber, _
                                         FieldNames.Suburb, FieldNames.CityTown, FieldNames.PostalCode, FieldNames.Country, FieldNames.PalletSpaces, FieldNames.CustomerId, FieldNames.UnitType, FieldNames.OrderedUnits, _
                                         FieldNames.DispatchedUnits, FieldNames.UnitPrice, FieldNames.SupplierModuleId, FieldNames.DestinationPlantingId, FieldNames.OrderSupplierModule, FieldNames.DespatchPlanting}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's SELECT, also matching
    ''' FieldNames.ToArray; the values run from 0 to 56 with no gaps, one per column.
    ''' </summary>
    Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Position 0 is [Order Number], the first column selected.
        ''' </summary>
        OrderNumber = 0
        DespatchRef = 1
        PoNumber = 2
        DestinationFacility = 3
        OrderDate = 4
        Customer = 5
        SourceFacility = 6
        OrderType = 7
        OrderStatus = 8
        Promotion = 9
        DespatchDate = 10
        ''' <summary>
        ''' 11 is ETA, the twelfth column in the SELECT after the eleven before it.
        ''' </summary>
        Eta = 11
        TransportCompany = 12
        ProduceCode = 13
        ProduceDescription = 14
        VarietyCode = 15
        VarietyDescription = 16
        GradeCode = 17
        GradeDescription = 18
        ProductSizeCode = 19
        ProductSizeDescription = 20
        PackTypeCode = 21
        PackTypeDescription = 22
        HandlingUnitCode = 23
        HandlingUnitDescription = 24
        SourceFacilityDescription = 25
        DespatchedPallets = 26
        Priced = 27
        Finalised = 28
        SentToAccounts = 29
        LoadingComplete = 30
        AccountPaid = 31
        ChargeableFreight = 32
        Invoiced = 33
        OrderValue = 34
        DespatchId = 35
        OrderId = 36
        Product = 37
        ProductDescription = 38
        CareOf = 39
        PoBox = 40
        StreetRoad = 41
        StreetNumber = 42
        Suburb = 43
        CityTown = 44
        PostalCode = 45
        Country = 46
        PalletSpaces = 47
        CustomerId = 48
        UnitType = 49
        OrderedUnits = 50
        DispatchedUnits = 51
        UnitPrice = 52
        SupplierModuleId = 53
        DestinationPlantingId = 54
        OrderSupplierModule = 55
        ''' <summary>
        ''' 56, the last index, is [Despatch Planting], so the SELECT returns 57 columns.
        ''' </summary>
        DespatchPlanting = 56
    End Enum
End Class
