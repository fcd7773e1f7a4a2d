' Exposes the profit-and-loss report's product, produce, variety, season and grade filter criteria
' as typed members that write and read conditions through the inherited FilterArguments methods,
' always against the table named by ViewTableName. A dimension comes in up to three shapes: a
' Set... method that records a value, an operator and caller-supplied display text; an indexed
' property whose setter builds its display text from the raw value; and, for id columns, a list
' property plus a Set...Ids method that hold several ids compared with "=". Text columns are
' bracketed because their names contain spaces and are passed as AnsiString, while ids are passed
' as Int32. Reads fall back to 0 or String.Empty when nothing is stored. The last SetFilter
' argument in the seven-argument calls is a key matching the scalar member's name.
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports System.ServiceModel


Partial Public Class ReportDataFactory
    Implements IReportDataFactory

	Partial Public Class ProfitAndLossReportCriteriaArguments
		Inherits FilterArguments

        ''' <summary>
        ''' Records a filter on the received product description with display text chosen by the
        ''' caller. No space is inserted before the operator, so value "Red%", description "Red
        ''' apples" and operator "&lt;&gt;" give the display text "[ Received  Product
        ''' Description]&lt;&gt; Red apples".
        ''' </summary>
        Public Sub SetReceivedProductDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Received Product Description]", DbType.AnsiString, value, arithOperator,
               "[ Received  Product  Description]" + arithOperator + " " + description, "ReceivedProductDescription")
        End Sub
        ''' <summary>
        ''' The operator is an index parameter, so an assignment reads
        ''' ReceivedProductDescription("&lt;&gt;") = "X". The getter looks up by table and column
        ''' only, so the operator plays no part in a read.
        ''' </summary>
        Public Property ReceivedProductDescription(Optional arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty when no description filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "[Received Product Description]", String.Empty)
            End Get
            Set(value As String)
                ' With no description argument, the display text shows the raw value: assigning
                ' "Gala" with the default operator gives "[ Received  Product  Description] =
                ' Gala".
                Me.SetFilter(ViewTableName, "[Received Product Description]", DbType.AnsiString, value, arithOperator,
                             "[ Received  Product  Description] " + arithOperator + " " + Convert.ToString(value), "ReceivedProductDescription")

            End Set
        End Property

        ''' <summary>
        ''' Numeric counterpart of the description setter. The id is the filter value, while
        ''' description is only the label shown, so id 12 with "Apples" prints "Received Produce=
        ''' Apples".
        ''' </summary>
        Public Sub SetReceivedProduceId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ReceivedProduceId", DbType.Int32, value, arithOperator,
               "Received Produce" + arithOperator + " " + description, "ReceivedProduceId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no filter is stored, so through this getter "no filter" and a filter on
        ''' id 0 look the same.
        ''' </summary>
        Public Property ReceivedProduceId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ReceivedProduceId", 0)
            End Get
            Set(value As Int32)
                ' Here the id itself is printed, so assigning 12 gives "Received Produce = 12".
                Me.SetFilter(ViewTableName, "ReceivedProduceId", DbType.Int32, value, arithOperator,
                             "Received Produce " + arithOperator + " " + Convert.ToString(value), "ReceivedProduceId")

            End Set
        End Property

        ''' <summary>
        ''' Multi-select view that reads the same table and column as ReceivedProduceId, so both
        ''' members work on one column's filter.
        ''' </summary>
        Public Property ReceivedProduceIds() As List(Of Object)
            Get
                Dim filterParm As FilterParameter = Me.GetFilterParameter(ViewTableName, "ReceivedProduceId")
                ' An unset filter gives an empty list, not Nothing, so callers can loop over the
                ' result without a null check.
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' The stored value may be a list, as the Ids setters pass, or a single value, as
                ' the scalar setters pass. Both are copied into a new List(Of Object), so adding
                ' to or removing from the result leaves the stored filter unchanged.
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each value In DirectCast(filterParm.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    ' A single stored id comes back as a one-element list, e.g. 12 becomes {12}.
                    values.Add(filterParm.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Uses the five-argument SetFilter call, so unlike SetReceivedProduceIds it passes
                ' no display text or key name. The operator is fixed at "=", and DbType.Int32 is
                ' declared although the value is a list whose Object elements nothing here checks.
                Me.SetFilter(ViewTableName, "ReceivedProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values holds the ids to filter on and codes holds labels used for display only. Nothing
        ''' compares the two lists' lengths or order.
        ''' </summary>
        Public Sub SetReceivedProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim printCodes As String = String.Empty
            If codes IsNot Nothing Then
                ' String.Join calls ToString on each code, so codes {"APL", "PR"} become "APL, PR"
                ' and then "Received Produce = (APL, PR)".
                printCodes = String.Join(", ", codes)
                ' The prefix is added only when at least one character was joined, so an empty
                ' codes list, or {""}, leaves the display text empty.
                If Len(printCodes) > 0 Then
                    printCodes = "Received Produce = (" + printCodes + ")"
                End If
            End If
            ' printCodes starts as String.Empty and is never Nothing, so SetFilter always gets a
            ' string, even when codes was Nothing.
            Me.SetFilter(ViewTableName, "ReceivedProduceId", DbType.Int32, values, "=", printCodes, "ReceivedProduceId")
        End Sub

        ''' <summary>
        ''' Code filters compare text as AnsiString. Only the caller's description, not the code
        ''' value, appears in the display text.
        ''' </summary>
        Public Sub SetReceivedProduceCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Received Produce Code]", DbType.AnsiString, value, arithOperator,
               "[ Received  Produce  Code]" + arithOperator + " " + description, "ReceivedProduceCode")
        End Sub
        ''' <summary>
        ''' Reading gives String.Empty when no produce code filter exists.
        ''' </summary>
        Public Property ReceivedProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Received Produce Code]", String.Empty)
            End Get
            Set(value As String)
                ' Assigning "APL" through ReceivedProduceCode("<>") records the display text "[
                ' Received  Produce  Code] <> APL".
                Me.SetFilter(ViewTableName, "[Received Produce Code]", DbType.AnsiString, value, arithOperator,
                             "[ Received  Produce  Code] " + arithOperator + " " + Convert.ToString(value), "ReceivedProduceCode")

            End Set
        End Property

        ''' <summary>
        ''' Filters on the received produce description column, keeping value and label separate, as
        ''' SetReceivedProductDescription does.
        ''' </summary>
        Public Sub SetReceivedProduceDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Received Produce Description]", DbType.AnsiString, value, arithOperator,
               "[ Received  Produce  Description]" + arithOperator + " " + description, "ReceivedProduceDescription")
        End Sub
        ''' <summary>
        ''' The getter ignores the operator argument and reads by column alone.
        ''' </summary>
        Public Property ReceivedProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Received Produce Description]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Received Produce Description]", DbType.AnsiString, value, arithOperator,
                             "[ Received  Produce  Description] " + arithOperator + " " + Convert.ToString(value), "ReceivedProduceDescription")

            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetReceivedProduceId, applied to the received variety id. Id 7, "Granny
        ''' Smith" and operator "&lt;&gt;" print "Received Variety&lt;&gt; Granny Smith".
        ''' </summary>
        Public Sub SetReceivedVarietyId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ReceivedVarietyId", DbType.Int32, value, arithOperator,
               "Received Variety" + arithOperator + " " + description, "ReceivedVarietyId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no received variety filter is stored.
        ''' </summary>
        Public Property ReceivedVarietyId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ReceivedVarietyId", 0)
            End Get
            Set(value As Int32)
                ' The display text carries the id, so assigning 7 prints "Received Variety = 7".
                Me.SetFilter(ViewTableName, "ReceivedVarietyId", DbType.Int32, value, arithOperator,
                             "Received Variety " + arithOperator + " " + Convert.ToString(value), "ReceivedVarietyId")

            End Set
        End Property

        ''' <summary>
        ''' Shares the ReceivedVarietyId column with the scalar property and returns a fresh copy on
        ''' each read.
        ''' </summary>
        Public Property ReceivedVarietyIds() As List(Of Object)
            Get
                Dim filterParm As FilterParameter = Me.GetFilterParameter(ViewTableName, "ReceivedVarietyId")
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' A stored String counts as a single value here because String does not implement
                ' IList.
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each value In DirectCast(filterParm.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParm.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' The five-argument call passes no display text, and the operator is always "=".
                Me.SetFilter(ViewTableName, "ReceivedVarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Received Variety = (...)" from codes, e.g. {"GS", "FJ"} becomes "Received
        ''' Variety = (GS, FJ)". An empty join leaves the display text empty.
        ''' </summary>
        Public Sub SetReceivedVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim printCodes As String = String.Empty
            If codes IsNot Nothing Then
                printCodes = String.Join(", ", codes)
                If Len(printCodes) > 0 Then
                    printCodes = "Received Variety = (" + printCodes + ")"
                End If
            End If
            ' Stored under the key "ReceivedVarietyId", the same key the scalar setters use.
            Me.SetFilter(ViewTableName, "ReceivedVarietyId", DbType.Int32, values, "=", printCodes, "ReceivedVarietyId")
        End Sub

        ''' <summary>
        ''' The received variety code is a text column, bracketed because its name has spaces.
        ''' </summary>
        Public Sub SetReceivedVarietyCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Received Variety Code]", DbType.AnsiString, value, arithOperator,
               "[ Received  Variety  Code]" + arithOperator + " " + description, "ReceivedVarietyCode")
        End Sub
        ''' <summary>
        ''' Gives String.Empty when unset, whatever operator is passed.
        ''' </summary>
        Public Property ReceivedVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Received Variety Code]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Received Variety Code]", DbType.AnsiString, value, arithOperator,
                             "[ Received  Variety  Code] " + arithOperator + " " + Convert.ToString(value), "ReceivedVarietyCode")

            End Set
        End Property

        ''' <summary>
        ''' Description text filter for received variety; the label is printed right after the
        ''' operator with no space before it.
        ''' </summary>
        Public Sub SetReceivedVarietyDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Received Variety Description]", DbType.AnsiString, value, arithOperator,
               "[ Received  Variety  Description]" + arithOperator + " " + description, "ReceivedVarietyDescription")
        End Sub
        ''' <summary>
        ''' Setting through this property prints the raw value, e.g. "Tart" gives "[ Received
        ''' Variety  Description] = Tart".
        ''' </summary>
        Public Property ReceivedVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Received Variety Description]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Received Variety Description]", DbType.AnsiString, value, arithOperator,
                             "[ Received  Variety  Description] " + arithOperator + " " + Convert.ToString(value), "ReceivedVarietyDescription")

            End Set
        End Property

        ''' <summary>
        ''' Filters the product column by id. Id 3 labelled "Export Carton" prints "Product= Export
        ''' Carton".
        ''' </summary>
        Public Sub SetProductId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator,
               "Product" + arithOperator + " " + description, "ProductId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no product id filter is stored.
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ProductId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator,
                             "Product " + arithOperator + " " + Convert.ToString(value), "ProductId")

            End Set
        End Property

        ''' <summary>
        ''' List view of the ProductId column; either the stored list or a lone id comes back as a
        ''' new list.
        ''' </summary>
        Public Property ProductIds() As List(Of Object)
            Get
                Dim filterParm As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductId")
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each value In DirectCast(filterParm.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParm.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no display text. SetProductIds supplies the
                ' "Product = (...)" text.
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Season filter by id. Id 2024 labelled "Summer" prints "Season= Summer".
        ''' </summary>
        Public Sub SetSeasonId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator,
               "Season" + arithOperator + " " + description, "SeasonId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no season filter is stored.
        ''' </summary>
        Public Property SeasonId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "SeasonId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator,
                             "Season " + arithOperator + " " + Convert.ToString(value), "SeasonId")

            End Set
        End Property

        ''' <summary>
        ''' Season ids can be held as a list; a single season set through SeasonId comes back as a
        ''' one-element list.
        ''' </summary>
        Public Property SeasonIds() As List(Of Object)
            Get
                Dim filterParm As FilterParameter = Me.GetFilterParameter(ViewTableName, "SeasonId")
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each value In DirectCast(filterParm.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParm.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Five-argument call with a fixed "=" operator and no key name.
                Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' codes {"CTN", "BIN"} give the display text "Product = (CTN, BIN)"; Nothing or an empty
        ''' join leaves it empty.
        ''' </summary>
        Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim printCodes As String = String.Empty
            If codes IsNot Nothing Then
                printCodes = String.Join(", ", codes)
                If Len(printCodes) > 0 Then
                    printCodes = "Product = (" + printCodes + ")"
                End If
            End If
            ' The operator is always "=", and there is no way to pass another one for a list.
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", printCodes, "ProductId")
        End Sub

        ''' <summary>
        ''' codes {"S1"} give "Season = (S1)". The values are passed on as given, with nothing
        ''' checked.
        ''' </summary>
        Public Sub SetSeasonIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim printCodes As String = String.Empty
            If codes IsNot Nothing Then
                printCodes = String.Join(", ", codes)
                If Len(printCodes) > 0 Then
                    printCodes = "Season = (" + printCodes + ")"
                End If
            End If
            ' Stored under the same "SeasonId" key as the scalar season setters.
            Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, values, "=", printCodes, "SeasonId")
        End Sub

        ''' <summary>
        ''' Product code filter as AnsiString text; the display shows the description, e.g. "[
        ''' Product  Code]= Export Carton".
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Product Code]", DbType.AnsiString, value, arithOperator,
               "[ Product  Code]" + arithOperator + " " + description, "ProductCode")
        End Sub
        ''' <summary>
        ''' Reads the "[Product Code]" column and gives String.Empty when unset.
        ''' </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Product Code]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Product Code]", DbType.AnsiString, value, arithOperator,
                             "[ Product  Code] " + arithOperator + " " + Convert.ToString(value), "ProductCode")

            End Set
        End Property

        ''' <summary>
        ''' Product description filter; the value and the label are given separately by the caller.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Product Description]", DbType.AnsiString, value, arithOperator,
               "[ Product  Description]" + arithOperator + " " + description, "ProductDescription")
        End Sub
        ''' <summary>
        ''' Assigning "Loose" with the default operator records "[ Product  Description] = Loose".
        ''' </summary>
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Product Description]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Product Description]", DbType.AnsiString, value, arithOperator,
                             "[ Product  Description] " + arithOperator + " " + Convert.ToString(value), "ProductDescription")

            End Set
        End Property

        ''' <summary>
        ''' Produce id filter; this is the produce column, not the received produce column. Id 5
        ''' labelled "Pears" prints "Produce= Pears".
        ''' </summary>
        Public Sub SetProduceId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator,
               "Produce" + arithOperator + " " + description, "ProduceId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no produce filter is stored.
        ''' </summary>
        Public Property ProduceId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ProduceId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator,
                             "Produce " + arithOperator + " " + Convert.ToString(value), "ProduceId")

            End Set
        End Property

        ''' <summary>
        ''' Copies the stored produce id or ids into a new list each time it is read.
        ''' </summary>
        Public Property ProduceIds() As List(Of Object)
            Get
                Dim filterParm As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProduceId")
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each value In DirectCast(filterParm.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParm.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no display text.
                Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' codes {"PR"} give "Produce = (PR)". The codes are used only for display.
        ''' </summary>
        Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim printCodes As String = String.Empty
            If codes IsNot Nothing Then
                printCodes = String.Join(", ", codes)
                If Len(printCodes) > 0 Then
                    printCodes = "Produce = (" + printCodes + ")"
                End If
            End If
            ' Key "ProduceId", shared with SetProduceId and ProduceId.
            Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", printCodes, "ProduceId")
        End Sub

        ''' <summary>
        ''' Produce code filter; the caller's description is printed after the operator.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Produce Code]", DbType.AnsiString, value, arithOperator,
               "[ Produce  Code]" + arithOperator + " " + description, "ProduceCode")
        End Sub
        ''' <summary>
        ''' Gives String.Empty when no produce code filter is stored.
        ''' </summary>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Produce Code]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Produce Code]", DbType.AnsiString, value, arithOperator,
                             "[ Produce  Code] " + arithOperator + " " + Convert.ToString(value), "ProduceCode")

            End Set
        End Property

        ''' <summary>
        ''' Produce description filter, compared as AnsiString.
        ''' </summary>
        Public Sub SetProduceDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Produce Description]", DbType.AnsiString, value, arithOperator,
               "[ Produce  Description]" + arithOperator + " " + description, "ProduceDescription")
        End Sub
        ''' <summary>
        ''' The operator argument does not affect the read.
        ''' </summary>
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Produce Description]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Produce Description]", DbType.AnsiString, value, arithOperator,
                             "[ Produce  Description] " + arithOperator + " " + Convert.ToString(value), "ProduceDescription")

            End Set
        End Property

        ''' <summary>
        ''' Variety id filter. Id 9 labelled "Bosc" prints "Variety= Bosc".
        ''' </summary>
        Public Sub SetVarietyId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator,
               "Variety" + arithOperator + " " + description, "VarietyId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no variety filter is stored.
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "VarietyId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator,
                             "Variety " + arithOperator + " " + Convert.ToString(value), "VarietyId")

            End Set
        End Property

        ''' <summary>
        ''' A lone stored variety id is returned wrapped in a one-element list.
        ''' </summary>
        Public Property VarietyIds() As List(Of Object)
            Get
                Dim filterParm As FilterParameter = Me.GetFilterParameter(ViewTableName, "VarietyId")
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each value In DirectCast(filterParm.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParm.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Fixed "=" with no display text or key name.
                Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' codes {"BO", "CO"} give "Variety = (BO, CO)".
        ''' </summary>
        Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim printCodes As String = String.Empty
            If codes IsNot Nothing Then
                printCodes = String.Join(", ", codes)
                If Len(printCodes) > 0 Then
                    printCodes = "Variety = (" + printCodes + ")"
                End If
            End If
            ' Stored under the key "VarietyId", the same key the scalar variety setters use.
            Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", printCodes, "VarietyId")
        End Sub

        ''' <summary>
        ''' Variety code text filter; only the description shows in the display text.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Variety Code]", DbType.AnsiString, value, arithOperator,
               "[ Variety  Code]" + arithOperator + " " + description, "VarietyCode")
        End Sub
        ''' <summary>
        ''' Gives String.Empty when unset.
        ''' </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Variety Code]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Variety Code]", DbType.AnsiString, value, arithOperator,
                             "[ Variety  Code] " + arithOperator + " " + Convert.ToString(value), "VarietyCode")

            End Set
        End Property

        ''' <summary>
        ''' Variety description text filter with a separate display label.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Variety Description]", DbType.AnsiString, value, arithOperator,
               "[ Variety  Description]" + arithOperator + " " + description, "VarietyDescription")
        End Sub
        ''' <summary>
        ''' Assigning "Russet" prints "[ Variety  Description] = Russet".
        ''' </summary>
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Variety Description]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Variety Description]", DbType.AnsiString, value, arithOperator,
                             "[ Variety  Description] " + arithOperator + " " + Convert.ToString(value), "VarietyDescription")

            End Set
        End Property

        ''' <summary>
        ''' Grade id filter. Id 1 labelled "Class I" prints "Grade= Class I".
        ''' </summary>
        Public Sub SetGradeId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator,
               "Grade" + arithOperator + " " + description, "GradeId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no grade filter is stored.
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "GradeId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator,
                             "Grade " + arithOperator + " " + Convert.ToString(value), "GradeId")

            End Set
        End Property

        ''' <summary>
        ''' Grade ids come back as a new list, whether one id or a list was stored.
        ''' </summary>
        Public Property GradeIds() As List(Of Object)
            Get
                Dim filterParm As FilterParameter = Me.GetFilterParameter(ViewTableName, "GradeId")
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each value In DirectCast(filterParm.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParm.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores the grade id list with "=" and no display text.
                Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' codes {"I", "II"} give "Grade = (I, II)"; an empty join leaves the display text empty.
        ''' </summary>
        Public Sub SetGradeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim printCodes As String = String.Empty
            If codes IsNot Nothing Then
                printCodes = String.Join(", ", codes)
                If Len(printCodes) > 0 Then
                    printCodes = "Grade = (" + printCodes + ")"
                End If
            End If
            ' Key "GradeId", shared with the scalar grade members.
            Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", printCodes, "GradeId")
        End Sub

        ''' <summary>
        ''' Grade code text filter, with the description printed right after the operator.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Grade Code]", DbType.AnsiString, value, arithOperator,
               "[ Grade  Code]" + arithOperator + " " + description, "GradeCode")
        End Sub
        ''' <summary>
        ''' Gives String.Empty when no grade code filter exists.
        ''' </summary>
        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Grade Code]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Grade Code]", DbType.AnsiString, value, arithOperator,
                             "[ Grade  Code] " + arithOperator + " " + Convert.ToString(value), "GradeCode")

            End Set
        End Property

        ''' <summary>
        ''' Grade description filter; as with the other Set... methods, the label and the value can
        ''' differ.
        ''' </summary>
        Public Sub SetGradeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Grade Description]", DbType.AnsiString, value, arithOperator,
               "[ Grade  Description]" + arithOperator + " " + description, "GradeDescription")
        End Sub
		''' <summary>
		''' The operator passed to the getter is unused, because reads look up by column only.
		''' </summary>
		Public Property GradeDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Grade Description]", String.Empty)
			End Get
			Set(value As String)
				' Assigning "Premium" with "<>" records "[ Grade  Description] <> Premium".
				Me.SetFilter(ViewTableName, "[Grade Description]", DbType.AnsiString, value, arithOperator,
							 "[ Grade  Description] " + arithOperator + " " + Convert.ToString(value), "GradeDescription")

			End Set
		End Property


	End Class

End Class
