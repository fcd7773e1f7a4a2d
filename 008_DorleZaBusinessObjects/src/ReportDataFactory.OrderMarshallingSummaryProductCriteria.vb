' Holds the filter arguments for the order marshalling summary report, as a class nested inside
' ReportDataFactory. Its typed properties and Set methods read and write column filters on
' ViewTableName through helpers inherited from FilterArguments. Columns follow a few shapes. Most
' have a single-value property with an optional comparison operator and a Set method that takes a
' caller's description. Five ID columns add a list property and a Set…Ids method that builds a
' "Label = (codes)" description, and four of those add a _DataSource property that returns combo
' rows once mSysArgs is set. The two date columns add dynamic-parameter and from/to range members.
' A getter and setter of one column are linked only by the identical column string they pass,
' brackets included.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core


Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Arguments for report Order Marshalling - Summmary"

    Partial Public Class OrderMarshallingSummaryReportCriteriaArguments
        Inherits FilterArguments

#Region "View field constants, fields and properties"

        ' ReSharper disable once MemberCanBePrivate.Global

        ' every field or method in here should start with the
        ' ViewTable name 
#Region "Customer Filter Property"
        ''' <summary>
        ''' Returns a fresh list of the CustomerID filter's values. The list setter below passes no
        ''' description or parameter name, while SetCustomerIds supplies both, so use that method
        ''' when the filter must carry readable text.
        ''' </summary>
        Public Property CustomerIds() As List(Of Object)
            Get
                Dim aFilterParameter As FilterParameter =
                        GetFilterParameter(ViewTableName, "CustomerID")
                ' A missing CustomerID filter gives an empty list rather than Nothing, so callers
                ' can loop over the result without a null check.
                If aFilterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' A multi-value filter's IList is copied item by item. Any other stored value,
                ' such as a single Int32, becomes a one-item list. A FieldValue of Nothing is not
                ' an IList, so it comes back as a list holding one Nothing item.
                If TypeOf aFilterParameter.FieldValue Is IList Then
                    For Each value In CType(aFilterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(aFilterParameter.FieldValue)
                End If
                ' The list is built here, so adding or removing items on it leaves the stored
                ' filter as it was. Assign the property to change the filter.
                Return values
            End Get
            Set(value As List(Of Object))
                ' The whole list goes to SetFilter with DbType.Int32 and a single "=" operator.
                ' How a list is matched against that operator is left to the base class.
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values are the IDs passed as the filter value, and codes feed only the description text.
        ''' The method never compares the two lists, so their counts or order may differ.
        ''' </summary>
        Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
            Dim aDerivedDescription As String
            ' Worked example: codes holding "C1" and "C7" join to "C1, C7", and the label turns
            ' this into "Customer = (C1, C7)".
            If codes IsNot Nothing Then
                aDerivedDescription = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, fails this length test and leaves
                ' the description empty, the same result as passing Nothing for codes.
                If Len(aDerivedDescription) > 0 Then _
                    aDerivedDescription = "Customer = (" & aDerivedDescription & ")"
            Else
                aDerivedDescription = String.Empty
            End If
            ' The last argument sits in the position that the date range setters fill from
            ' GetFromParameterName and GetToParameterName. Here it equals the column string
            ' "CustomerID".
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=",
                      aDerivedDescription, "CustomerID")
        End Sub


#End Region

#Region "Product filter property"

        ''' <summary>
        ''' Single-value ProductId filter with any comparison operator. The description is appended
        ''' after the operator, so value 12, description "Apples" and "&gt;" produce the text
        ''' "Product&gt; Apples".
        ''' </summary>
        Public Sub SetProductId(value As Int32,
                                description As String,
                                Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value,
                      arithOperator,
                      "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary>
        ''' The Product id
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Int32
            Get
                ' Reads the stored value typed as Int32. arithOperator is not used by the getter;
                ' only the setter passes it on.
                Return GetFilterValue(Of Int32)(ViewTableName, "ProductId")
            End Get
            Set(value As Int32)

                ' Unlike SetProductId, the description is built from the number itself. Value 12
                ' with the default operator gives "Product = 12".
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value,
                          arithOperator,
                          "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")

            End Set
        End Property

        ''' <summary>
        ''' Rows for a product pick list. Returns Nothing, not an empty table, while mSysArgs has
        ''' not been set.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                ' A new Product object is created on every read and the table is not cached, so
                ' each read calls FetchListForComboControl again.
                Return New Product(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Uses the same "ProductId" column string as ProductId and SetProductId, so the
        ''' single-value and list forms pass the same key to GetFilterParameter and SetFilter.
        ''' </summary>
        Public Property ProductIds() As List(Of Object)
            Get
                Dim aFilterParameter As FilterParameter =
                        GetFilterParameter(ViewTableName, "ProductId")
                ' A missing filter gives an empty list. A single stored Int32 is wrapped below as
                ' a one-item list.
                If aFilterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf aFilterParameter.FieldValue Is IList Then
                    For Each value In CType(aFilterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(aFilterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same description rule as SetCustomerIds with the label "Product". For example, codes
        ''' "P1" and "P2" give "Product = (P1, P2)", and Nothing or an empty list leaves the
        ''' description empty.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim aDerivedDescription As String
            If codes IsNot Nothing Then
                aDerivedDescription = String.Join(", ", codes)
                If Len(aDerivedDescription) > 0 Then _
                    aDerivedDescription = "Product = (" & aDerivedDescription & ")"
            Else
                aDerivedDescription = String.Empty
            End If
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values,
                      "=", aDerivedDescription, "ProductId")
        End Sub
#End Region


#Region "Order Type filter property"

        ''' <summary>
        ''' Order type members use the column string "OrderTypeID" with a capital ID. Every getter
        ''' and setter in this region must keep that exact spelling to address the same filter.
        ''' </summary>
        Public Sub SetOrderTypeId(value As Int32,
                                  description As String,
                                  Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value,
                      arithOperator,
                      "Order Type" & arithOperator & " " & description, "OrderTypeID")
        End Sub

        ''' <summary>
        ''' The Order Type id
        ''' </summary>
        Public Property OrderTypeId(Optional arithOperator As String = "=") As Int32
            Get
                ' Typed read of the OrderTypeID value; the operator argument is ignored when
                ' reading.
                Return GetFilterValue(Of Int32)(ViewTableName, "OrderTypeID")
            End Get
            Set(value As Int32)

                ' Value 3 with operator "<>" gives the description "Order Type <> 3".
                SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value,
                          arithOperator,
                          "Order Type " & arithOperator & " " & Convert.ToString(value), "OrderTypeID")

            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set; otherwise builds a new OrderType each time and
        ''' returns its combo-control table.
        ''' </summary>
        Public ReadOnly Property OrderType_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New OrderType(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Unpacks the stored OrderTypeID value the same way as CustomerIds: an IList is copied, a
        ''' single value is wrapped, and a missing filter gives an empty list.
        ''' </summary>
        Public Property OrderTypeIds() As List(Of Object)
            Get
                Dim aFilterParameter As FilterParameter =
                        GetFilterParameter(ViewTableName, "OrderTypeID")
                If aFilterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf aFilterParameter.FieldValue Is IList Then
                    For Each value In CType(aFilterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(aFilterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' codes 3 and 4 produce "Order Type = (3, 4)". The values list is passed to SetFilter
        ''' unchanged, whatever the codes hold.
        ''' </summary>
        Public Sub SetOrderTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim aDerivedDescription As String
            If codes IsNot Nothing Then
                aDerivedDescription = String.Join(", ", codes)
                If Len(aDerivedDescription) > 0 Then _
                    aDerivedDescription = "Order Type = (" & aDerivedDescription & ")"
            Else
                aDerivedDescription = String.Empty
            End If
            SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, values,
                      "=", aDerivedDescription, "OrderTypeID")
        End Sub
#End Region


#Region "Order Status filter property"

        ''' <summary>
        ''' Order status single-value filter on column "OrderStatusID". The caller's description
        ''' follows the operator, with no space inserted before the operator.
        ''' </summary>
        Public Sub SetOrderStatusId(value As Int32,
                                description As String,
                                Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderStatusID", DbType.Int32, value,
                      arithOperator,
                      "Order Status" & arithOperator & " " & description, "OrderStatusID")
        End Sub

        ''' <summary>
        ''' The Order Status id
        ''' </summary>
        Public Property OrderStatusId(Optional arithOperator As String = "=") As Int32
            Get
                ' Typed Int32 read of the OrderStatusID filter.
                Return GetFilterValue(Of Int32)(ViewTableName, "OrderStatusID")
            End Get
            Set(value As Int32)

                ' The description comes from Convert.ToString of the ID, so it shows the number,
                ' not a status name.
                SetFilter(ViewTableName, "OrderStatusID", DbType.Int32, value,
                          arithOperator,
                          "Order Status " & arithOperator & " " & Convert.ToString(value), "OrderStatusID")

            End Set
        End Property

        ''' <summary>
        ''' Builds an OrderStatus lookup table for a combo box on each read; Nothing when mSysArgs
        ''' is missing.
        ''' </summary>
        Public ReadOnly Property OrderStatus_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New OrderStatus(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' The list form of the OrderStatusID filter, with the same copy and wrap rules as the
        ''' other …Ids getters.
        ''' </summary>
        Public Property OrderStatusIds() As List(Of Object)
            Get
                Dim aFilterParameter As FilterParameter =
                        GetFilterParameter(ViewTableName, "OrderStatusID")
                If aFilterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf aFilterParameter.FieldValue Is IList Then
                    For Each value In CType(aFilterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(aFilterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "OrderStatusID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Label "Order Status". For example, codes "OPEN" and "HELD" give "Order Status = (OPEN,
        ''' HELD)".
        ''' </summary>
        Public Sub SetOrderStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim aDerivedDescription As String
            If codes IsNot Nothing Then
                aDerivedDescription = String.Join(", ", codes)
                If Len(aDerivedDescription) > 0 Then _
                    aDerivedDescription = "Order Status = (" & aDerivedDescription & ")"
            Else
                aDerivedDescription = String.Empty
            End If
            SetFilter(ViewTableName, "OrderStatusID", DbType.Int32, values,
                      "=", aDerivedDescription, "OrderStatusID")
        End Sub
#End Region


#Region "Customer Group filter property"

        ''' <summary>
        ''' Customer group filter on column "CustomerGroupID", using the caller's description and an
        ''' optional operator.
        ''' </summary>
        Public Sub SetCustomerGroupId(value As Int32,
                                  description As String,
                                  Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value,
                      arithOperator,
                      "Customer Group" & arithOperator & " " & description, "CustomerGroupID")
        End Sub

        ''' <summary>
        ''' The Customer Group id
        ''' </summary>
        Public Property CustomerGroupId(Optional arithOperator As String = "=") As Int32
            Get
                ' Typed Int32 read of the CustomerGroupID filter.
                Return GetFilterValue(Of Int32)(ViewTableName, "CustomerGroupID")
            End Get
            Set(value As Int32)

                SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value,
                          arithOperator,
                          "Customer Group " & arithOperator & " " & Convert.ToString(value), "CustomerGroupID")

            End Set
        End Property

        ''' <summary>
        ''' Combo rows for customer groups, fetched from a new CustomerGroup object on each read;
        ''' Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property CustomerGroup_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New CustomerGroup(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view of the CustomerGroupID filter; the returned list is a copy, so editing it
        ''' changes nothing stored.
        ''' </summary>
        Public Property CustomerGroupIds() As List(Of Object)
            Get
                Dim aFilterParameter As FilterParameter =
                        GetFilterParameter(ViewTableName, "CustomerGroupID")
                If aFilterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf aFilterParameter.FieldValue Is IList Then
                    For Each value In CType(aFilterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(aFilterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Label "Customer Group". An empty or Nothing codes list leaves the description empty,
        ''' while values are still applied.
        ''' </summary>
        Public Sub SetCustomerGroupIds(values As List(Of Object), codes As List(Of Object))
            Dim aDerivedDescription As String
            If codes IsNot Nothing Then
                aDerivedDescription = String.Join(", ", codes)
                If Len(aDerivedDescription) > 0 Then _
                    aDerivedDescription = "Customer Group = (" & aDerivedDescription & ")"
            Else
                aDerivedDescription = String.Empty
            End If
            SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, values,
                      "=", aDerivedDescription, "CustomerGroupID")
        End Sub
#End Region

#Region "ItemNo Property"

        ''' <summary>
        ''' Text filter on the column string "[Item No]", whose brackets are part of the name, while
        ''' the final argument "ItemNo" has none. The column string and name string are kept apart
        ''' for that reason.
        ''' </summary>
        Public Sub SetItemNo(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            ' The description label "[ Item  No]" is a separate literal from the column string, so
            ' editing one does not change the other.
            SetFilter(ViewTableName, "[Item No]", DbType.String, value, arithOperator, _
                     "[ Item  No]" & arithOperator & " " & description,
                     "ItemNo")
        End Sub

        ''' <summary>
        ''' The Item No
        ''' </summary>
        ''' <remarks>This is the sku</remarks>
        Public Property ItemNo(Optional arithOperator As String = "=") As String
            Get
                ' Must pass exactly the same bracketed string as the setters, or the getter and
                ' setters name different filters.
                Return GetFilterValue(Of String)(ViewTableName, "[Item No]")
            End Get
            Set(value As String)

                ' Convert.ToString returns a String value unchanged, so "AB-1" gives "[ Item  No]
                ' = AB-1". A Nothing value contributes nothing after the operator.
                SetFilter(ViewTableName, "[Item No]", DbType.String, value,
                       arithOperator, "[ Item  No] " & arithOperator & " " & Convert.ToString(value), "ItemNo")

            End Set
        End Property


#End Region

#Region "ItemDescription Property"

        ''' <summary>
        ''' Item description text filter, with the bracketed column "[Item Description]" and the
        ''' name "ItemDescription".
        ''' </summary>
        Public Sub SetItemDescription(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "[Item Description]", DbType.String, value, arithOperator, _
                     "[ Item  Description]" & arithOperator & " " & description,
                     "ItemDescription")
        End Sub

        ''' <summary>
        ''' The Item Product Description
        ''' </summary>
        ''' <remarks>This is the effective product description of line item</remarks>
        Public Property ItemDescription(Optional arithOperator As String = "=") As String
            Get
                ' Returns the stored text typed as String; the arithOperator argument is only used
                ' by the setter.
                Return GetFilterValue(Of String)(ViewTableName, "[Item Description]")
            End Get
            Set(value As String)

                SetFilter(ViewTableName, "[Item Description]", DbType.String, value,
                       arithOperator, "[ Item  Description] " & arithOperator & " " & Convert.ToString(value), "ItemDescription")

            End Set
        End Property


#End Region

#Region "ProductDescription Property"

        ''' <summary>
        ''' Product description text filter on "[Product Description]". It is a different column
        ''' string from "[Item Description]", so the two filters are independent keys.
        ''' </summary>
        Public Sub SetProductDescription(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "[Product Description]", DbType.String, value, arithOperator, _
                     "[ Product  Description]" & arithOperator & " " & description,
                     "ProductDescription")
        End Sub

        ''' <summary>
        ''' The Product Description
        ''' </summary>
        ''' <remarks>This is the descripition of the Produce-Size combination</remarks>
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                ' Same bracketed string as both setters in this region.
                Return GetFilterValue(Of String)(ViewTableName, "[Product Description]")
            End Get
            Set(value As String)

                SetFilter(ViewTableName, "[Product Description]", DbType.String, value,
                       arithOperator, "[ Product  Description] " & arithOperator & " " & Convert.ToString(value), "ProductDescription")

            End Set
        End Property


#End Region

#Region "ProductCode Property"

        ''' <summary>
        ''' Product code text filter. The column string "[Product Code]" and the name "ProductCode"
        ''' differ only by brackets and the space.
        ''' </summary>
        Public Sub SetProductCode(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "[Product Code]", DbType.String, value, arithOperator, _
                     "[ Product  Code]" & arithOperator & " " & description,
                     "ProductCode")
        End Sub

        ''' <summary>
        ''' The Product Short Description
        ''' </summary>
        ''' <remarks>This is the concatenation of the Produce-Size codes</remarks>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                ' Typed String read of the "[Product Code]" filter.
                Return GetFilterValue(Of String)(ViewTableName, "[Product Code]")
            End Get
            Set(value As String)

                SetFilter(ViewTableName, "[Product Code]", DbType.String, value,
                       arithOperator, "[ Product  Code] " & arithOperator & " " & Convert.ToString(value), "ProductCode")

            End Set
        End Property


#End Region


#Region "Product Property"

        ''' <summary>
        ''' Text filter on the unbracketed column "Product". This is a different column string and
        ''' DbType from the integer "ProductId" filter, so setting one passes a different key from
        ''' the other.
        ''' </summary>
        Public Sub SetProduct(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "Product", DbType.String, value, arithOperator, _
                     "Product" & arithOperator & " " & description,
                     "Product")
        End Sub

        ''' <summary>
        ''' The Product 
        ''' </summary>
        ''' <remarks>This is the concatenation of label field of Produce-Size linked fields</remarks>
        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                ' Reads the "Product" text filter, not the ProductId integer.
                Return GetFilterValue(Of String)(ViewTableName, "Product")
            End Get
            Set(value As String)

                SetFilter(ViewTableName, "Product", DbType.String, value,
                       arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "Product")

            End Set
        End Property


#End Region

#Region "DeliverySuburb Property"

        ''' <summary>
        ''' Delivery suburb text filter on "[Delivery Suburb]". The description format matches the
        ''' other bracketed text columns.
        ''' </summary>
        Public Sub SetDeliverySuburb(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "[Delivery Suburb]", DbType.String, value, arithOperator, _
                     "[ Delivery  Suburb]" & arithOperator & " " & description,
                     "DeliverySuburb")
        End Sub

        ''' <summary>
        ''' The Delivery Suburb
        ''' </summary>
        ''' <remarks>As it says</remarks>
        Public Property DeliverySuburb(Optional arithOperator As String = "=") As String
            Get
                ' Same bracketed string as both setters in this region.
                Return GetFilterValue(Of String)(ViewTableName, "[Delivery Suburb]")
            End Get
            Set(value As String)

                SetFilter(ViewTableName, "[Delivery Suburb]", DbType.String, value,
                       arithOperator, "[ Delivery  Suburb] " & arithOperator & " " & Convert.ToString(value), "DeliverySuburb")

            End Set
        End Property


#End Region

#Region "DeliveryCity Property"

        ''' <summary>
        ''' Delivery city text filter on "[Delivery City]". With operator "&lt;&gt;" and description
        ''' "North", the text is "[ Delivery  City]&lt;&gt; North".
        ''' </summary>
        Public Sub SetDeliveryCity(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "[Delivery City]", DbType.String, value, arithOperator, _
                     "[ Delivery  City]" & arithOperator & " " & description,
                     "DeliveryCity")
        End Sub

        ''' <summary>
        ''' The Delivery City
        ''' </summary>
        ''' <remarks>As it says</remarks>
        Public Property DeliveryCity(Optional arithOperator As String = "=") As String
            Get
                ' Typed String read of the "[Delivery City]" filter.
                Return GetFilterValue(Of String)(ViewTableName, "[Delivery City]")
            End Get
            Set(value As String)

                SetFilter(ViewTableName, "[Delivery City]", DbType.String, value,
                       arithOperator, "[ Delivery  City] " & arithOperator & " " & Convert.ToString(value), "DeliveryCity")

            End Set
        End Property


#End Region

#Region "PalletSpaces Property"

        ''' <summary>
        ''' Decimal filter on "[Pallet Spaces]" with DbType.Decimal. The caller's description is
        ''' used as given.
        ''' </summary>
        Public Sub SetPalletSpaces(
             value As Decimal,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "[Pallet Spaces]", DbType.Decimal, value, arithOperator, _
                     "[ Pallet  Spaces]" & arithOperator & " " & description,
                     "PalletSpaces")
        End Sub

        ''' <summary>
        ''' The Pallet Spaces
        ''' </summary>
        Public Property PalletSpaces(Optional arithOperator As String = "=") As Decimal
            Get
                ' Typed Decimal read; the generic type here must match the Decimal passed in by
                ' the setters.
                Return GetFilterValue(Of Decimal)(ViewTableName, "[Pallet Spaces]")
            End Get
            Set(value As Decimal)

                ' Convert.ToString formats the decimal with the current culture, so 2.5 appears as
                ' "2,5" in the description under a comma-decimal culture.
                SetFilter(ViewTableName, "[Pallet Spaces]", DbType.Decimal, value,
                       arithOperator, "[ Pallet  Spaces] " & arithOperator & " " & Convert.ToString(value), "PalletSpaces")

            End Set
        End Property


#End Region

#Region "DespatchDate Property"

        ''' <summary>
        ''' The column "DespatchDate" has no brackets. The plain, dynamic, from and to members below
        ''' all name this same column and differ in operator and parameter name.
        ''' </summary>
        Public Sub SetDespatchDate(
             value As Date,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, _
                     "Despatch Date" & arithOperator & " " & description,
                     "DespatchDate")
        End Sub

        ''' <summary>
        ''' The Despatch date
        ''' </summary>
        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                ' Reads the plain "DespatchDate" filter. The range bounds are read by
                ' FromDespatchDate and ToDespatchDate, which name their parameters explicitly.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate")
            End Get
            Set(value As Date)

                ' Convert.ToString of a Date uses the current culture's general format, time part
                ' included, unlike the range members, which use ToShortDateString.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value,
                       arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")

            End Set
        End Property

        ''' <summary>
        ''' Does the filter have dynamic selection for DespatchDate field
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            ' Checks only the "DespatchDate" column of ViewTableName. ArrivalDate has its own
            ' check with the bracketed name.
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function


        ''' <summary>
        ''' The DynamicParameterType of the DespatchDate filter parameter 
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                ' Returns the dynamic parameter's type ID. A missing dynamic parameter returns
                ' String.Empty, so callers test for an empty string rather than Nothing.
                Dim aFilterParameter As DynamicFilterParameter = _
                    GetDynamicFilterParameter(ViewTableName, "DespatchDate")

                If aFilterParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return aFilterParameter.DynamicParameterTypeID
                End If
            End Get

            Set(ByVal value As String)
                ' Passes the type ID string with DbType.DateTime and the name "DespatchDate" to
                ' SetDynamicFilter.
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property

        Public Sub SetDespatchDateDateRange(fromDate As Date, toDate As Date)
            ' Sets both bounds in one call, each with its own description. ToShortDateString
            ' follows the current culture. The method does not check that fromDate is on or before
            ' toDate.
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString(), "Despatch Date <= " & toDate.ToShortDateString())
        End Sub

        Public Property FromDespatchDate() As Date
            Get
                ' Reads the lower bound by the name from GetFromParameterName("DespatchDate"),
                ' with Constants.EmptyDateValue as the fourth argument.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The lower bound uses ">=" and a From parameter name, so it can coexist with the
                ' "<=" upper bound on the same column under a different name.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
            End Set
        End Property

        Public Property ToDespatchDate() As Date
            Get
                ' Mirror of FromDespatchDate for the upper bound, using the name from
                ' GetToParameterName.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The upper bound with "<="; the description shows only the short date, so any
                ' time part of value is not displayed.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
            End Set
        End Property

#End Region

#Region "ArrivalDate Property"

        ''' <summary>
        ''' Mirrors the DespatchDate members, but every call uses the bracketed column "[Arrival
        ''' Date]" with "ArrivalDate" as the name argument.
        ''' </summary>
        Public Sub SetArrivalDate(
             value As Date,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "[Arrival Date]", DbType.DateTime, value, arithOperator, _
                     "[ Arrival  Date]" & arithOperator & " " & description,
                     "ArrivalDate")
        End Sub

        ''' <summary>
        ''' The Delivery date
        ''' </summary>
        Public Property ArrivalDate(Optional arithOperator As String = "=") As Date
            Get
                ' Typed Date read of the plain "[Arrival Date]" filter.
                Return GetFilterValue(Of Date)(ViewTableName, "[Arrival Date]")
            End Get
            Set(value As Date)

                SetFilter(ViewTableName, "[Arrival Date]", DbType.DateTime, value,
                       arithOperator, "[ Arrival  Date] " & arithOperator & " " & Convert.ToString(value), "ArrivalDate")

            End Set
        End Property

        ''' <summary>
        ''' Does the filter have dynamic selection for ArrivalDate field
        ''' </summary>
        Public Function HasDynamicArrivalDate() As Boolean
            ' Must pass the bracketed form, matching the string used by SetDynamicFilter below.
            Return HasDynamicParameter(ViewTableName, "[Arrival Date]")
        End Function

        ''' <summary>
        ''' The DynamicParameterType of the ArrivalDate filter parameter 
        ''' </summary>
        Public Property ArrivalDateDynamicParameterTypeID() As String
            Get
                ' String.Empty when no dynamic parameter exists on "[Arrival Date]"; otherwise its
                ' type ID.
                Dim aFilterParameter As DynamicFilterParameter = _
                    GetDynamicFilterParameter(ViewTableName, "[Arrival Date]")

                If aFilterParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return aFilterParameter.DynamicParameterTypeID
                End If
            End Get

            Set(ByVal value As String)
                ' Column string bracketed, final name argument unbracketed, as in the plain
                ' setters above.
                SetDynamicFilter(ViewTableName, "[Arrival Date]", DbType.DateTime, value, "ArrivalDate")
            End Set
        End Property

        Public Sub SetArrivalDateDateRange(fromDate As Date, toDate As Date)
            ' Both bound descriptions use ToShortDateString, so their date format follows the
            ' current culture; no order check is made between the two dates.
            SetDateRange(ViewTableName, "[Arrival Date]", fromDate, toDate, "[ Arrival  Date] >= " & fromDate.ToShortDateString(), "[ Arrival  Date] <= " & toDate.ToShortDateString())
        End Sub

        Public Property FromArrivalDate() As Date
            Get
                ' The From parameter name is derived from the bracketed column string, so it must
                ' be given exactly "[Arrival Date]".
                Return GetFilterValue(Of Date)(ViewTableName, "[Arrival Date]", GetFromParameterName("[Arrival Date]"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Lower bound with ">=", under the From name.
                SetFilter(ViewTableName, "[Arrival Date]", DbType.DateTime, value, ">=", "[ Arrival  Date] >= " & value.ToShortDateString, GetFromParameterName("[Arrival Date]"))
            End Set
        End Property

        Public Property ToArrivalDate() As Date
            Get
                ' Upper bound read, with Constants.EmptyDateValue as the fourth argument, as for
                ' the despatch bounds.
                Return GetFilterValue(Of Date)(ViewTableName, "[Arrival Date]", GetToParameterName("[Arrival Date]"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Upper bound with "<=", under the To name from GetToParameterName("[Arrival
                ' Date]").
                SetFilter(ViewTableName, "[Arrival Date]", DbType.DateTime, value, "<=", "[ Arrival  Date] <= " & value.ToShortDateString, GetToParameterName("[Arrival Date]"))
            End Set
        End Property

#End Region

#Region "Produce Property"

        ''' <summary>
        ''' Produce text filter on the unbracketed column "Produce", whose column string and name
        ''' argument are the same.
        ''' </summary>
        Public Sub SetProduce(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "Produce", DbType.String, value, arithOperator, _
                     "Produce" & arithOperator & " " & description,
                     "Produce")
        End Sub

        ''' <summary>
        ''' The Produce
        ''' </summary>
        ''' <remarks>Shortform name of produce</remarks>
        Public Property Produce(Optional arithOperator As String = "=") As String
            Get
                ' Typed String read of the "Produce" filter.
                Return GetFilterValue(Of String)(ViewTableName, "Produce")
            End Get
            Set(value As String)

                SetFilter(ViewTableName, "Produce", DbType.String, value,
                       arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "Produce")

            End Set
        End Property


#End Region

#Region "ProduceDescription Property"

        ''' <summary>
        ''' Produce description text filter on "[Produce Description]", separate from the "Produce"
        ''' column above.
        ''' </summary>
        Public Sub SetProduceDescription(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "[Produce Description]", DbType.String, value, arithOperator, _
                     "[ Produce  Description]" & arithOperator & " " & description,
                     "ProduceDescription")
        End Sub

        ''' <summary>
        ''' The Produce Description
        ''' </summary>
        ''' <remarks>As it says</remarks>
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                ' Same bracketed string as both setters in this region.
                Return GetFilterValue(Of String)(ViewTableName, "[Produce Description]")
            End Get
            Set(value As String)

                SetFilter(ViewTableName, "[Produce Description]", DbType.String, value,
                       arithOperator, "[ Produce  Description] " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")

            End Set
        End Property


#End Region

#Region "Size Property"

        ''' <summary>
        ''' Size text filter; the column string and the name argument are both "Size".
        ''' </summary>
        Public Sub SetSize(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "Size", DbType.String, value, arithOperator, _
                     "Size" & arithOperator & " " & description,
                     "Size")
        End Sub

        ''' <summary>
        ''' The Size
        ''' </summary>
        ''' <remarks>As it says</remarks>
        Public Property Size(Optional arithOperator As String = "=") As String
            Get
                ' Typed String read; the generic type must match the String setters.
                Return GetFilterValue(Of String)(ViewTableName, "Size")
            End Get
            Set(value As String)

                SetFilter(ViewTableName, "Size", DbType.String, value,
                       arithOperator, "Size " & arithOperator & " " & Convert.ToString(value), "Size")

            End Set
        End Property
#End Region

#Region "SizeDescription Property"

        ''' <summary>
        ''' Size description text filter on "[Size Description]", with the name "SizeDescription".
        ''' </summary>
        Public Sub SetSizeDescription(
             value As String,
             description As String,
             Optional arithOperator As String = "="
             )
            SetFilter(ViewTableName, "[Size Description]", DbType.String, value, arithOperator, _
                     "[ Size  Description]" & arithOperator & " " & description,
                     "SizeDescription")
        End Sub

        ''' <summary>
        ''' The Size Description
        ''' </summary>
        ''' <remarks>As it says</remarks>
        Public Property SizeDescription(Optional arithOperator As String = "=") As String
            Get
                ' Same bracketed string as both setters in this region.
                Return GetFilterValue(Of String)(ViewTableName, "[Size Description]")
            End Get
            Set(value As String)

                ' Value "LG" with the default operator gives "[ Size  Description] = LG".
                SetFilter(ViewTableName, "[Size Description]", DbType.String, value,
                       arithOperator, "[ Size  Description] " & arithOperator & " " & Convert.ToString(value), "SizeDescription")

            End Set
        End Property


#End Region

#End Region

    End Class

#End Region

End Class
