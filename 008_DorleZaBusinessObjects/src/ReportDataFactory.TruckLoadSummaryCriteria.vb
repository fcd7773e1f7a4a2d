' Defines typed filter criteria for a truck-load report. Each Set method and property turns a
' value, a comparison operator and a readable label into a filter entry, keyed by the
' vw_TruckLoadsReport view name and a column key, and the getters read those same entries back.
' For each id column there are three routes to one shared entry: a single-value property, a
' multi-value Ids property whose getter returns a list, and a SetXIds method that also builds a
' "Label = (a, b)" description from display codes. The _DataSource properties feed pickers by
' building a model loader from mSysArgs, and return Nothing while mSysArgs is Nothing. A getter
' and a setter only meet on the same entry when they pass the same view name and column key, so
' those strings must stay spelled alike across every member of a field.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Models

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class TruckLoadsReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' String constants for the report's column keys; each value is the exact key text, and for
        ''' CustomerId, OrderId and PalletStatusId the value ends in uppercase ID, so the text
        ''' differs from the member name and code should use the constant rather than retype it.
        ''' </summary>
        Public Class FieldNames
            Public Const PalletNumber As String = "PalletNumber"
            Public Const DriverId As String = "DriverId"
            Public Const DriverCode As String = "DriverCode"
            Public Const Quantity As String = "Quantity"
            Public Const ProductId As String = "ProductId"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const ProductCode As String = "ProductCode"
            Public Const TransportCompanyId As String = "TransportCompanyId"
            Public Const TransportCompanyCode As String = "TransportCompanyCode"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
            Public Const DriverName As String = "DriverName"
            ''' <summary>
            ''' Value is "CustomerID", the same spelling that the summary criteria's customer
            ''' members pass to SetFilter, GetFilterValue and GetFilterParameter.
            ''' </summary>
            Public Const CustomerId As String = "CustomerID"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const PalletId As String = "PalletId"
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const PalletStatusId As String = "PalletStatusID"
            Public Const PalletStatusDescription As String = "PalletStatusDescription"
            Public Const TruckLoadDate As String = "TruckLoadDate"
            Public Const TruckLoadId As String = "TruckLoadId"
        End Class

    End Class

    ''' <summary>
    ''' defines the argument class that provides filter
    ''' values to the ITruckLoadsReportDataSource data source.
    ''' </summary>
    Partial Public Class TruckLoadSummaryCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' View name passed as the table key to every SetFilter, GetFilterValue and
        ''' GetFilterParameter call in this class, so all of its filters target one view; changing
        ''' this constant moves every entry at once.
        ''' </summary>
        Public Const ViewTableName As String = "vw_TruckLoadsReport"

        ''' <summary>
        ''' Parameterless constructor; it adds no filter entries of its own.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds typed criteria over an existing FilterArguments, so entries already held there
        ''' can be read and changed through the members below.
        ''' </summary>
        Public Sub New(args As Torvovia.Core.FilterArguments)
            ' Loading goes through the base class's LoadFromBaseArgs, so what is taken from args
            ' is decided there.
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Sets the pallet number filter with caller-supplied description text instead of the raw
        ''' value. The label is joined to the operator with no space, so SetPalletNumber("P1", "P1")
        ''' gives the description "Pallet Number= P1", while the property setter below gives "Pallet
        ''' Number = P1".
        ''' </summary>
        Public Sub SetPalletNumber(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "PalletNumber", DbType.String,
                    value, arithOperator, "Pallet Number" & arithOperator & " " & description,
                    "PalletNumber")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "PalletNumber">PalletNumber</see> property </summary>
        <DisplayName("Pallet Number")>
        <RadPropertyKey(ViewTableName, "PalletNumber")>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                ' The arithOperator index plays no part on read; the stored value comes back
                ' whatever operator it was set with, and String.Empty is passed as the fallback.
                Return GetFilterValue(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(value As String)
                ' Parameterised property: criteria.PalletNumber("<>") = "P7" stores P7 with
                ' operator <> and the description "Pallet Number <> P7"; leaving out the index
                ' uses "=".
                Call SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator,
                            "Pallet Number " & arithOperator & " " & Convert.ToString(value),
                            "PalletNumber")
            End Set
        End Property

        ''' <summary>
        ''' Single-value driver filter stored as DbType.Int32; it writes the same DriverId entry
        ''' that DriverIds and SetDriverIds use.
        ''' </summary>
        Public Sub SetDriverId(value As Int32, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "DriverId", DbType.Int32,
                    value, arithOperator, "Driver" & arithOperator & " " & description,
                    "DriverId")
        End Sub
        Public Property DriverId(Optional arithOperator As String = "=") As Int32
            Get
                ' Passes 0 as the fallback, so through this getter an absent driver filter and a
                ' driver id of 0 look the same.
                Return GetFilterValue(ViewTableName, "DriverId", 0)
            End Get
            Set(value As Int32)
                ' The description shows the numeric id, e.g. DriverId(">") = 12 gives "Driver >
                ' 12"; SetDriverId is the route for a readable name instead.
                Call SetFilter(ViewTableName, "DriverId", DbType.Int32, value, arithOperator,
                            "Driver " & arithOperator & " " & Convert.ToString(value),
                            "DriverId")
            End Set
        End Property
        ''' <summary>
        ''' Supplies rows for a driver picker. It returns Nothing while mSysArgs is Nothing;
        ''' otherwise it builds a new Driver loader on every read and returns its
        ''' FetchListForComboControl table, with nothing cached here.
        ''' </summary>
        Public ReadOnly Property Driver_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objLoader As New Driver(mSysArgs)
                Return objLoader.FetchListForComboControl()
            End Get
        End Property
        ''' <summary> Gets/Sets the FilterParameter.FieldValues for the <see cref = "DriverId">DriverId</see> property </summary>
        Public Property DriverIds As List(Of Object)
            Get
                ' Reads the whole FilterParameter rather than its value, so that both a single id
                ' and a list can be handled below.
                Dim Params As FilterParameter = GetFilterParameter(ViewTableName, "DriverId")
                ' No driver entry yields an empty list, not Nothing, so callers can enumerate the
                ' result without a null check.
                If Params Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' A list value is copied element by element into a new list, so changing the
                ' returned list leaves the stored filter's list as it was.
                If TypeOf (Params.FieldValue) Is IList Then
                    For Each value In DirectCast(Params.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    ' A scalar, such as one stored through DriverId, is wrapped, so after DriverId
                    ' = 12 this getter returns a one-element list holding 12.
                    values.Add(Params.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' Stores the list with "=" and without the description and trailing arguments the
                ' other setters pass; SetDriverIds is the route that also records a readable
                ' description.
                SetFilter(ViewTableName, "DriverId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Sets the multi-driver filter: values holds the ids that are stored, and codes holds
        ''' display text that is only used to build the description.
        ''' </summary>
        Public Sub SetDriverIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            ' Nothing for codes leaves the description empty, while the ids in values are still
            ' stored.
            If codes Is Nothing Then
                desc = String.Empty
            Else
                ' Codes are joined with ", "; an empty codes list joins to an empty string, so the
                ' check below leaves the description empty instead of producing "Driver = ()".
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then
                    ' For example, codes {"D01", "D02"} give "Driver = (D01, D02)".
                    desc = "Driver = (" & desc & ")"
                End If
            End If
            ' values and codes are not matched against each other here; the description only
            ' reflects what codes holds.
            SetFilter(ViewTableName, "DriverId", DbType.Int32, values, "=", desc, "DriverId")
        End Sub
        ''' <summary>
        ''' Driver code text filter with a caller-supplied description; the label "Driver Code" is
        ''' followed directly by the operator.
        ''' </summary>
        Public Sub SetDriverCode(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "DriverCode", DbType.String,
                    value, arithOperator, "Driver Code" & arithOperator & " " & description,
                    "DriverCode")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "DriverCode">DriverCode</see> property </summary>
        Public Property DriverCode(Optional arithOperator As String = "=") As String
            Get
                ' Its key is "DriverCode", separate from DriverId, so a code filter and an id
                ' filter can both be present.
                Return GetFilterValue(ViewTableName, "DriverCode", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "DriverCode", DbType.String, value, arithOperator,
                           "Driver Code " & arithOperator & " " & Convert.ToString(value),
                           "DriverCode")
            End Set
        End Property
        ''' <summary>
        ''' Quantity is stored as Int32, so ordering operators apply, e.g. SetQuantity(10, "10",
        ''' "&gt;=") stores 10 with operator &gt;= and the description "Quantity&gt;= 10".
        ''' </summary>
        Public Sub SetQuantity(value As Int32, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "Quantity", DbType.Int32,
                    value, arithOperator, "Quantity" & arithOperator & " " & description,
                    "Quantity")
        End Sub
        Public Property Quantity(Optional arithOperator As String = "=") As Int32
            Get
                ' Passes 0 as the fallback, so a Quantity filter set to 0 reads back the same as
                ' no Quantity filter.
                Return GetFilterValue(ViewTableName, "Quantity", 0)
            End Get
            Set(value As Int32)
                ' Quantity("<") = 50 stores the bound 50 with operator < and the description
                ' "Quantity < 50".
                Call SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator,
                            "Quantity " & arithOperator & " " & Convert.ToString(value),
                            "Quantity")
            End Set
        End Property
        ''' <summary>
        ''' Single-value product filter; it shares the ProductId entry with ProductIds and
        ''' SetProductIds.
        ''' </summary>
        Public Sub SetProductId(value As Int32, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "ProductId", DbType.Int32,
                    value, arithOperator, "Product" & arithOperator & " " & description,
                    "ProductId")
        End Sub
        Public Property ProductId(Optional arithOperator As String = "=") As Int32
            Get
                ' Passes 0 as the fallback; the operator index is not used on read.
                Return GetFilterValue(ViewTableName, "ProductId", 0)
            End Get
            Set(value As Int32)
                Call SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator,
                            "Product " & arithOperator & " " & Convert.ToString(value),
                            "ProductId")
            End Set
        End Property
        ''' <summary>
        ''' Product picker rows, built the same way as Driver_DataSource but with a Product loader;
        ''' Nothing while mSysArgs is Nothing.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objLoader As New Product(mSysArgs)
                Return objLoader.FetchListForComboControl()
            End Get
        End Property
        ''' <summary> Gets/Sets the FilterParameter.FieldValues for the <see cref = "ProductId">ProductId</see> property </summary>
        Public Property ProductIds As List(Of Object)
            Get
                ' Same read-back rules as DriverIds: no entry gives an empty list, a list value is
                ' copied, and a scalar is wrapped.
                Dim Params As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
                If Params Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf (Params.FieldValue) Is IList Then
                    For Each value In DirectCast(Params.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(Params.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' The operator is fixed at "=", and the whole list is handed to SetFilter as the
                ' value of one entry.
                SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' codes {"P1"} give "Product = (P1)"; codes that are Nothing or join to an empty string
        ''' leave the description empty.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes Is Nothing Then
                desc = String.Empty
            Else
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then
                    desc = "Product = (" & desc & ")"
                End If
            End If
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", desc, "ProductId")
        End Sub
        ''' <summary>
        ''' Product description text filter; its label "Product Description" is followed directly by
        ''' the operator.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "ProductDescription", DbType.String,
                    value, arithOperator, "Product Description" & arithOperator & " " & description,
                    "ProductDescription")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "ProductDescription">ProductDescription</see> property </summary>
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is passed as the fallback when no product description filter is
                ' held.
                Return GetFilterValue(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator,
                           "Product Description " & arithOperator & " " & Convert.ToString(value),
                           "ProductDescription")
            End Set
        End Property
        ''' <summary>
        ''' Variety code filter stored as DbType.String under its own key, separate from VarietyId.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "VarietyCode", DbType.String,
                    value, arithOperator, "Variety Code" & arithOperator & " " & description,
                    "VarietyCode")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "VarietyCode">VarietyCode</see> property </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is passed as the fallback; the operator index is not read.
                Return GetFilterValue(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator,
                           "Variety Code " & arithOperator & " " & Convert.ToString(value),
                           "VarietyCode")
            End Set
        End Property
        ''' <summary>
        ''' Variety description text filter with caller-supplied description text.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "VarietyDescription", DbType.String,
                    value, arithOperator, "Variety Description" & arithOperator & " " & description,
                    "VarietyDescription")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "VarietyDescription">VarietyDescription</see> property </summary>
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator,
                           "Variety Description " & arithOperator & " " & Convert.ToString(value),
                           "VarietyDescription")
            End Set
        End Property
        ''' <summary>
        ''' Single-value produce filter; it shares the ProduceId entry with ProduceIds and
        ''' SetProduceIds.
        ''' </summary>
        Public Sub SetProduceId(value As Int32, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "ProduceId", DbType.Int32,
                    value, arithOperator, "Produce" & arithOperator & " " & description,
                    "ProduceId")
        End Sub
        Public Property ProduceId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(ViewTableName, "ProduceId", 0)
            End Get
            Set(value As Int32)
                ' For example, ProduceId = 3 gives the description "Produce = 3".
                Call SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator,
                            "Produce " & arithOperator & " " & Convert.ToString(value),
                            "ProduceId")
            End Set
        End Property
        ''' <summary>
        ''' Produce picker rows from a new Produce loader on each read; Nothing while mSysArgs is
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objLoader As New Produce(mSysArgs)
                Return objLoader.FetchListForComboControl()
            End Get
        End Property
        ''' <summary> Gets/Sets the FilterParameter.FieldValues for the <see cref = "ProduceId">ProduceId</see> property </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                ' An unset produce filter gives an empty list, and a scalar stored through
                ' ProduceId comes back as a one-element list.
                Dim Params As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
                If Params Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf (Params.FieldValue) Is IList Then
                    For Each value In DirectCast(Params.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(Params.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Produce codes {"A", "B"} give "Produce = (A, B)"; codes that are Nothing give no
        ''' description.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes Is Nothing Then
                desc = String.Empty
            Else
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then
                    desc = "Produce = (" & desc & ")"
                End If
            End If
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", desc, "ProduceId")
        End Sub
        ''' <summary>
        ''' Produce code text filter, stored under its own key beside ProduceId and
        ''' ProduceDescription.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "ProduceCode", DbType.String,
                    value, arithOperator, "Produce Code" & arithOperator & " " & description,
                    "ProduceCode")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "ProduceCode">ProduceCode</see> property </summary>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator,
                           "Produce Code " & arithOperator & " " & Convert.ToString(value),
                           "ProduceCode")
            End Set
        End Property
        ''' <summary>
        ''' Produce description text filter with caller-supplied description text.
        ''' </summary>
        Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "ProduceDescription", DbType.String,
                    value, arithOperator, "Produce Description" & arithOperator & " " & description,
                    "ProduceDescription")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "ProduceDescription">ProduceDescription</see> property </summary>
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator,
                           "Produce Description " & arithOperator & " " & Convert.ToString(value),
                           "ProduceDescription")
            End Set
        End Property
        ''' <summary>
        ''' Single-value variety filter; it shares the VarietyId entry with VarietyIds and
        ''' SetVarietyIds.
        ''' </summary>
        Public Sub SetVarietyId(value As Int32, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "VarietyId", DbType.Int32,
                    value, arithOperator, "Variety" & arithOperator & " " & description,
                    "VarietyId")
        End Sub
        Public Property VarietyId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(ViewTableName, "VarietyId", 0)
            End Get
            Set(value As Int32)
                Call SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator,
                            "Variety " & arithOperator & " " & Convert.ToString(value),
                            "VarietyId")
            End Set
        End Property
        ''' <summary>
        ''' Variety picker rows from a new Variety loader on each read; Nothing while mSysArgs is
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objLoader As New Variety(mSysArgs)
                Return objLoader.FetchListForComboControl()
            End Get
        End Property
        ''' <summary> Gets/Sets the FilterParameter.FieldValues for the <see cref = "VarietyId">VarietyId</see> property </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                ' Same read-back rules as the other Ids getters, applied to the VarietyId entry.
                Dim Params As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
                If Params Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf (Params.FieldValue) Is IList Then
                    For Each value In DirectCast(Params.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(Params.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' codes {"V1", "V2"} give "Variety = (V1, V2)"; only values are stored as the filter.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes Is Nothing Then
                desc = String.Empty
            Else
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then
                    desc = "Variety = (" & desc & ")"
                End If
            End If
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", desc, "VarietyId")
        End Sub
        ''' <summary>
        ''' Product code text filter under the ProductCode key, separate from ProductId, so both can
        ''' be set at once.
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "ProductCode", DbType.String,
                    value, arithOperator, "Product Code" & arithOperator & " " & description,
                    "ProductCode")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "ProductCode">ProductCode</see> property </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator,
                           "Product Code " & arithOperator & " " & Convert.ToString(value),
                           "ProductCode")
            End Set
        End Property
        ''' <summary>
        ''' Single-value transport company filter; it shares the TransportCompanyId entry with
        ''' TransportCompanyIds and SetTransportCompanyIds.
        ''' </summary>
        Public Sub SetTransportCompanyId(value As Int32, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32,
                    value, arithOperator, "Transport Company" & arithOperator & " " & description,
                    "TransportCompanyId")
        End Sub
        Public Property TransportCompanyId(Optional arithOperator As String = "=") As Int32
            Get
                ' Passes 0 as the fallback, so an absent filter and an id of 0 read the same.
                Return GetFilterValue(ViewTableName, "TransportCompanyId", 0)
            End Get
            Set(value As Int32)
                Call SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, arithOperator,
                            "Transport Company " & arithOperator & " " & Convert.ToString(value),
                            "TransportCompanyId")
            End Set
        End Property
        ''' <summary>
        ''' Transport company picker rows from a new TransportCompany loader on each read; Nothing
        ''' while mSysArgs is Nothing.
        ''' </summary>
        Public ReadOnly Property TransportCompany_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objLoader As New TransportCompany(mSysArgs)
                Return objLoader.FetchListForComboControl()
            End Get
        End Property
        ''' <summary> Gets/Sets the FilterParameter.FieldValues for the <see cref = "TransportCompanyId">TransportCompanyId</see> property </summary>
        Public Property TransportCompanyIds As List(Of Object)
            Get
                ' An unset entry gives an empty list; otherwise the stored list is copied, or a
                ' single id is wrapped.
                Dim Params As FilterParameter = GetFilterParameter(ViewTableName, "TransportCompanyId")
                If Params Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf (Params.FieldValue) Is IList Then
                    For Each value In DirectCast(Params.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(Params.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' codes {"T1", "T2"} give "Transport Company = (T1, T2)"; codes that are Nothing give an
        ''' empty description.
        ''' </summary>
        Public Sub SetTransportCompanyIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes Is Nothing Then
                desc = String.Empty
            Else
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then
                    desc = "Transport Company = (" & desc & ")"
                End If
            End If
            SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, values, "=", desc, "TransportCompanyId")
        End Sub
        ''' <summary>
        ''' Transport company code text filter; the label is followed directly by the operator.
        ''' </summary>
        Public Sub SetTransportCompanyCode(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "TransportCompanyCode", DbType.String,
                    value, arithOperator, "Transport Company Code" & arithOperator & " " & description,
                    "TransportCompanyCode")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "TransportCompanyCode">TransportCompanyCode</see> property </summary>
        Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "TransportCompanyCode", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator,
                           "Transport Company Code " & arithOperator & " " & Convert.ToString(value),
                           "TransportCompanyCode")
            End Set
        End Property
        ''' <summary>
        ''' Transport company description text filter with caller-supplied description text.
        ''' </summary>
        Public Sub SetTransportCompanyDescription(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String,
                    value, arithOperator, "Transport Company Description" & arithOperator & " " & description,
                    "TransportCompanyDescription")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "TransportCompanyDescription">TransportCompanyDescription</see> property </summary>
        Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator,
                           "Transport Company Description " & arithOperator & " " & Convert.ToString(value),
                           "TransportCompanyDescription")
            End Set
        End Property
        ''' <summary>
        ''' Driver name text filter under its own DriverName key, apart from the DriverId and
        ''' DriverCode entries.
        ''' </summary>
        Public Sub SetDriverName(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "DriverName", DbType.String,
                    value, arithOperator, "Driver Name" & arithOperator & " " & description,
                    "DriverName")
        End Sub
        ''' <summary> Gets/Sets the FilterParameter for the <see cref = "DriverName">DriverName</see> property </summary>
        Public Property DriverName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DriverName", String.Empty)
            End Get
            Set(value As String)
                Call SetFilter(ViewTableName, "DriverName", DbType.String, value, arithOperator,
                           "Driver Name " & arithOperator & " " & Convert.ToString(value),
                           "DriverName")
            End Set
        End Property
        ''' <summary>
        ''' The customer key is "CustomerID" with uppercase ID, and every customer id member here
        ''' uses that same spelling; keep them in step when changing any one of them.
        ''' </summary>
        Public Sub SetCustomerId(value As Int32, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "CustomerID", DbType.Int32,
                    value, arithOperator, "Customer" & arithOperator & " " & description,
                    "CustomerID")
        End Sub
        Public Property CustomerId(Optional arithOperator As String = "=") As Int32
            Get
                ' Passes 0 as the fallback, so an absent customer filter reads as 0.
                Return GetFilterValue(ViewTableName, "CustomerID", 0)
            End Get
            Set(value As Int32)
                Call SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator,
                            "Customer " & arithOperator & " " & Convert.ToString(value),
                            "CustomerID")
            End Set
        End Property
        ''' <summary>
        ''' Customer picker rows from a new Customer loader on each read; Nothing while mSysArgs is
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim objLoader As New Customer(mSysArgs)
                Return objLoader.FetchListForComboControl()
            End Get
        End Property
        ''' <summary> Gets/Sets the FilterParameter.FieldValues for the <see cref = "CustomerId">CustomerId</see> property </summary>
        Public Property CustomerIds As List(Of Object)
            Get
                ' Reads the "CustomerID" entry with the same empty-list, copy-list and wrap-scalar
                ' rules as the other Ids getters.
                Dim Params As FilterParameter = GetFilterParameter(ViewTableName, "CustomerID")
                If Params Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf (Params.FieldValue) Is IList Then
                    For Each value In DirectCast(Params.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(Params.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' codes {"C1"} give "Customer = (C1)"; the ids in values are stored whether or not codes
        ''' is given.
        ''' </summary>
        Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes Is Nothing Then
                desc = String.Empty
            Else
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then
                    desc = "Customer = (" & desc & ")"
                End If
            End If
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", desc, "CustomerID")
        End Sub
        ''' <summary>
        ''' Customer code text filter with caller-supplied description text; the label is followed
        ''' directly by the operator.
        ''' </summary>
        Public Sub SetCustomerCode(value As String, description As String, Optional arithOperator As String = "=")
            Call SetFilter(ViewTableName, "CustomerCode", DbType.String,
                    value, arithOperator, "Customer Code" & arithOperator & " " & description,
                    "CustomerCode")
        End Sub
        ''' <summary> Gets the FilterParameter for the <see cref = "CustomerCode">CustomerCode</see> property </summary>
        Public Property CustomerCode(Optional arithOperator As String = "=") As String
            Get
                ' The getter uses the literal "CustomerCode" while the setter uses
                ' FieldNames.CustomerCode, so both must hold the same text for a stored value to
                ' read back.
                Return GetFilterValue(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Names the column through the FieldNames constant for both key arguments; e.g.
                ' CustomerCode("=") = "C9" stores C9 with the description "Customer Code = C9".
                SetFilter(ViewTableName, FieldNames.CustomerCode, DbType.String, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerCode)
            End Set
        End Property

    End Class

End Class
