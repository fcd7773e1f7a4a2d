' Provides typed accessors over an inherited filter store for two report-criteria classes nested
' in the report data factory. The credit-note class holds only a table of column-name constants.
' The pallet class wraps the inherited SetFilter, GetFilterValue and GetFilterParameter calls so
' that each criterion is addressed by a table qualifier and a field name, such as Pallet and
' PalletId. A criterion comes in up to four forms: a scalar property taking an optional comparison
' operator, a Set method taking a display description, a list property, and a SetXxxIds method
' that builds display text from codes. The scalar and list forms of one criterion write to the
' same table and field pair.
Imports System.Collections.ObjectModel
Imports Dapper
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.MYOBApiCommunication
Imports DorleZa.RegistryWrappers
Imports Microsoft.WindowsAzure.Storage
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Core.Interfaces
Imports System.Data.SqlClient
Imports System.Text
Imports Z.BulkOperations

''' <content>
''' Contains nested classes CreditNoteReportCriteriaArguments and OptimisedPalletReportCriteriaArguments.
''' </content>
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region "Nested Classes"

#Region "Criteria Arguments"

    '''<summary>Models desired report criteria.</summary>
    Partial Public Class CreditNoteReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Column-name constants for credit-note report rows. The string values carry their own
        ''' casing, which is not always the constant's casing; for example CreditNoteId holds
        ''' "CreditNoteID" and GstApplicable holds "GSTApplicable". Code that looks up columns by
        ''' name should use these constants rather than retyping the constant names.
        ''' </summary>
        Public Class FieldNames
            Public Const CreditNoteId As String = "CreditNoteID"
            Public Const CreditRef As String = "CreditRef"
            Public Const CreditDate As String = "CreditDate"
            Public Const PalletSpaces As String = "PalletSpaces"
            Public Const TransportCost As String = "TransportCost"
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const PoNumber As String = "PONumber"
            Public Const OrderTypeId As String = "OrderTypeID"
            Public Const PackQuantity As String = "PackQuantity"
            Public Const CreditRate As String = "CreditRate"
            Public Const Quantity As String = "Quantity"
            Public Const Total As String = "Total"
            Public Const SourceCode As String = "SourceCode"
            Public Const SourceDescription As String = "SourceDescription"
            Public Const SourceStreetNo As String = "SourceStreetNo"
            Public Const SourceRoad As String = "SourceRoad"
            Public Const SourceSuburb As String = "SourceSuburb"
            Public Const SourceCity As String = "SourceCity"
            Public Const SourceCountry As String = "SourceCountry"
            Public Const SourcePostCode As String = "SourcePostCode"
            Public Const DestinationCode As String = "DestinationCode"
            Public Const DestinationDescription As String = "DestinationDescription"
            Public Const DestinationStreetNo As String = "DestinationStreetNo"
            Public Const DestinationRoad As String = "DestinationRoad"
            Public Const DestinationSuburb As String = "DestinationSuburb"
            Public Const DestinationCity As String = "DestinationCity"
            Public Const DestinationCountry As String = "DestinationCountry"
            Public Const DestinationPostCode As String = "DestinationPostCode"
            Public Const TransportCompanyCode As String = "TransportCompanyCode"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
            Public Const ProductNumber As String = "ProductNumber"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const GstRegistrationNo As String = "GstRegistrationNo"
            Public Const VendorNumber As String = "VendorNumber"
            Public Const OrderLineId As String = "OrderLineID"
            Public Const GstApplicable As String = "GSTApplicable"
            Public Const GstApplicableProduct As String = "GSTApplicableProduct"
            Public Const Exported As String = "Exported"
            Public Const Emailed As String = "Emailed"
            Public Const CurrencyCode As String = "CurrencyCode"
            Public Const SourceRegion As String = "SourceRegion"
            Public Const DestinationRegion As String = "DestinationRegion"
            Public Const FairTradeQuantity As String = "FairTradeQuantity"
            Public Const FairTradeRatePerPack As String = "FairTradeRatePerPack"
            Public Const CustomerProductDescription As String = "CustomerProductDescription"
            Public Const PaymentTerms As String = "PaymentTerms"
            Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
            Public Const PaymentMethodCode As String = "PaymentMethodCode"
            Public Const OrderDate As String = "OrderDate"
            Public Const TraderCode As String = "TraderCode"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerStreetNo As String = "CustomerStreetNo"
            Public Const CustomerRoad As String = "CustomerRoad"
            Public Const CustomerSuburb As String = "CustomerSuburb"
            Public Const CustomerCity As String = "CustomerCity"
            Public Const CustomerRegion As String = "CustomerRegion"
            Public Const CustomerPostCode As String = "CustomerPostCode"
            Public Const CustomerCountry As String = "CustomerCountry"
            Public Const DespatchId As String = "DespatchID"
            Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
            Public Const PalletQuantity As String = "PalletQuantity"
            Public Const PackWeight As String = "PackWeight"
            Public Const CountOfFruit As String = "CountOfFruit"
            Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        End Class

    End Class

    Partial Public Class OptimisedPalletReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' A new criteria object starts with both identifying-tag flags off, so callers must set
        ''' them True to turn them on.
        ''' </summary>
        Public Sub New()
            Me.IncludeIdentifyingTags = False
            Me.IncludePackIdentifyingTags = False
        End Sub

        ''' <summary>
        ''' The flags are cleared first and LoadFromBaseArgs runs last. If that load assigns these
        ''' flags, its values win over the defaults set here. Passing an existing FilterArguments
        ''' lets generic filter arguments be rewrapped with the typed accessors below.
        ''' </summary>
        Public Sub New(args As Torvovia.Core.FilterArguments)
            Me.IncludeIdentifyingTags = False
            Me.IncludePackIdentifyingTags = False
            Me.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Reads the filter stored under table Pallet and field AllocatedPackrunId, and every path
        ''' returns a new list the caller may change. No filter gives an empty list, and an IList
        ''' value is copied element by element. Any other value, including a single Integer stored
        ''' by the scalar property, is wrapped as a one-element list. A stored Nothing is not an
        ''' IList, so it comes back as a list holding one Nothing.
        ''' </summary>
        Public Property AllocatedPackrunIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("Pallet", "AllocatedPackrunId")
                If filter Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    Dim values As New System.Collections.Generic.List(Of Object)
                    If TypeOf filter.FieldValue Is System.Collections.IList Then
                        For Each i As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                            values.Add(i)
                        Next
                    Else
                        values.Add(filter.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                ' The setter passes only table, field, type, value and operator, with no display
                ' description. SetAllocatedPackrunIds does supply one, so use it when the filter
                ' must show readable text.
                Me.SetFilter("Pallet", "AllocatedPackrunId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' A parameterised property, so the optional operator only matters on assignment. For
        ''' example, AllocatedPackrunId("&gt;=") = 12 stores operator &gt;= with the description
        ''' "Allocated Packrun &gt;= 12". The getter ignores the operator and returns the stored
        ''' value read as Integer, with 0 as the fallback.
        ''' </summary>
        Public Property AllocatedPackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("Pallet", "AllocatedPackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("Pallet", "AllocatedPackrunId", System.Data.DbType.Int32, value, arithOperator, "Allocated Packrun " & arithOperator & " " & System.Convert.ToString(value), "AllocatedPackrunId")
            End Set
        End Property
        ''' <summary>
        ''' Writes the same filter as the property setter, but the display text uses the caller's
        ''' description instead of the number. Value 12 with description "Run A" gives "Allocated
        ''' Packrun = Run A".
        ''' </summary>
        Public Sub SetAllocatedPackrunId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("Pallet", "AllocatedPackrunId", System.Data.DbType.Int32, value, arithOperator, "Allocated Packrun " & arithOperator & " " & description, "AllocatedPackrunId")
        End Sub
        ''' <summary>
        ''' Stores a multi-value equality filter and builds its display text from the codes joined
        ''' by comma and space. Codes {"R1", "R2"} give "Allocated Packrun = (R1, R2)". Nothing for
        ''' codes gives an empty description. A Nothing element joins as an empty slot, so {Nothing,
        ''' "R2"} gives "Allocated Packrun = (, R2)". The values argument is passed on unchanged,
        ''' even when it is Nothing.
        ''' </summary>
        Public Sub SetAllocatedPackrunIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            'create display text from code strings, rows are null for a new blank row in the grid view
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                ' The prefix is added only when the join produced text. An empty list, or a list
                ' holding only Nothing, joins to length 0 and leaves the description empty.
                If Len(codeList) > 0 Then codeList = "Allocated Packrun = (" & codeList & ")"
            Else : codeList = String.Empty
            End If
            'ensure property is set to handle nothing object / empty collection
            Me.SetFilter("Pallet", "AllocatedPackrunId", System.Data.DbType.Int32, values, "=", codeList, "AllocatedPackrunId")
        End Sub


        ''' <summary>
        ''' Unlike AllocatedPackrunIds, the getter looks the filter up by the field name SeasonId
        ''' alone, while the setters write under the table qualifier #tmp_Supplier. The
        ''' copy-and-wrap rules of the list getter are otherwise the same: missing gives empty,
        ''' IList is copied, and a single value is wrapped.
        ''' </summary>
        Public Property SeasonIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("SeasonId")
                If filter Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    Dim values As New System.Collections.Generic.List(Of Object)
                    If TypeOf filter.FieldValue Is System.Collections.IList Then
                        For Each i As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                            values.Add(i)
                        Next
                    Else
                        values.Add(filter.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                ' The table qualifier #tmp_Supplier follows SQL Server's naming for a local
                ' temporary table. This ties the season filter to that table name rather than to
                ' Pallet.
                Me.SetFilter("#tmp_Supplier", "SeasonId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The getter reads #tmp_Supplier.SeasonId with 0 as the fallback. Assigning
        ''' SeasonId("&lt;&gt;") = 3 records operator &lt;&gt; and the description "Season &lt;&gt;
        ''' 3".
        ''' </summary>
        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("#tmp_Supplier", "SeasonId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("#tmp_Supplier", "SeasonId", System.Data.DbType.Int32, value, arithOperator, "Season " & arithOperator & " " & System.Convert.ToString(value), "SeasonId")
            End Set
        End Property
        ''' <summary>
        ''' Same filter as the SeasonId setter, with the caller's description shown in place of the
        ''' number. Value 3 with "Main" gives "Season = Main".
        ''' </summary>
        Public Sub SetSeasonId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("#tmp_Supplier", "SeasonId", System.Data.DbType.Int32, value, arithOperator, "Season " & arithOperator & " " & description, "SeasonId")
        End Sub
        ''' <summary>
        ''' Empty and Nothing codes are handled as in SetAllocatedPackrunIds. Codes {"S1", "S2"}
        ''' give "Season = (S1, S2)", and no codes leave the description empty.
        ''' </summary>
        Public Sub SetSeasonIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            'create display text from code strings, rows are null for a new blank row in the grid view
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                If Len(codeList) > 0 Then codeList = "Season = (" & codeList & ")"
            Else : codeList = String.Empty
            End If
            'ensure property is set to handle nothing object / empty collection
            Me.SetFilter("#tmp_Supplier", "SeasonId", System.Data.DbType.Int32, values, "=", codeList, "SeasonId")
        End Sub

        ''' <summary>
        ''' Looks up by the field name PickRateId alone, while the setter writes under the
        ''' schema-qualified table dbo.PickRate. Assigning a list here records no display
        ''' description.
        ''' </summary>
        Public Property PickRateIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("PickRateId")
                If filter Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    Dim values As New System.Collections.Generic.List(Of Object)
                    If TypeOf filter.FieldValue Is System.Collections.IList Then
                        For Each i As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                            values.Add(i)
                        Next
                    Else
                        values.Add(filter.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                Me.SetFilter("dbo.PickRate", "PickRateId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Reads dbo.PickRate.PickRateId with 0 as the fallback. Assigning PickRateId = 4 with the
        ''' default operator describes the filter as "Pick Rate = 4".
        ''' </summary>
        Public Property PickRateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("dbo.PickRate", "PickRateId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("dbo.PickRate", "PickRateId", System.Data.DbType.Int32, value, arithOperator, "Pick Rate " & arithOperator & " " & System.Convert.ToString(value), "PickRateId")
            End Set
        End Property
        ''' <summary>
        ''' Uses the caller's description in place of the number, so value 4 with "Standard" gives
        ''' "Pick Rate = Standard".
        ''' </summary>
        Public Sub SetPickRateId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("dbo.PickRate", "PickRateId", System.Data.DbType.Int32, value, arithOperator, "Pick Rate " & arithOperator & " " & description, "PickRateId")
        End Sub

        ''' <summary>
        ''' Looks up by the field name FieldPackQualityId alone and writes under
        ''' dbo.FieldPackQuality. The getter copies or wraps the stored value into a new list, and
        ''' the setter records no description.
        ''' </summary>
        Public Property FieldPackQualityIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("FieldPackQualityId")
                If filter Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    Dim values As New System.Collections.Generic.List(Of Object)
                    If TypeOf filter.FieldValue Is System.Collections.IList Then
                        For Each i As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                            values.Add(i)
                        Next
                    Else
                        values.Add(filter.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                Me.SetFilter("dbo.FieldPackQuality", "FieldPackQualityId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Reads dbo.FieldPackQuality.FieldPackQualityId with 0 as the fallback.
        ''' FieldPackQualityId("&lt;") = 2 records operator &lt; and the description "Field Pack
        ''' Quality &lt; 2".
        ''' </summary>
        Public Property FieldPackQualityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("dbo.FieldPackQuality", "FieldPackQualityId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("dbo.FieldPackQuality", "FieldPackQualityId", System.Data.DbType.Int32, value, arithOperator, "Field Pack Quality " & arithOperator & " " & System.Convert.ToString(value), "FieldPackQualityId")
            End Set
        End Property
        ''' <summary>
        ''' Same table and field as the property setter, with the caller's description text instead
        ''' of the converted number.
        ''' </summary>
        Public Sub SetFieldPackQualityId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("dbo.FieldPackQuality", "FieldPackQualityId", System.Data.DbType.Int32, value, arithOperator, "Field Pack Quality " & arithOperator & " " & description, "FieldPackQualityId")
        End Sub

        ''' <summary>
        ''' Writes the same Pallet.PalletId filter as the PalletId property, putting the caller's
        ''' description in the display text instead of the number.
        ''' </summary>
        Public Sub SetPalletId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("Pallet", "PalletId", System.Data.DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, "PalletId")
        End Sub
        ''' <summary>
        ''' The getter returns the stored Pallet.PalletId as Integer, or 0 when none is set.
        ''' PalletId = 7 is described as "Pallet = 7".
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("Pallet", "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("Pallet", "PalletId", System.Data.DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & System.Convert.ToString(value), "PalletId")
            End Set
        End Property

        ''' <summary>
        ''' Like AllocatedPackrunIds, this looks up by both table Pallet and field PalletId. A
        ''' single scalar PalletId therefore reads back as a one-element list.
        ''' </summary>
        Public Property PalletIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("Pallet", "PalletId")
                If filter Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    Dim values As New System.Collections.Generic.List(Of Object)
                    If TypeOf filter.FieldValue Is System.Collections.IList Then
                        For Each i As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                            values.Add(i)
                        Next
                    Else
                        values.Add(filter.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                Me.SetFilter("Pallet", "PalletId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"P1", "P2"} give "Pallet = (P1, P2)". Empty, Nothing or all-Nothing codes give an
        ''' empty description, while values is stored as given.
        ''' </summary>
        Public Sub SetPalletIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            'create display text from code strings, rows are null for a new blank row in the grid view
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                If Len(codeList) > 0 Then codeList = "Pallet = (" & codeList & ")"
            Else : codeList = String.Empty
            End If
            'ensure property is set to handle nothing object / empty collection
            Me.SetFilter("Pallet", "PalletId", System.Data.DbType.Int32, values, "=", codeList, "PalletId")
        End Sub

        ''' <summary>
        ''' Writes Pallet.TippedPackrunId with the caller's description as display text.
        ''' </summary>
        Public Sub SetTippedPackrunId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("Pallet", "TippedPackrunId", System.Data.DbType.Int32, value, arithOperator, "TippedPackrun" & arithOperator & " " & description, "TippedPackrunId")
        End Sub
        ''' <summary>
        ''' Returns the stored TippedPackrunId as Integer with 0 as the fallback. The setter
        ''' describes value 5 as "TippedPackrun = 5".
        ''' </summary>
        Public Property TippedPackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("Pallet", "TippedPackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("Pallet", "TippedPackrunId", System.Data.DbType.Int32, value, arithOperator, "TippedPackrun " & arithOperator & " " & System.Convert.ToString(value), "TippedPackrunId")
            End Set
        End Property
        ''' <summary>
        ''' Looks up by the field name TippedPackrunId alone, while both setters qualify it with
        ''' table Pallet. A missing filter returns an empty list.
        ''' </summary>
        Public Property TippedPackrunIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("TippedPackrunId")
                If filter Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    Dim values As New System.Collections.Generic.List(Of Object)
                    If TypeOf filter.FieldValue Is System.Collections.IList Then
                        For Each i As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                            values.Add(i)
                        Next
                    Else
                        values.Add(filter.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                Me.SetFilter("Pallet", "TippedPackrunId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"T1"} give "TippedPackrun = (T1)". When codes is Nothing or joins to nothing, the
        ''' filter is stored with an empty description.
        ''' </summary>
        Public Sub SetTippedPackrunIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            'create display text from code strings, rows are null for a new blank row in the grid view
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                If Len(codeList) > 0 Then codeList = "TippedPackrun = (" & codeList & ")"
            Else : codeList = String.Empty
            End If
            'ensure property is set to handle nothing object / empty collection
            Me.SetFilter("Pallet", "TippedPackrunId", System.Data.DbType.Int32, values, "=", codeList, "TippedPackrunId")
        End Sub

        ''' <summary>
        ''' The member names drop the Supplier prefix, but the stored field is
        ''' SupplierInwardsReceiptId on table Pallet. The display text starts with "InwardsReceipt".
        ''' </summary>
        Public Sub SetInwardsReceiptId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("Pallet", "SupplierInwardsReceiptId", System.Data.DbType.Int32, value, arithOperator, "InwardsReceipt" & arithOperator & " " & description, "SupplierInwardsReceiptId")
        End Sub

        ''' <summary>
        ''' Reads Pallet.PickerId as Integer with 0 as the fallback. PickerId = 11 is described as
        ''' "Picker = 11".
        ''' </summary>
        Public Property PickerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("Pallet", "PickerId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("Pallet", "PickerId", System.Data.DbType.Int32, value, arithOperator, "Picker " & arithOperator & " " & System.Convert.ToString(value), "PickerId")
            End Set
        End Property
        ''' <summary>
        ''' Looks up by the field name PickerId alone and returns a new list. The setter writes
        ''' Pallet.PickerId with equality and no description.
        ''' </summary>
        Public Property PickerIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("PickerId")
                If filter Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    Dim values As New System.Collections.Generic.List(Of Object)
                    If TypeOf filter.FieldValue Is System.Collections.IList Then
                        For Each i As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                            values.Add(i)
                        Next
                    Else
                        values.Add(filter.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                Me.SetFilter("Pallet", "PickerId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Here the display text uses the raw field name, so value 9 gives
        ''' "SupplierInwardsReceiptId = 9". SetInwardsReceiptId instead gives text starting
        ''' "InwardsReceipt".
        ''' </summary>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("Pallet", "SupplierInwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("Pallet", "SupplierInwardsReceiptId", System.Data.DbType.Int32, value, arithOperator, "SupplierInwardsReceiptId " & arithOperator & " " & System.Convert.ToString(value), "SupplierInwardsReceiptId")
            End Set
        End Property

        ''' <summary>
        ''' Looks up by the field name SupplierInwardsReceiptId alone. As with the other list
        ''' getters, an IList is copied and any other stored value is wrapped as one element.
        ''' </summary>
        Public Property InwardsReceiptIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("SupplierInwardsReceiptId")
                If filter Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    Dim values As New System.Collections.Generic.List(Of Object)
                    If TypeOf filter.FieldValue Is System.Collections.IList Then
                        For Each i As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                            values.Add(i)
                        Next
                    Else
                        values.Add(filter.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                Me.SetFilter("Pallet", "SupplierInwardsReceiptId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"IR1", "IR2"} give "SupplierInwardsReceiptId = (IR1, IR2)". No codes leave the
        ''' description empty.
        ''' </summary>
        Public Sub SetInwardsReceiptIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            'create display text from code strings, rows are null for a new blank row in the grid view
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                If Len(codeList) > 0 Then codeList = "SupplierInwardsReceiptId = (" & codeList & ")"
            Else : codeList = String.Empty
            End If
            'ensure property is set to handle nothing object / empty collection
            Me.SetFilter("Pallet", "SupplierInwardsReceiptId", System.Data.DbType.Int32, values, "=", codeList, "SupplierInwardsReceiptId")
        End Sub
        ''' <summary>
        ''' A three-state criterion whose getter reads Pallet.AllowMixedMaterial as YesNoAnyState,
        ''' falling back to Any. The setter delegates to SetYesNoAnyStateFilter.
        ''' System.Convert.ToString on the enum yields its member name, so Yes with "=" gives text
        ''' ending "= Yes".
        ''' </summary>
        Public Property AllowMixedMaterial(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return Me.GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)("Pallet", "AllowMixedMaterial",
                                                                          Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                Me.SetYesNoAnyStateFilter("Pallet", "AllowMixedMaterial", value, arithOperator, "Allow Mixed Material" & arithOperator & " " & System.Convert.ToString(value))
            End Set
        End Property
        ''' <summary>
        ''' Unlike AllowMixedMaterial, the getter finds the filter by field name alone and maps its
        ''' stored value through Convert.ToBoolean. Nothing gives Any, True gives Yes and False
        ''' gives No; for example, a stored Integer 0 converts to False and reads as No. Any
        ''' exception is caught and returns Any, so reading this property does not throw. That
        ''' covers a missing filter, where f is Nothing, and a value Convert.ToBoolean rejects, such
        ''' as the string "maybe".
        ''' </summary>
        Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Try

                    Dim f = Me.GetFilterParameter("MixedMaterial")
                    Dim value As Object = Nothing
                    If f.FieldValue Is Nothing Then
                        value = Torvovia.Core.Data.YesNoAnyState.Any
                    Else
                        If Convert.ToBoolean(f.FieldValue) Then value = Torvovia.Core.Data.YesNoAnyState.Yes Else value = Torvovia.Core.Data.YesNoAnyState.No
                    End If
                    Dim result As Torvovia.Core.Data.YesNoAnyState = Torvovia.Core.Util.Nz(value, Torvovia.Core.Data.YesNoAnyState.Any)

                    Return result
                Catch ex As Exception
                    Return Torvovia.Core.Data.YesNoAnyState.Any
                End Try
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' The setter writes the three-state value for Pallet.MixedMaterial through
                ' SetYesNoAnyStateFilter. The getter above then reads back whatever that stored,
                ' converting it with Convert.ToBoolean.
                Me.SetYesNoAnyStateFilter("Pallet", "MixedMaterial", value, arithOperator, "Mixed Material" & arithOperator & " " & System.Convert.ToString(value))
            End Set
        End Property
        ''' <summary>
        ''' Writes Pallet.PalletStatusID, with that ID casing, using the caller's description as
        ''' display text.
        ''' </summary>
        Public Sub SetPalletStatusId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("Pallet", "PalletStatusID", System.Data.DbType.Int32, value, arithOperator, "Pallet Status" & arithOperator & " " & description, "PalletStatusID")
        End Sub
        ''' <summary>
        ''' Returns the stored PalletStatusID as Integer, or 0 when absent. PalletStatusId = 2 is
        ''' described as "Pallet Status = 2".
        ''' </summary>
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("Pallet", "PalletStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("Pallet", "PalletStatusID", System.Data.DbType.Int32, value, arithOperator, "Pallet Status " & arithOperator & " " & System.Convert.ToString(value), "PalletStatusID")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset, so callers must handle a missing table.
        ''' Otherwise it delegates to GetDataTableGroupedByFieldName for Pallet.PalletStatusID,
        ''' labelled "Pallet Status".
        ''' </summary>
        Public ReadOnly Property PalletStatus_DataSource As System.Data.DataTable
            Get
                If Me.mSysArgs Is Nothing Then Return Nothing
                Return GetDataTableGroupedByFieldName(Me.mSysArgs, "Pallet", "PalletStatusID", "Pallet Status")
            End Get
        End Property

        ''' <summary>
        ''' Looks up by the field name PalletStatusID alone, matching the casing the setters use. It
        ''' returns an empty list when no filter exists.
        ''' </summary>
        Public Property PalletStatusIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("PalletStatusID")
                If filter Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    Dim values As New System.Collections.Generic.List(Of Object)
                    If TypeOf filter.FieldValue Is System.Collections.IList Then
                        For Each i As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                            values.Add(i)
                        Next
                    Else
                        values.Add(filter.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As System.Collections.Generic.List(Of Object))
                Me.SetFilter("Pallet", "PalletStatusID", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"Open", "Closed"} give "Pallet Status = (Open, Closed)". Codes of Nothing, or
        ''' codes that join to an empty string, store the filter with an empty description.
        ''' </summary>
        Public Sub SetPalletStatusIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            'create display text from code strings, rows are null for a new blank row in the grid view
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                If Len(codeList) > 0 Then codeList = "Pallet Status = (" & codeList & ")"
            Else : codeList = String.Empty
            End If
            'ensure property is set to handle nothing object / empty collection
            Me.SetFilter("Pallet", "PalletStatusID", System.Data.DbType.Int32, values, "=", codeList, "PalletStatusID")
        End Sub
        ''' <summary>
        ''' Writes Pallet.PalletTypeID with the caller's description as display text.
        ''' </summary>
        Public Sub SetPalletTypeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("Pallet", "PalletTypeID", System.Data.DbType.Int32, value, arithOperator, "Pallet Type" & arithOperator & " " & description, "PalletTypeID")
        End Sub
        ''' <summary>
        ''' Reads Pallet.PalletTypeID as Integer with 0 as the fallback. Assigning
        ''' PalletTypeId("&lt;&gt;") = 1 records the description "Pallet Type &lt;&gt; 1".
        ''' </summary>
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("Pallet", "PalletTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter("Pallet", "PalletTypeID", System.Data.DbType.Int32, value, arithOperator, "Pallet Type " & arithOperator & " " & System.Convert.ToString(value), "PalletTypeID")
            End Set
        End Property

    End Class

#End Region

#End Region

End Class
