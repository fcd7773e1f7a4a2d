' Holds the filter criteria for an inwards receipt report, one field at a time, by forwarding
' every change to the inherited SetFilter and reading values back through GetFilterValue or
' GetFilterParameter. Each call is keyed by ViewTableName plus a literal field name, so every
' member that uses the same field string, such as ProductId, ProductIds and SetProductIds, works
' on the same key. Single-value fields have two entry points. A Set method takes its display text
' from the caller. A property whose optional index argument supplies the comparison operator
' builds its display text from the value itself. Id fields that allow several selections also have
' a list property and a Set...Ids method, and both always use the "=" operator.
Imports Torvovia.Core

Partial Public Class ReportDataFactory

    Partial Public Class InwardsReceiptReportCriteriaArguments
        Inherits FilterArguments

#Region "SupplierModuleId"
        ''' <summary>
        ''' Sets a filter based on SupplierModuleId.
        ''' </summary>
        ''' <param name="values">A list of selected IDs.</param>
        ''' <param name="codes">A list of corresponding codes for display purposes.</param>
        Public Sub SetSupplierModuleIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            ' The display text comes only from codes; values goes to SetFilter unchanged, even
            ' when the two lists differ in length or order.
            Dim descriptions As String
            ' For example, codes {"SM1", "SM2"} join to "SM1, SM2", which is then wrapped as
            ' "Supplier Module = (SM1, SM2)".
            If codes IsNot Nothing Then
                descriptions = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so this check leaves the
                ' description empty rather than producing "Supplier Module = ()".
                If Len(descriptions) > 0 Then
                    descriptions = "Supplier Module = (" & descriptions & ")"
                End If

            Else
                ' With no codes the filter is still applied to values; it just carries no display
                ' text.
                descriptions = String.Empty
            End If
            ' The whole list goes in as the value and the operator is fixed at "=", so a list
            ' filter cannot use another comparison.
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, values, "=", descriptions, "SupplierModuleId" _
                 )
        End Sub
        ''' <summary>
        ''' Sets a filter based on SupplierModuleCode.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The label and operator are joined with no space, so value "ABC", description "ABC"
            ' and operator "<>" give the text "Supplier Module Code<> ABC". The text uses the
            ' caller's description, not value.
            SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field SupplierModuleCode.
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator; reading SupplierModuleCode(">=") returns the
                ' same thing as SupplierModuleCode().
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The operator comes from the property's index argument, so
                ' SupplierModuleCode(">=") = "M1" records the text "Supplier Module Code >= M1".
                ' If value is Nothing, the & operator adds nothing after the operator.
                SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        ''' <summary>
        ''' Sets a filter based on SupplierModuleDescription.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetSupplierModuleDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Same pattern as SetSupplierModuleCode, with the field key
            ' "SupplierModuleDescription" and no space before the operator in the text.
            SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field SupplierModuleDescription.
        ''' </summary>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads by field key only; any operator argument given to the property is not used
                ' here.
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Builds its text from the value itself, so it can differ from the description a
                ' caller would pass to SetSupplierModuleDescription.
                SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "SupplierModuleDescription")
            End Set
        End Property

#End Region

#Region "ProductId"
        ''' <summary>
        ''' Sets a filter based on ProductId.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The Integer is sent as DbType.Int32. With value 17, description "Apples" and
            ' operator "=", the text reads "Product= Apples".
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ProductId.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The operator index is unused when reading; only the field key "ProductId"
                ' matters.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Convert.ToString turns the Integer into text, so ProductId(">=") = 17 records
                ' "Product >= 17".
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set

        End Property

        ''' <summary>
        ''' Reads and writes the same "ProductId" key as ProductId and SetProductIds, so whichever
        ''' one ran last decides what this returns.
        ''' </summary>
        Public Property ProductIds() As List(Of Object)
            Get
                ' The whole parameter is fetched rather than a typed value because the stored
                ' FieldValue may be a single Integer or a list.
                Dim lFilterParam As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
                If lFilterParam Is Nothing Then
                    ' No filter gives an empty list, so callers can iterate without a Nothing
                    ' check.
                    Return New List(Of Object)
                Else
                    ' A new list is built each time, so adding to or removing from the returned
                    ' list does not change the stored FieldValue.
                    Dim lList As New List(Of Object)
                    ' Any IList is flattened here, including an array, so a List(Of Object) stored
                    ' by SetProductIds comes back item by item.
                    If TypeOf (lFilterParam.FieldValue) Is IList Then
                        For Each lItem As Object In CType(lFilterParam.FieldValue, IList)
                            lList.Add(lItem)
                        Next
                    Else
                        ' A scalar stored through the ProductId property comes back wrapped, so
                        ' FieldValue 42 reads as a one-item list {42}.
                        lList.Add(lFilterParam.FieldValue)
                    End If
                    Return lList
                End If
            End Get

            Set(ByVal value As List(Of Object))
                ' The five-argument form of SetFilter is called, so no display text and no
                ' trailing field name are passed, unlike in SetProductIds.
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Use this instead of the ProductIds setter when the filter should carry readable text
        ''' built from codes.
        ''' </summary>
        Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descriptions As String
            If codes IsNot Nothing Then
                ' For example, codes {"P10", "P20"} give "Product = (P10, P20)". An empty or
                ' missing codes list leaves the text empty.
                descriptions = String.Join(", ", codes)
                If Len(descriptions) > 0 Then
                    descriptions = "Product = (" & descriptions & ")"
                End If
            Else
                descriptions = String.Empty
            End If
            ' Shares the "ProductId" key with the single-value ProductId members, so this list
            ' filter and a scalar ProductId filter act on the same field.
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", descriptions, "ProductId")
        End Sub

        ''' <summary>
        ''' Sets a filter based on ProductCode.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' With description "APL" and operator "=", the text reads "Product Code= APL".
            SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ProductCode.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Only the key "ProductCode" is used; the operator index does not affect what is
                ' read.
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The text is built from value, so ProductCode("<>") = "X1" gives "Product Code <>
                ' X1".
                SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        ''' <summary>
        ''' Sets a filter based on ProductDescription.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The value is sent as DbType.String under the key "ProductDescription", with the
            ' caller's description in the text.
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ProductDescription.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the value stored under "ProductDescription", whatever operator was used
                ' to set it.
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The setter puts a space on both sides of the operator, unlike
                ' SetProductDescription.
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

#End Region

#Region "ProduceId"
        ''' <summary>
        ''' Sets a filter based on ProduceId.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The Integer goes out as DbType.Int32 under the key "ProduceId". With description
            ' "Citrus", the text reads "Produce= Citrus".
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ProduceId.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The operator index is ignored when reading; a filter set with ">" reads back the
                ' same as one set with "=".
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                ' ProduceId("<=") = 5 records the text "Produce <= 5".
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set

        End Property

        ''' <summary>
        ''' Shares the "ProduceId" key with ProduceId and SetProduceIds, and returns a fresh list on
        ''' every read.
        ''' </summary>
        Public Property ProduceIds() As List(Of Object)
            Get
                ' GetFilterParameter is used so both a single stored Integer and a stored list can
                ' be handled.
                Dim lFilterParam As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
                If lFilterParam Is Nothing Then
                    ' An absent filter reads as an empty list, never Nothing.
                    Return New List(Of Object)
                Else
                    Dim lList As New List(Of Object)
                    ' A list value is copied item by item into the new list.
                    If TypeOf (lFilterParam.FieldValue) Is IList Then
                        For Each lItem As Object In CType(lFilterParam.FieldValue, IList)
                            lList.Add(lItem)
                        Next
                    Else
                        ' A scalar FieldValue becomes a one-item list, so the result is the same
                        ' shape whichever setter was used.
                        lList.Add(lFilterParam.FieldValue)
                    End If
                    Return lList
                End If
            End Get

            Set(ByVal value As List(Of Object))
                ' No description is passed here; use SetProduceIds when display text is needed.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descriptions As String
            If codes IsNot Nothing Then
                ' For example, codes {"OR", "LM"} give "Produce = (OR, LM)".
                descriptions = String.Join(", ", codes)
                If Len(descriptions) > 0 Then
                    descriptions = "Produce = (" & descriptions & ")"
                End If
            Else
                ' A missing codes list still applies values, just with empty display text.
                descriptions = String.Empty
            End If
            ' The operator is fixed at "=" for every list of Ids.
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", descriptions, "ProduceId")
        End Sub

        ''' <summary>
        ''' Sets a filter based on ProduceCode.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The text joins label and operator with no space, so "<>" and "AB" give "Produce
            ' Code<> AB".
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ProduceCode.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the "ProduceCode" entry; the operator argument plays no part.
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Uses the value itself as display text, so a Nothing value leaves only the label
                ' and operator.
                SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property

        ''' <summary>
        ''' Sets a filter based on ProduceDescription.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description, not value, appears in the display text for
            ' "ProduceDescription".
            SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ProduceDescription.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The same value comes back whichever operator index is given.
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Builds "Produce Description " followed by the operator, a space and the value.
                SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property

#End Region

#Region "InwardsReceiptTypeId"
        ''' <summary>
        ''' Sets a filter based on InwardsReceiptTypeId.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetInwardsReceiptTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The value is sent as DbType.Int32. With description "Standard", the text reads
            ' "Inwards Receipt Type= Standard".
            SetFilter(ViewTableName, "InwardsReceiptTypeId", DbType.Int32, value, arithOperator, "Inwards Receipt Type" & arithOperator & " " & description, "InwardsReceiptTypeId")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field InwardsReceiptTypeId.
        ''' </summary>
        Public Property InwardsReceiptTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The operator argument is unused in the getter.
                Return GetFilterValue(Of Integer)(ViewTableName, "InwardsReceiptTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                ' InwardsReceiptTypeId("=") = 3 records "Inwards Receipt Type = 3".
                SetFilter(ViewTableName, "InwardsReceiptTypeId", DbType.Int32, value, arithOperator, "Inwards Receipt Type " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptTypeId")
            End Set

        End Property

        ''' <summary>
        ''' Reads and writes the same "InwardsReceiptTypeId" key as the single-value property and
        ''' SetInwardsReceiptTypeIds.
        ''' </summary>
        Public Property InwardsReceiptTypeIds() As List(Of Object)
            Get
                ' The raw parameter is needed because FieldValue may be a list or a single
                ' Integer.
                Dim lFilterParam As FilterParameter = GetFilterParameter(ViewTableName, "InwardsReceiptTypeId")
                If lFilterParam Is Nothing Then
                    ' An empty list stands for no filter.
                    Return New List(Of Object)
                Else
                    Dim lList As New List(Of Object)
                    If TypeOf (lFilterParam.FieldValue) Is IList Then
                        ' List items are copied, so the caller gets an independent list.
                        For Each lItem As Object In CType(lFilterParam.FieldValue, IList)
                            lList.Add(lItem)
                        Next
                    Else
                        ' A single stored value comes back as a one-item list.
                        lList.Add(lFilterParam.FieldValue)
                    End If
                    Return lList
                End If
            End Get

            Set(ByVal value As List(Of Object))
                ' Passes no display text, unlike SetInwardsReceiptTypeIds.
                SetFilter(ViewTableName, "InwardsReceiptTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetInwardsReceiptTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descriptions As String
            If codes IsNot Nothing Then
                ' For example, codes {"A", "B"} give "Inwards Receipt Type = (A, B)". An empty
                ' join gives no text.
                descriptions = String.Join(", ", codes)
                If Len(descriptions) > 0 Then
                    descriptions = "Inwards Receipt Type = (" & descriptions & ")"
                End If
            Else
                descriptions = String.Empty
            End If
            ' The list is applied with "=" under the same key used by the single-value members.
            SetFilter(ViewTableName, "InwardsReceiptTypeId", DbType.Int32, values, "=", descriptions, "InwardsReceiptTypeId")
        End Sub

        ''' <summary>
        ''' Sets a filter based on InwardsReceiptTypeDescription.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetInwardsReceiptTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Sends a String under "InwardsReceiptTypeDescription", with no space between the
            ' label and operator in the text.
            SetFilter(ViewTableName, "InwardsReceiptTypeDescription", DbType.String, value, arithOperator, "Inwards Receipt Type Description" & arithOperator & " " & description, "InwardsReceiptTypeDescription")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field InwardsReceiptTypeDescription.
        ''' </summary>
        Public Property InwardsReceiptTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads by key alone; the operator index has no effect.
                Return GetFilterValue(Of String)(ViewTableName, "InwardsReceiptTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The display text comes from value rather than from a caller-supplied
                ' description.
                SetFilter(ViewTableName, "InwardsReceiptTypeDescription", DbType.String, value, arithOperator, "Inwards Receipt Type Description " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptTypeDescription")
            End Set
        End Property

#End Region

#Region "ReceiptedFromCode"
        ''' <summary>
        ''' Sets a filter based on ReceiptedFromCode.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetReceiptedFromCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' With description "Farm A" and operator "=", the text reads "Receipted From Code=
            ' Farm A".
            SetFilter(ViewTableName, "ReceiptedFromCode", DbType.String, value, arithOperator, "Receipted From Code" & arithOperator & " " & description, "ReceiptedFromCode")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ReceiptedFromCode.
        ''' </summary>
        Public Property ReceiptedFromCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The operator argument is not used when reading.
                Return GetFilterValue(Of String)(ViewTableName, "ReceiptedFromCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' ReceiptedFromCode("<>") = "F1" records "Receipted From Code <> F1".
                SetFilter(ViewTableName, "ReceiptedFromCode", DbType.String, value, arithOperator, "Receipted From Code " & arithOperator & " " & Convert.ToString(value), "ReceiptedFromCode")
            End Set
        End Property

#End Region

#Region "ReceiptedFromDescription"
        ''' <summary>
        ''' Sets a filter based on ReceiptedFromDescription.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetReceiptedFromDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Sent as DbType.String under "ReceiptedFromDescription", with the caller's text after
            ' the operator.
            SetFilter(ViewTableName, "ReceiptedFromDescription", DbType.String, value, arithOperator, "Receipted From Description" & arithOperator & " " & description, "ReceiptedFromDescription")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ReceiptedFromDescription.
        ''' </summary>
        Public Property ReceiptedFromDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored string for "ReceiptedFromDescription"; the operator index is
                ' ignored.
                Return GetFilterValue(Of String)(ViewTableName, "ReceiptedFromDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The text is built from value, with spaces around the operator.
                SetFilter(ViewTableName, "ReceiptedFromDescription", DbType.String, value, arithOperator, "Receipted From Description " & arithOperator & " " & Convert.ToString(value), "ReceiptedFromDescription")
            End Set
        End Property

#End Region

#Region "Truck"
        ''' <summary>
        ''' Sets a filter based on Truck.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetTruck(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The label and field key are both "Truck". With description "T9", the text is "Truck=
            ' T9".
            SetFilter(ViewTableName, "Truck", DbType.String, value, arithOperator, "Truck" & arithOperator & " " & description, "Truck")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field Truck.
        ''' </summary>
        Public Property Truck(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the "Truck" entry; the operator index is not used.
                Return GetFilterValue(Of String)(ViewTableName, "Truck", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Truck("<>") = "T9" records "Truck <> T9".
                SetFilter(ViewTableName, "Truck", DbType.String, value, arithOperator, "Truck " & arithOperator & " " & Convert.ToString(value), "Truck")
            End Set
        End Property

#End Region

#Region "Driver"
        ''' <summary>
        ''' Sets a filter based on Driver.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetDriver(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' With description "Sam" and operator "=", the text is "Driver= Sam".
            SetFilter(ViewTableName, "Driver", DbType.String, value, arithOperator, "Driver" & arithOperator & " " & description, "Driver")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field Driver.
        ''' </summary>
        Public Property Driver(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The operator argument plays no part in the read.
                Return GetFilterValue(Of String)(ViewTableName, "Driver", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Uses the value as the display text, with spaces around the operator.
                SetFilter(ViewTableName, "Driver", DbType.String, value, arithOperator, "Driver " & arithOperator & " " & Convert.ToString(value), "Driver")
            End Set
        End Property

#End Region

#Region "PalletTypeID"
        ''' <summary>
        ''' Sets a filter based on PalletTypeID.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetPalletTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field key is spelled "PalletTypeID" with a capital D, and every pallet type Id
            ' member here uses that exact string. The text reads like "Pallet Type= Bin".
            SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type" & arithOperator & " " & description, "PalletTypeID")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field PalletTypeID.
        ''' </summary>
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads "PalletTypeID" whatever operator is given.
                Return GetFilterValue(Of Integer)(ViewTableName, "PalletTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                ' PalletTypeId(">") = 2 records "Pallet Type > 2".
                SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type " & arithOperator & " " & Convert.ToString(value), "PalletTypeID")
            End Set

        End Property

        ''' <summary>
        ''' Reads and writes the "PalletTypeID" key shared with PalletTypeId and SetPalletTypeIds.
        ''' </summary>
        Public Property PalletTypeIds() As List(Of Object)
            Get
                ' The parameter object is fetched so a list value and a scalar value can both be
                ' handled.
                Dim lFilterParam As FilterParameter = GetFilterParameter(ViewTableName, "PalletTypeID")
                If lFilterParam Is Nothing Then
                    ' With no filter the result is an empty list.
                    Return New List(Of Object)
                Else
                    Dim lList As New List(Of Object)
                    If TypeOf (lFilterParam.FieldValue) Is IList Then
                        ' Copies list items into a new list that the caller may change freely.
                        For Each lItem As Object In CType(lFilterParam.FieldValue, IList)
                            lList.Add(lItem)
                        Next
                    Else
                        ' A scalar value is returned as a one-item list.
                        lList.Add(lFilterParam.FieldValue)
                    End If
                    Return lList
                End If
            End Get

            Set(ByVal value As List(Of Object))
                ' Applies the list with "=" and no display text.
                SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPalletTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descriptions As String
            If codes IsNot Nothing Then
                ' For example, codes {"B1", "B2"} give "Pallet Type = (B1, B2)".
                descriptions = String.Join(", ", codes)
                If Len(descriptions) > 0 Then
                    descriptions = "Pallet Type = (" & descriptions & ")"
                End If
            Else
                descriptions = String.Empty
            End If
            ' Uses the same "PalletTypeID" spelling as the other pallet type Id members.
            SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, values, "=", descriptions, "PalletTypeID")
        End Sub

        ''' <summary>
        ''' Sets a filter based on PalletTypeCode.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetPalletTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Sends a String under "PalletTypeCode". Operator "=" with description "CHEP" gives
            ' "Pallet Type Code= CHEP".
            SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code" & arithOperator & " " & description, "PalletTypeCode")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field PalletTypeCode.
        ''' </summary>
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The operator index is ignored when reading.
                Return GetFilterValue(Of String)(ViewTableName, "PalletTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Builds its display text from value, with spaces around the operator.
                SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code " & arithOperator & " " & Convert.ToString(value), "PalletTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' Sets a filter based on PalletTypeDescription.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetPalletTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description, not value, appears in the text for
            ' "PalletTypeDescription".
            SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description" & arithOperator & " " & description, "PalletTypeDescription")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field PalletTypeDescription.
        ''' </summary>
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored string whatever operator argument is given.
                Return GetFilterValue(Of String)(ViewTableName, "PalletTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The text takes the form "Pallet Type Description <op> <value>".
                SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description " & arithOperator & " " & Convert.ToString(value), "PalletTypeDescription")
            End Set
        End Property

#End Region

#Region "Weight"
        ''' <summary>
        ''' Sets a filter based on Weight.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Sent as DbType.Decimal, so a range such as operator ">=" with 12.5 filters on the
            ' numeric weight. The text would read "Weight>= " followed by the description.
            SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, "Weight")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field Weight.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal.Zero is supplied here, and the operator index is not used.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Weight", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the Decimal with the current culture, so 12.5 may
                ' appear as "12,5" in the display text under some cultures.
                SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight " & arithOperator & " " & Convert.ToString(value), "Weight")
            End Set
        End Property

#End Region

#Region "ExternalLoadNumber"
        ''' <summary>
        ''' Sets a filter based on ExternalLoadNumber.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetExternalLoadNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Sent as a String under "ExternalLoadNumber", so numeric-looking values are compared
            ' as text.
            SetFilter(ViewTableName, "ExternalLoadNumber", DbType.String, value, arithOperator, "External Load Number" & arithOperator & " " & description, "ExternalLoadNumber")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ExternalLoadNumber.
        ''' </summary>
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The operator argument is not used in the read.
                Return GetFilterValue(Of String)(ViewTableName, "ExternalLoadNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' ExternalLoadNumber("=") = "L100" records "External Load Number = L100".
                SetFilter(ViewTableName, "ExternalLoadNumber", DbType.String, value, arithOperator, "External Load Number " & arithOperator & " " & Convert.ToString(value), "ExternalLoadNumber")
            End Set
        End Property

#End Region

#Region "ExternalLoadRef"
        ''' <summary>
        ''' Sets a filter based on ExternalLoadRef.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetExternalLoadRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' With description "R7", the text reads "External Load Ref= R7" for operator "=".
            SetFilter(ViewTableName, "ExternalLoadRef", DbType.String, value, arithOperator, "External Load Ref" & arithOperator & " " & description, "ExternalLoadRef")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field ExternalLoadRef.
        ''' </summary>
        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads "ExternalLoadRef" by key only.
                Return GetFilterValue(Of String)(ViewTableName, "ExternalLoadRef", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Builds the display text from value with spaces around the operator.
                SetFilter(ViewTableName, "ExternalLoadRef", DbType.String, value, arithOperator, "External Load Ref " & arithOperator & " " & Convert.ToString(value), "ExternalLoadRef")
            End Set
        End Property

#End Region

#Region "CustomerCode"
        ''' <summary>
        ''' Sets a filter based on CustomerCode.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Operator "<>" with description "C1" gives the text "Customer Code<> C1".
            SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field CustomerCode.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores the operator index.
                Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' CustomerCode("=") = "C1" records "Customer Code = C1".
                SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), "CustomerCode")
            End Set
        End Property

#End Region

#Region "CustomerDescription"
        ''' <summary>
        ''' Sets a filter based on CustomerDescription.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Sent as DbType.String under "CustomerDescription", with the caller's description in
            ' the text.
            SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field CustomerDescription.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored string for "CustomerDescription" whatever operator is given.
                Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Uses the value as display text, so a Nothing value leaves only "Customer
                ' Description" and the operator.
                SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
            End Set
        End Property

#End Region

#Region "OutwardsOrderNumber"
        ''' <summary>
        ''' Sets a filter based on OutwardsOrderNumber.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetOutwardsOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Order numbers are compared as strings, so a ">" bound compares text rather than
            ' numbers.
            SetFilter(ViewTableName, "OutwardsOrderNumber", DbType.String, value, arithOperator, "Outwards Order Number" & arithOperator & " " & description, "OutwardsOrderNumber")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field OutwardsOrderNumber.
        ''' </summary>
        Public Property OutwardsOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The operator argument has no effect on the read.
                Return GetFilterValue(Of String)(ViewTableName, "OutwardsOrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' OutwardsOrderNumber("=") = "O55" records "Outwards Order Number = O55".
                SetFilter(ViewTableName, "OutwardsOrderNumber", DbType.String, value, arithOperator, "Outwards Order Number " & arithOperator & " " & Convert.ToString(value), "OutwardsOrderNumber")
            End Set
        End Property

#End Region

#Region "OutwardsPO"
        ''' <summary>
        ''' Sets a filter based on OutwardsPO.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetOutwardsPo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field key is "OutwardsPO" while the members are spelled OutwardsPo; the string
            ' key is what reaches SetFilter.
            SetFilter(ViewTableName, "OutwardsPO", DbType.String, value, arithOperator, "Outwards PO" & arithOperator & " " & description, "OutwardsPO")
        End Sub

        ''' <summary> 
        ''' Gets and sets the value for the filter field OutwardsPO.
        ''' </summary>
        Public Property OutwardsPo(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the "OutwardsPO" key; the operator index is ignored.
                Return GetFilterValue(Of String)(ViewTableName, "OutwardsPO", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The display text takes the form "Outwards PO <op> <value>".
                SetFilter(ViewTableName, "OutwardsPO", DbType.String, value, arithOperator, "Outwards PO " & arithOperator & " " & Convert.ToString(value), "OutwardsPO")
            End Set
        End Property
#End Region
#Region "OrderDate"
        ''' <summary>
        ''' Sets a filter based on OrderDate.
        ''' </summary>
        ''' <param name="arithOperator">The arithmatic operator.</param>
        Public Sub SetOrderDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The operator allows bounds such as ">=" alongside the value.
            SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date" & arithOperator & " " & description, "OrderDate")
        End Sub

        ''' <summary> 
        ''' Gets the value for the filter field OrderDate.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is supplied here, and the operator index is ignored.
                Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' Convert.ToString formats the date with the current culture, so the display text
                ' varies by locale. For example, OrderDate(">=") = some date records "Order Date
                ' >= " followed by that date in local format.
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date " & arithOperator & " " & Convert.ToString(value), "OrderDate")
            End Set
        End Property
#End Region

    End Class
End Class
