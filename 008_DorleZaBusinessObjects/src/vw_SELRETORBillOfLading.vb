' Reads rows from the database view dbo.vw_SELRETORBillOfLading into a DataTable, optionally
' narrowed by a filter object. A caller builds the class with system arguments and a transaction,
' fills a FilterArguments instance by setting its properties, and then calls ListAsDataTable. That
' method turns the filters into a WHERE clause with CreateWhereFromArrayList and runs a fixed
' 24-column SELECT through CreateCommand and ExecuteDataTable. The same column names and order
' appear in GetPropertysFieldName, the SELECT text, FieldNames, OpenRecordSelect and
' ListAsDataTableColumnIndex, so adding, renaming or reordering a column means changing all of
' them together.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core

Imports Torvovia.Interfaces

Imports System.Runtime.Serialization

''' <summary>
''' Instances hold no row data of their own, only the system arguments and transaction given to the
''' constructor, which every query made through this object reuses.
''' </summary>
<DataContract()>
Public Class vw_SELRETORBillOfLading

    ''' <summary>
    ''' Set only in the constructor and passed unchanged to both CreateCommand and ExecuteDataTable
    ''' on every ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only in the constructor and handed to both database helpers with the system arguments,
    ''' so every query from one instance runs with the transaction given at construction.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used both as the view name returned by TableName and as the table key for every filter
    ''' stored by FilterArguments, so it must stay equal to the view named in the SELECT text.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_SELRETORBillOfLading"

    ''' <summary>
    ''' Maps a member's name to the view column it filters on. Most names map to themselves; the
    ''' only differences are in casing: DespatchId becomes DespatchID, OrderId becomes OrderID and
    ''' PoNumber becomes PONumber. The match is on the member's Name string only, so a MemberInfo
    ''' named "PoNumber" from any type returns "PONumber".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Select Case m.Name
            Case "DespatchId"
                Return "DespatchID"


            Case "DespatchDate"
                Return "DespatchDate"


            Case "OrderId"
                Return "OrderID"


            Case "OrderNumber"
                Return "OrderNumber"


            Case "PoNumber"
                Return "PONumber"


            Case "SourceFacilityDescription"
                Return "SourceFacilityDescription"


            Case "CustomerProductDescription"
                Return "CustomerProductDescription"


            Case "Quantity"
                Return "Quantity"


            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"


            Case "MarketerDescription"
                Return "MarketerDescription"


            Case "Weight"
                Return "Weight"


            Case "CustomerDescription"
                Return "CustomerDescription"


            Case "TraderDescription"
                Return "TraderDescription"


            Case "BillofLadingComments"
                Return "BillofLadingComments"


            Case "TransportTemp"
                Return "TransportTemp"


            Case "FreightCustomerNumber"
                Return "FreightCustomerNumber"


            Case "FreightChargeCode"
                Return "FreightChargeCode"


            Case "DestinationStreetNo"
                Return "DestinationStreetNo"


            Case "DestinationRoad"
                Return "DestinationRoad"


            Case "DestinationSuburb"
                Return "DestinationSuburb"


            Case "DestinationTown"
                Return "DestinationTown"


            Case "DestinationPostCode"
                Return "DestinationPostCode"


            Case "DestinationCountry"
                Return "DestinationCountry"


            Case "PalletNumber"
                Return "PalletNumber"


            ' Any name not listed above raises NotSupportedException naming the member, which
            ' includes the list properties DespatchIds and OrderIds, so those cannot be translated
            ' to a column through this method.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns the runtime type's name, so an instance of this class reports
    ''' "vw_SELRETORBillOfLading", and a derived type would report its own name instead.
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
    ''' Returns all 24 view columns for the rows that match filterArgs. The WHERE text is built
    ''' first from the filter arguments, then CreateCommand combines it with the fixed SELECT, and
    ''' ExecuteDataTable runs the command within the stored transaction. This method supplies no
    ''' extra field list or sort order of its own: fieldsCSV and sortFields are always passed as
    ''' empty strings.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim fieldsCSV As String = String.Empty
        Dim sortFields As String = String.Empty
        Dim table As DataTable
        ' Column order here sets the DataTable column positions: DespatchID lands at index 0 and
        ' PalletNumber at index 23, matching ListAsDataTableColumnIndex and the order in
        ' FieldNames.OpenRecordSelect and FieldNames.ToArray.
        Dim strSQL As String = "SELECT " _
                                & " dbo.vw_SELRETORBillOfLading.DespatchID," _
                                & " dbo.vw_SELRETORBillOfLading.DespatchDate," _
                                & " dbo.vw_SELRETORBillOfLading.OrderID," _
                                & " dbo.vw_SELRETORBillOfLading.OrderNumber," _
                                & " dbo.vw_SELRETORBillOfLading.PONumber," _
                                & " dbo.vw_SELRETORBillOfLading.SourceFacilityDescription," _
                                & " dbo.vw_SELRETORBillOfLading.CustomerProductDescription," _
                                & " dbo.vw_SELRETORBillOfLading.Quantity," _
                                & " dbo.vw_SELRETORBillOfLading.TransportCompanyDescription," _
                                & " dbo.vw_SELRETORBillOfLading.MarketerDescription," _
                                & " dbo.vw_SELRETORBillOfLading.Weight," _
                                & " dbo.vw_SELRETORBillOfLading.CustomerDescription," _
                                & " dbo.vw_SELRETORBillOfLading.TraderDescription," _
                                & " dbo.vw_SELRETORBillOfLading.BillofLadingComments," _
                                & " dbo.vw_SELRETORBillOfLading.TransportTemp," _
                                & " dbo.vw_SELRETORBillOfLading.FreightCustomerNumber," _
                                & " dbo.vw_SELRETORBillOfLading.FreightChargeCode," _
                                & " dbo.vw_SELRETORBillOfLading.DestinationStreetNo," _
                                & " dbo.vw_SELRETORBillOfLading.DestinationRoad," _
                                & " dbo.vw_SELRETORBillOfLading.DestinationSuburb," _
                                & " dbo.vw_SELRETORBillOfLading.DestinationTown," _
                                & " dbo.vw_SELRETORBillOfLading.DestinationPostCode," _
                                & " dbo.vw_SELRETORBillOfLading.DestinationCountry," _
                                & " dbo.vw_SELRETORBillOfLading.PalletNumber" _
                                & " FROM dbo.vw_SELRETORBillOfLading"
        Dim whereStr As String

        ' Built before the Try block, so an exception thrown while building the WHERE text reaches
        ' the caller with its original type rather than being rewrapped by the Catch below.
        whereStr = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command as soon as the table has been filled, and also
            ' when ExecuteDataTable throws, before control reaches the Catch.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs,
                                                   strSQL, whereStr, fieldsCSV, sortFields)
                table = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            Return table
        Catch ex As Exception
            ' Callers see a base Exception carrying only the original message; the original
            ' exception type, stack trace and inner exception are not attached, so callers can
            ' only catch Exception here.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are stored as given without checks; they are only used later, when
    ''' ListAsDataTable runs a query.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Holds the filter criteria read by ListAsDataTable. Each property stores its value through
    ''' BaseFilterArguments.SetFilter under TABLE_NAME and the view column name, together with a
    ''' DbType and a comparison operator that defaults to "=". Each getter reads the stored value
    ''' back with GetFilterValue, passing a type default as the last argument: 0, Date.MinValue, an
    ''' empty string or 0D.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Assigning with an operator, as in filter.DespatchId("&gt;") = 100, stores a filter on
        ''' column DespatchID with DbType.Int32, value 100 and operator "&gt;"; assigning
        ''' filter.DespatchId = 100 uses "=".
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_SELRETORBillOfLading", "DespatchID")>
        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the same DespatchID column by a list of values, using the SetFilter overload
        ''' that also receives the name "DespatchIds" twice. The property is write-only, so a list
        ''' filter cannot be read back here, and GetPropertysFieldName does not accept this name.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, Value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property


        ''' <summary>
        ''' Single-value date filter on DespatchDate, passed as DbType.DateTime; the getter passes
        ''' Date.MinValue as its default.
        ''' </summary>
        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Date.MinValue)
            End Get
            Set
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, Value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a date range on the DespatchDate column in one call through
        ''' SetDateRange, under the same table and column key that the DespatchDate property uses.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Mirrors DespatchId for the OrderID column: an Int32 value with an operator that defaults
        ''' to "=".
        ''' </summary>
        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the OrderID filter, handled the same way as DespatchIds, with "OrderIds"
        ''' passed as the extra names; it is write-only and not accepted by GetPropertysFieldName.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, Value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property


        ''' <summary>
        ''' String filters from here on are passed as DbType.AnsiString, which is a non-Unicode
        ''' parameter type; the getter passes an empty string as its default.
        ''' </summary>
        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The property name is PoNumber but the stored column key is PONumber, the same casing
        ''' that GetPropertysFieldName returns for this name.
        ''' </summary>
        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property SourceFacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityDescription", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "SourceFacilityDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property CustomerProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerProductDescription", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "CustomerProductDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Numeric filter passed as DbType.Decimal, so an operator such as "&gt;=" with 10.5D
        ''' compares Quantity against 10.5; the getter passes 0D as its default.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0D)
            End Get
            Set
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property


        Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property MarketerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MarketerDescription", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "MarketerDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Same pattern as Quantity: a Decimal filter on the Weight column whose getter passes 0D
        ''' as its default.
        ''' </summary>
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0D)
            End Get
            Set
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property


        Public Property CustomerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property TraderDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TraderDescription", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "TraderDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property BillofLadingComments(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BillofLadingComments", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "BillofLadingComments", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Although the name suggests a temperature, this column is filtered as a string with
        ''' DbType.AnsiString, so comparisons follow the database's text rules rather than numeric
        ''' order.
        ''' </summary>
        Public Property TransportTemp(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportTemp", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "TransportTemp", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property FreightCustomerNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FreightCustomerNumber", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "FreightCustomerNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property FreightChargeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FreightChargeCode", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "FreightChargeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The destination address filters below all follow the same string pattern, each keyed to
        ''' a column of the same name.
        ''' </summary>
        Public Property DestinationStreetNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationStreetNo", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "DestinationStreetNo", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property DestinationRoad(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationRoad", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "DestinationRoad", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property DestinationSuburb(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationSuburb", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "DestinationSuburb", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property DestinationTown(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationTown", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "DestinationTown", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property DestinationPostCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationPostCode", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "DestinationPostCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property DestinationCountry(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCountry", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "DestinationCountry", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Last filter property; its column is also the last one, index 23, in the SELECT and in
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants for callers. Each value equals the column that GetPropertysFieldName
    ''' returns for the member of the same name, so for example FieldNames.PoNumber and
    ''' GetPropertysFieldName on PoNumber both give "PONumber".
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const Quantity As String = "Quantity"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const MarketerDescription As String = "MarketerDescription"
        Public Const Weight As String = "Weight"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const TraderDescription As String = "TraderDescription"
        Public Const BillofLadingComments As String = "BillofLadingComments"
        Public Const TransportTemp As String = "TransportTemp"
        Public Const FreightCustomerNumber As String = "FreightCustomerNumber"
        Public Const FreightChargeCode As String = "FreightChargeCode"
        Public Const DestinationStreetNo As String = "DestinationStreetNo"
        Public Const DestinationRoad As String = "DestinationRoad"
        Public Const DestinationSuburb As String = "DestinationSuburb"
        Public Const DestinationTown As String = "DestinationTown"
        Public Const DestinationPostCode As String = "DestinationPostCode"
        Public Const DestinationCountry As String = "DestinationCountry"
        Public Const PalletNumber As String = "PalletNumber"

        ''' <summary>
        ''' This selects the same 24 columns in the same order as ListAsDataTable, but without the
        ''' dbo.vw_SELRETORBillOfLading prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
                                        " DespatchID," &
                                        " DespatchDate," &
                                        " OrderID," &
                                        " OrderNumber," &
                                        " PONumber," &
                                        " SourceFacilityDescription," &
                                        " CustomerProductDescription," &
                                        " Quantity," &
                                        " TransportCompanyDescription," &
                                        " MarketerDescription," &
                                        " Weight," &
                                        " CustomerDescription," &
                                        " TraderDescription," &
                                        " BillofLadingComments," &
                                        " TransportTemp," &
                                        " FreightCustomerNumber," &
                                        " FreightChargeCode," &
                                        " DestinationStreetNo," &
                                        " DestinationRoad," &
                                        " DestinationSuburb," &
                                        " DestinationTown," &
                                        " DestinationPostCode," &
                                        " DestinationCountry," &
                                        " PalletNumber" &
                                        " FROM dbo.vw_SELRETORBillOfLading"

        ''' <summary>
        ''' Builds a new array on every call, so a caller may change the returned array without
        ''' affecting other callers. Order matches the SELECT, so ToArray()(7) is "Quantity", in
        ''' line with ListAsDataTableColumnIndex.Quantity = 7.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                DespatchId,
                DespatchDate,
                OrderId,
                OrderNumber,
                PoNumber,
                SourceFacilityDescription,
                CustomerProductDescription,
                Quantity,
                TransportCompanyDescription,
                MarketerDescription,
                Weight,
                CustomerDescription,
                TraderDescription,
                BillofLadingComments,
                TransportTemp,
                FreightCustomerNumber,
                FreightChargeCode,
                DestinationStreetNo,
                DestinationRoad,
                DestinationSuburb,
                DestinationTown,
                DestinationPostCode,
                DestinationCountry,
                PalletNumber
            }
        End Function
    End Class
    ''' <summary>
    ''' Positions of each column in the DataTable returned by ListAsDataTable. For example,
    ''' row(CInt(ListAsDataTableColumnIndex.Weight)) reads column 10, Weight. The values hold only
    ''' while the SELECT order in ListAsDataTable is unchanged.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        DespatchId = 0
        DespatchDate = 1
        OrderId = 2
        OrderNumber = 3
        PoNumber = 4
        SourceFacilityDescription = 5
        CustomerProductDescription = 6
        Quantity = 7
        TransportCompanyDescription = 8
        MarketerDescription = 9
        Weight = 10
        CustomerDescription = 11
        TraderDescription = 12
        BillofLadingComments = 13
        TransportTemp = 14
        FreightCustomerNumber = 15
        FreightChargeCode = 16
        DestinationStreetNo = 17
        DestinationRoad = 18
        DestinationSuburb = 19
        DestinationTown = 20
        DestinationPostCode = 21
        DestinationCountry = 22
        ''' <summary>
        ''' Highest index 23, so the enum covers exactly the 24 selected columns.
        ''' </summary>
        PalletNumber = 23
    End Enum

End Class
