' Reads rows from the database view dbo.vw_HaulageReport and returns them as a DataTable. The
' object holds the system arguments and database transaction given to its constructor, and
' ListAsDataTable passes both to the Torvovia.Core.Data helpers. A query is a fixed SELECT of 24
' columns plus a WHERE text built from a FilterArguments object. FilterArguments records
' per-column criteria through its base class, keyed by TABLE_NAME and the view's column name.
' FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName describe the same columns by
' name, by position and by member, so all of them must keep the SELECT's names and order.
Imports Torvovia.Core
Imports System.Reflection
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Data.Common

''' <summary>
''' vw_HaulageReport business object.
''' </summary>
<DataContract()> _
Public Class vw_HaulageReport

    ''' <summary>
    ''' TABLE_NAME contains the name of the table
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_HaulageReport"
    ''' <summary>
    ''' Maps a member to the view column it filters, matching on m.Name alone, so any member of any
    ''' type with a listed name is accepted. Most names map to themselves, but PoNumber, CustomerId,
    ''' DespatchId and OrderId map to differently cased columns. For example, the MemberInfo of
    ''' FilterArguments.CustomerId yields "CustomerID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            ' Property and column differ in case here; the column spelling matches the SELECT text
            ' and FieldNames.PoNumber.
            Case "PoNumber"
                Return "PONumber"
            Case "CustomerCode"
                Return "CustomerCode"
            Case "CustomerDescription"
                Return "CustomerDescription"
            Case "DespatchRef"
                Return "DespatchRef"
            Case "TransportCompanyCode"
                Return "TransportCompanyCode"
            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "FacilityDescription"
                Return "FacilityDescription"
            Case "PalletSpaces"
                Return "PalletSpaces"
            Case "Pallets"
                Return "Pallets"
            ' Same casing change as PoNumber: the column is spelled CustomerID in the view, in
            ' FieldNames and in the FilterArguments setters.
            Case "CustomerId"
                Return "CustomerID"
            Case "TransportCompanyId"
                Return "TransportCompanyId"
            Case "DespatchId"
                Return "DespatchID"
            Case "OrderId"
                Return "OrderID"
            Case "FacilityId"
                Return "FacilityId"
            Case "DeliveryDate"
                Return "DeliveryDate"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "Units"
                Return "Units"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "ProduceId"
                Return "ProduceId"
            Case "VarietyId"
                Return "VarietyId"
            Case "TransportCost"
                Return "TransportCost"
            Case "DestinationFacilityId"
                Return "DestinationFacilityId"
            ' Every other name throws, including the multi-value members such as CustomerIds and
            ' DestinationFacilityIds. A new column needs a case here as well as in the SELECT, the
            ' enum and FieldNames.
            Case Else
                Throw New System.NotSupportedException( _
                    "Using the property '" + m.Name + _
                    "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' The ToString method returns the class name
    ''' </summary>
    ''' <returns>A System.String that represents the current object</returns>
    Public Overrides Function ToString() As String
        ' Uses the runtime type, so a derived class reports its own name rather than the constant
        ' vw_HaulageReport.
        Return Me.GetType().Name
    End Function
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable;
    ''' it is not checked for Nothing here.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed with mSysArgs to both data helpers, so the query runs under whatever transaction the
    ''' caller supplied to the constructor.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Instance access to the same constant that FilterArguments uses as the table key for every
    ''' criterion.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' The ListAsDataTable method executes a query against the database and 
    ''' returns the results as a DataTable.
    ''' </summary>
    ''' <param name="filterArgs">
    ''' [IN] An object specifying the required search criteria (or Nothing to retrieve all records) 
    ''' and the columns to be returned.
    ''' </param>
    ''' <returns>A System.Data.DataTable containing the records.</returns>
    Public Function ListAsDataTable( _
        ByVal filterArgs As IFilterArguments _
    ) As DataTable

        ' No ORDER BY or GROUP BY text is added by this method itself; CreateCommand receives
        ' empty strings for both.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        ' Column order here fixes the DataTable's column positions, which
        ' ListAsDataTableColumnIndex and FieldNames.ToArray repeat. Inserting a column in the
        ' middle shifts every later index, so the enum and the array must change in step.
        Dim sql As String = "SELECT  " &
    "dbo.vw_HaulageReport.PONumber, " &
    "dbo.vw_HaulageReport.CustomerCode, " &
    "dbo.vw_HaulageReport.CustomerDescription, " &
    "dbo.vw_HaulageReport.DespatchRef, " &
    "dbo.vw_HaulageReport.TransportCompanyCode, " &
    "dbo.vw_HaulageReport.TransportCompanyDescription, " &
    "dbo.vw_HaulageReport.FacilityCode, " &
    "dbo.vw_HaulageReport.FacilityDescription, " &
    "dbo.vw_HaulageReport.PalletSpaces, " &
    "dbo.vw_HaulageReport.Pallets, " &
    "dbo.vw_HaulageReport.CustomerID, " &
    "dbo.vw_HaulageReport.TransportCompanyId, " &
    "dbo.vw_HaulageReport.DespatchID, " &
    "dbo.vw_HaulageReport.OrderID, " &
    "dbo.vw_HaulageReport.FacilityId, " &
    "dbo.vw_HaulageReport.DeliveryDate, " &
    "dbo.vw_HaulageReport.DespatchDate, " &
    "dbo.vw_HaulageReport.Units, " &
    "dbo.vw_HaulageReport.ProduceDescription, " &
    "dbo.vw_HaulageReport.DeletedDate, " &
    "dbo.vw_HaulageReport.ProduceId, " &
    "dbo.vw_HaulageReport.VarietyId, " &
    "dbo.vw_HaulageReport.TransportCost, " &
    "dbo.vw_HaulageReport.DestinationFacilityId " &
    "FROM dbo.vw_HaulageReport"
        ' The WHERE text is produced from the criteria stored in filterArgs; the same filterArgs
        ' object also goes to CreateCommand together with this text.
        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim response As DataTable

        ' The Using block disposes the command once ExecuteDataTable returns or throws; the
        ' returned DataTable is an in-memory object and stays usable after that.
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand( _
                mSysArgs, mdbTransaction, filterArgs, sql, where, orderBy, groupBy)
                response = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return response
        Catch ex As Exception
            ' Any failure is rethrown as a plain System.Exception carrying only the message. The
            ' original exception type, stack trace and inner exception are not kept, so callers
            ' can only catch System.Exception.
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Each member's value is its zero-based position in the SELECT list. For example,
    ''' CInt(ListAsDataTableColumnIndex.CustomerId) is 10, which points at the eleventh column,
    ''' CustomerID, in the table from ListAsDataTable.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PoNumber
        CustomerCode
        CustomerDescription
        DespatchRef
        TransportCompanyCode
        TransportCompanyDescription
        FacilityCode
        FacilityDescription
        PalletSpaces
        Pallets
        CustomerId
        TransportCompanyId
        DespatchId
        OrderId
        FacilityId
        DeliveryDate
        DespatchDate
        Units
        ProduceDescription
        DeletedDate
        ProduceId
        VarietyId
        TransportCost
        DestinationFacilityId
    End Enum

    ''' <summary>
    ''' Initializes a new instance of the <see cref="vw_HaulageReport" /> class.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Both arguments are stored without validation and used later by ListAsDataTable.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Collects criteria for ListAsDataTable. Each setter calls SetFilter with TABLE_NAME, the view
    ''' column name, a DbType and the operator from the property's optional argument, which defaults
    ''' to "=". Each getter reads back through GetFilterValue by table and column only. The
    ''' list-valued setters and the *RangeSet methods target the same columns as their single-value
    ''' counterparts.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only this property carries these attributes. The column given to RadPropertyKey is the
        ''' same PONumber spelling that the setter and getter below use.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "PONumber")>
        Public Property PoNumber( _
            Optional ByVal arithOperator As String = "=" _
        ) As String
            Set(ByVal value As String)
                ' The indexer argument becomes the operator. filter.PoNumber("<>") = "X" passes
                ' "<>" to SetFilter, while filter.PoNumber = "X" passes the default "=".
                Me.SetFilter(TABLE_NAME, "PONumber", DbType.String, value, arithOperator)
            End Set
            Get
                ' The getter ignores arithOperator, so filter.PoNumber(">") returns the same as
                ' filter.PoNumber.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
        End Property
        Public Property CustomerCode( _
           Optional ByVal arithOperator As String = "=" _
       ) As String
            Set(ByVal value As String)
                ' String criteria are all sent as DbType.String, whatever the operator.
                Me.SetFilter(TABLE_NAME, "CustomerCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
            End Get
        End Property
        Public Property CustomerDescription( _
           Optional ByVal arithOperator As String = "=" _
       ) As String
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "CustomerDescription", DbType.String, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
            End Get
        End Property
        Public Property DespatchRef( _
           Optional ByVal arithOperator As String = "=" _
       ) As String
            Set(ByVal value As String)
                ' Keyed by the DespatchRef column; this is separate from the integer DespatchID
                ' criterion further down.
                Me.SetFilter(TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
        End Property
        Public Property TransportCompanyCode( _
           Optional ByVal arithOperator As String = "=" _
       ) As String
            Set(ByVal value As String)
                ' Code and description criteria for the transport company are independent entries
                ' keyed by different columns.
                Me.SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
            End Get
        End Property
        Public Property TransportCompanyDescription( _
           Optional ByVal arithOperator As String = "=" _
       ) As String
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.String, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
        End Property
        Public Property FacilityCode( _
           Optional ByVal arithOperator As String = "=" _
       ) As String
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "FacilityCode", DbType.String, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
        End Property
        Public Property FacilityDescription( _
           Optional ByVal arithOperator As String = "=" _
       ) As String
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "FacilityDescription", DbType.String, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
        End Property
        Public Property PalletSpaces( _
           Optional ByVal arithOperator As String = "=" _
       ) As Decimal
            Set(ByVal value As Decimal)
                ' Numeric quantities such as pallet spaces are filtered as DbType.Decimal, as are
                ' Pallets, Units and TransportCost.
                Me.SetFilter(TABLE_NAME, "PalletSpaces", DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PalletSpaces", 0.0)
            End Get
        End Property
        Public Property Pallets( _
           Optional ByVal arithOperator As String = "=" _
       ) As Decimal
            Set(ByVal value As Decimal)
                Me.SetFilter(TABLE_NAME, "Pallets", DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Pallets", 0.0)
            End Get
        End Property
        Public Property CustomerId( _
            Optional ByVal arithOperator As String = "=" _
        ) As Integer
            Set(ByVal value As Integer)
                ' Uses the CustomerID spelling, the same column the CustomerIds list setter below
                ' writes to.
                Me.SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CustomerID", 0)
            End Get
        End Property

        ''' <summary>
        ''' Write-only, so a list criterion cannot be read back through this class. It calls the
        ''' SetFilter overload with the list and two extra name arguments against the same
        ''' CustomerID column used by CustomerId. The name CustomerIds is not handled by
        ''' GetPropertysFieldName.
        ''' </summary>
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                'multi value filter
                Me.SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property


        Public Property TransportCompanyId( _
            Optional ByVal arithOperator As String = "=" _
        ) As Integer
            Set(ByVal value As Integer)
                ' Column keyed as TransportCompanyId, with lower-case d, unlike CustomerID.
                Me.SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TransportCompanyId", 0)
            End Get
        End Property

        ''' <summary>
        ''' List form of TransportCompanyId; the two extra arguments to SetFilter repeat the
        ''' property's own name.
        ''' </summary>
        Public WriteOnly Property TransportCompanyIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                'multi value filter
                Me.SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator, "TransportCompanyIds", "TransportCompanyIds")
            End Set
        End Property

        Public Property DespatchId( _
            Optional ByVal arithOperator As String = "=" _
        ) As Integer
            Set(ByVal value As Integer)
                ' Keyed by DespatchID, the upper-case ID spelling shared with
                ' FieldNames.DespatchId.
                Me.SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
        End Property

        ''' <summary>
        ''' List form for DespatchID, written through the same SetFilter overload as the other list
        ''' setters.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                'multi value filter
                Me.SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property OrderId( _
            Optional ByVal arithOperator As String = "=" _
        ) As Integer
            Set(ByVal value As Integer)
                ' Keyed by OrderID, matching GetPropertysFieldName's mapping from OrderId.
                Me.SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
        End Property

        ''' <summary>
        ''' List form for OrderID; write-only like the other list setters.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                'multi value filter
                Me.SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property FacilityId( _
            Optional ByVal arithOperator As String = "=" _
        ) As Integer
            Set(ByVal value As Integer)
                ' Filters the FacilityId column, which is a different column from
                ' DestinationFacilityId.
                Me.SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
        End Property

        ''' <summary>
        ''' List form for FacilityId; it does not touch DestinationFacilityId.
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                'multi value filter
                Me.SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property DeliveryDate( _
            Optional ByVal arithOperator As String = "=" _
        ) As System.DateTime
            Set(ByVal value As System.DateTime)
                ' Dates are sent as DbType.DateTime, so a time-of-day part in the value is passed
                ' along with the date.
                Me.SetFilter(TABLE_NAME, "DeliveryDate", DbType.DateTime, value, arithOperator)
            End Set
            Get
                ' Nothing for a DateTime is its default value, DateTime.MinValue, and that is what
                ' is handed to GetFilterValue here.
                Return Me.GetFilterValue(Of System.DateTime)(TABLE_NAME, "DeliveryDate", Nothing)
            End Get
        End Property

        ''' <summary>
        ''' Passes both ends of a range to SetDateRange for the DeliveryDate column. This method
        ''' does not check that fromDate is not after toDate.
        ''' </summary>
        Public Sub DeliveryDateRangeSet( _
            ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime _
        )
            Me.SetDateRange(TABLE_NAME, "DeliveryDate", fromDate, toDate)
        End Sub

        Public Property DespatchDate( _
            Optional ByVal arithOperator As String = "=" _
        ) As System.DateTime
            Set(ByVal value As System.DateTime)
                ' Separate from DeliveryDate; the despatch and delivery criteria go to different
                ' columns.
                Me.SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of System.DateTime)(TABLE_NAME, "DespatchDate", Nothing)
            End Get
        End Property

        ''' <summary>
        ''' Range form for DespatchDate, built the same way as DeliveryDateRangeSet.
        ''' </summary>
        Public Sub DespatchDateRangeSet( _
            ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime _
        )
            Me.SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        Public Property Units( _
            Optional ByVal arithOperator As String = "=" _
        ) As Decimal
            Set(ByVal value As Decimal)
                ' Units is filtered as a Decimal, so fractional unit counts can be compared.
                Me.SetFilter(TABLE_NAME, "Units", DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Units", 0.0)
            End Get
        End Property


        Public Property ProduceDescription( _
            Optional ByVal arithOperator As String = "=" _
        ) As String
            Set(ByVal value As String)
                ' Produce is filtered here by its description text; ProduceId below filters by
                ' number.
                Me.SetFilter(TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
        End Property

        Public Property DeletedDate( _
            Optional ByVal arithOperator As String = "=" _
        ) As System.DateTime
            Set(ByVal value As System.DateTime)
                ' DeletedDate is filtered like any other date column; this class adds no rule of
                ' its own about deleted rows.
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
            Get
                ' As with the other date getters, the DateTime default is what is passed to
                ' GetFilterValue.
                Return Me.GetFilterValue(Of System.DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
        End Property

        Public Sub DeletedDateRangeSet( _
            ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime _
        )
            ' Range form for DeletedDate, passing both ends to SetDateRange without checking their
            ' order.
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property ProduceId( _
            Optional ByVal arithOperator As String = "=" _
        ) As Integer
            Set(ByVal value As Integer)
                ' Integer criterion on ProduceId, independent of the ProduceDescription text
                ' filter.
                Me.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
        End Property

        ''' <summary>
        ''' List form for ProduceId, written through the same SetFilter overload as the other list
        ''' setters.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                'multi value filter
                Me.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property VarietyId( _
            Optional ByVal arithOperator As String = "=" _
        ) As Integer
            Set(ByVal value As Integer)
                ' Integer criterion on the VarietyId column.
                Me.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
        End Property

        ''' <summary>
        ''' List form for VarietyId; write-only.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                'multi value filter
                Me.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property TransportCost( _
           Optional ByVal arithOperator As String = "=" _
       ) As Decimal
            Set(ByVal value As Decimal)
                ' Transport cost is compared as a Decimal, so an operator such as ">" can be
                ' supplied through the indexer argument.
                Me.SetFilter(TABLE_NAME, "TransportCost", DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "TransportCost", 0.0)
            End Get
        End Property
        Public Property DestinationFacilityId( _
            Optional ByVal arithOperator As String = "=" _
        ) As Integer
            Set(ByVal value As Integer)
                ' Filters the destination facility, not the FacilityId column.
                Me.SetFilter(TABLE_NAME, "DestinationFacilityId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "DestinationFacilityId", 0)
            End Get
        End Property

        ''' <summary>
        ''' List form for DestinationFacilityId; like every list setter it has no getter.
        ''' </summary>
        Public WriteOnly Property DestinationFacilityIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                'multi value filter
                Me.SetFilter(TABLE_NAME, "DestinationFacilityId", DbType.Int32, value, arithOperator, "DestinationFacilityIds", "DestinationFacilityIds")
            End Set
        End Property


    End Class
    ''' <summary>
    ''' Column-name constants spelled exactly as in the view, including CustomerID, DespatchID and
    ''' OrderID, so they can be used to index DataTable columns by name.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Holds PONumber, the column name that GetPropertysFieldName also returns for the PoNumber
        ''' member.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PalletSpaces As String = "PalletSpaces"
        Public Const Pallets As String = "Pallets"
        ''' <summary>
        ''' Value CustomerID, matching the SELECT text rather than the member's own casing.
        ''' </summary>
        Public Const CustomerId As String = "CustomerID"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        ''' <summary>
        ''' Value DespatchID, again following the view's casing.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        ''' <summary>
        ''' Value OrderID, in the view's casing rather than the member name's.
        ''' </summary>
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
        ''' <summary>
        ''' The same 24 columns as ListAsDataTable's query in the same order, but unqualified and
        ''' with no WHERE, ORDER BY or GROUP BY text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " &
    "PONumber, " &
    "CustomerCode, " &
    "CustomerDescription, " &
    "DespatchRef, " &
    "TransportCompanyCode, " &
    "TransportCompanyDescription, " &
    "FacilityCode, " &
    "FacilityDescription, " &
    "PalletSpaces, " &
    "Pallets, " &
    "CustomerID, " &
    "TransportCompanyId, " &
    "DespatchID, " &
    "OrderID, " &
    "FacilityId, " &
    "DeliveryDate, " &
    "DespatchDate, " &
    "Units, " &
    "ProduceDescription, " &
    "DeletedDate, " &
    "ProduceId, " &
    "VarietyId, " &
    "TransportCost, " &
    "DestinationFacilityId " &
    "FROM dbo.vw_HaulageReport"

        ''' <summary>
        ''' Builds a new array on every call, holding the 24 names in SELECT order. Entry i is the
        ''' column at ListAsDataTableColumnIndex value i; for example, entry 10 is CustomerID.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
    PoNumber, _
    CustomerCode, _
    CustomerDescription, _
    DespatchRef, _
    TransportCompanyCode, _
    TransportCompanyDescription, _
    FacilityCode, _
    FacilityDescription, _
    PalletSpaces, _
    Pallets, _
    CustomerId, _
    TransportCompanyId, _
    DespatchId, _
    OrderId, _
    FacilityId, _
    DeliveryDate, _
    DespatchDate, _
    Units, _
    ProduceDescription, _
    DeletedDate, _
    ProduceId, _
    VarietyId, _
    TransportCost, _
    DestinationFacilityId _
    }
        End Function

    End Class
End Class
