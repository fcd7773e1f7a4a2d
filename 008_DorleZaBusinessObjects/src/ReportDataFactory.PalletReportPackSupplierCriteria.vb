' Adds pallet report filters on pack attributes: product size, colour, brand, batch, planting,
' supplier module and supplier. Every attribute has a list-of-ids filter and a code filter, most
' have a description filter, and all but product size also have a single-id filter and a grouped
' data source. Each setter goes through the inherited SetFilter on ViewTableName with a field
' name, a DbType, an operator and usually a caption. Getters read back through GetFilterValue or
' GetFilterParameter and fall back to 0, String.Empty or an empty list. The data sources depend on
' mSysArgs and return Nothing until it is set.
Option Strict On

Imports DorleZa.DapperObjects.Dtos
Imports DorleZa.DapperObjects.Parameters
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.RegistryWrappers

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.SoftwareSystem

Imports System.Data

Partial Public Class ReportDataFactory : Implements Torvovia.Core.IReportDataFactory

    Partial Public Class PalletReportCriteriaArguments : Inherits FilterArguments

        ''' <summary>
        ''' Reads the product size list filter. Every path returns a new List, so adding or removing
        ''' items on the result leaves the stored filter unchanged until the list is assigned back.
        ''' </summary>
        Property PackProductSizeIds As List(Of Object)
            Get
                ' Get filter parameter
                Dim pPara = Me.GetFilterParameter("PackProductSizeId")
                ' Check if parameter is nothing
                If pPara Is Nothing Then Return New List(Of Object)
                ' The result list is built separately so the stored FieldValue is never handed out
                ' directly.
                Dim values = New List(Of Object)
                ' FieldValue may hold either an IList or a single value, and both shapes are
                ' turned into a list here.
                If pPara.FieldValue IsNot Nothing AndAlso TypeOf pPara.FieldValue Is IList Then
                    ' Items are copied one by one. A stored {3, 7} comes back as a new list {3, 7}
                    ' holding the same item objects.
                    For Each itm In DirectCast(pPara.FieldValue, IList)
                        values.Add(itm)
                    Next
                Else
                    ' A scalar becomes a one-item list, so a stored 4 gives {4}. A stored Nothing
                    ' gives a list holding one Nothing, not an empty list.
                    values.Add(pPara.FieldValue)
                End If
                ' Only a missing parameter yields an empty list, so an empty result means no
                ' product size filter was found.
                Return values
            End Get
            Set(value As List(Of Object))
                ' Assigning writes the list under the same field name the getter reads, always
                ' compared with "=". It uses the shorter SetFilter call, which passes no caption,
                ' unlike SetPackProductSizeIds.
                SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Takes two separate lists: values are the ids stored in the filter, and codes only feed
        ''' the caption. Nothing checks that the two lists match in length.
        ''' </summary>
        Public Sub SetPackProductSizeIds(values As List(Of Object), codes As List(Of Object))
            ' A Nothing codes list gives an empty string instead of failing in String.Join.
            Dim description As String = If(codes IsNot Nothing, String.Join(", ", codes), String.Empty)
            ' Add description if specified
            If Len(description) > 0 Then description = "Pack Product Size = (" & description & ")"
            ' For codes {"S", "M"} the caption becomes "Pack Product Size = (S, M)". With no codes
            ' the caption stays empty, but the ids are still set.
            SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, values, "=", description, "PackProductSizeId")
        End Sub

        ''' <summary>
        ''' Builds the caption from the description argument, not from value. With value "S",
        ''' description "Small" and "=", the caption is "Pack Product Size Code= Small".
        ''' </summary>
        Public Sub SetPackProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductSizeCode", DbType.String, value, arithOperator, "Pack Product Size Code" & arithOperator & " " & description, "PackProductSizeCode")
        End Sub

        ''' <summary>
        ''' A property with a parameter: callers write PackProductSizeCode("&lt;&gt;") = "S" to pick
        ''' the operator, or PackProductSizeCode = "S" to use "=".
        ''' </summary>
        Property PackProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is passed as the fallback when no code filter can be read.
                Return GetFilterValue(Of String)(ViewTableName, "PackProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                ' This caption shows the value itself, for example "Pack Product Size Code = S".
                ' The & operator treats a Nothing value as empty, giving "Pack Product Size Code =
                ' ".
                SetFilter(ViewTableName, "PackProductSizeCode", DbType.String, value, arithOperator, "Pack Product Size Code " & arithOperator & " " & Convert.ToString(value), "PackProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetPackProductSizeCode, but on the PackProductSizeDescription field,
        ''' with the caption again taken from the description argument.
        ''' </summary>
        Public Sub SetPackProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductSizeDescription", DbType.String, value, arithOperator, "Pack Product Size Description" & arithOperator & " " & description, "PackProductSizeDescription")
        End Sub

        Property PackProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductSizeDescription", String.Empty)
            End Get
            Set(value As String)
                ' The caption repeats the whole filter value, so a long description text gives an
                ' equally long caption.
                SetFilter(ViewTableName, "PackProductSizeDescription", DbType.String, value, arithOperator, "Pack Product Size Description " & arithOperator & " " & Convert.ToString(value), "PackProductSizeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Filters on one colour id with the caller's operator. It uses the same field name as
        ''' PackProductColourIds, so both address the parameter keyed "PackProductColourId".
        ''' </summary>
        Public Sub SetPackProductColourId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductColourId", DbType.Int32, value, arithOperator, "Pack Product Colour" & arithOperator & " " & description, "PackProductColourId")
        End Sub

        Property PackProductColourId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is passed as the fallback, so a reader getting 0 cannot tell an unset filter
                ' from a filter on id 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProductColourId", 0)
            End Get
            Set(value As Integer)
                ' PackProductColourId(">") = 12 records "Pack Product Colour > 12", showing the
                ' raw id, whereas SetPackProductColourId shows the caller's description text.
                SetFilter(ViewTableName, "PackProductColourId", DbType.Int32, value, arithOperator, "Pack Product Colour " & arithOperator & " " & Convert.ToString(value), "PackProductColourId")
            End Set
        End Property

        ''' <summary>
        ''' Supplies a table grouped on the PackProductColourId field of ViewTableName, labelled
        ''' "Pack Product Colour", the same words the colour captions start with.
        ''' </summary>
        ReadOnly Property PackProductColour_DataSource() As DataTable
            Get
                ' With no system arguments there is nothing to pass to the data call, so Nothing
                ' is returned and any binding code must allow for it.
                If Equals(mSysArgs, Nothing) Then Return Nothing
                Return Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackProductColourId", "Pack Product Colour")
            End Get
        End Property

        ''' <summary>
        ''' Uses the same list logic as PackProductSizeIds. It looks the parameter up by field name
        ''' alone, so a single id stored under "PackProductColourId" also reads back here as a
        ''' one-item list.
        ''' </summary>
        Property PackProductColourIds As List(Of Object)
            Get
                ' Get filter parameter
                Dim pPara = Me.GetFilterParameter("PackProductColourId")
                ' Check if parameter is nothing
                If pPara Is Nothing Then Return New List(Of Object)
                Dim values = New List(Of Object)
                If pPara.FieldValue IsNot Nothing AndAlso TypeOf pPara.FieldValue Is IList Then
                    For Each itm In DirectCast(pPara.FieldValue, IList)
                        values.Add(itm)
                    Next
                Else
                    ' A single-id colour filter lands here; for example, a stored 12 returns {12}.
                    values.Add(pPara.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Replaces the colour list with "=" and no caption, keeping the DbType.Int32 that
                ' the single-id setters use.
                SetFilter(ViewTableName, "PackProductColourId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Colour counterpart of SetPackProductSizeIds. Codes {"RED", "BLU"} give the caption "Pack
        ''' Product Colour = (RED, BLU)".
        ''' </summary>
        Public Sub SetPackProductColourIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = If(codes IsNot Nothing, String.Join(", ", codes), String.Empty)
            ' Add description if specified
            If Len(description) > 0 Then description = "Pack Product Colour = (" & description & ")"
            ' The caption and the key "PackProductColourId" are passed along with the ids, which
            ' the plain PackProductColourIds setter leaves out.
            SetFilter(ViewTableName, "PackProductColourId", DbType.Int32, values, "=", description, "PackProductColourId")
        End Sub

        Public Sub SetPackProductColourCode(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the colour code text. The caption has no space before the operator, for
            ' example "Pack Product Colour Code= Red", while the property setter below writes
            ' "Pack Product Colour Code = R".
            SetFilter(ViewTableName, "PackProductColourCode", DbType.String, value, arithOperator, "Pack Product Colour Code" & arithOperator & " " & description, "PackProductColourCode")
        End Sub

        Property PackProductColourCode(Optional arithOperator As String = "=") As String
            Get
                ' Reads back with String.Empty as the fallback, whatever operator the call names.
                Return GetFilterValue(Of String)(ViewTableName, "PackProductColourCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackProductColourCode", DbType.String, value, arithOperator, "Pack Product Colour Code " & arithOperator & " " & Convert.ToString(value), "PackProductColourCode")
            End Set
        End Property

        Public Sub SetPackProductColourDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' Colour description filter; both the value and the caption text come from the caller,
            ' and only the field name "PackProductColourDescription" is fixed.
            SetFilter(ViewTableName, "PackProductColourDescription", DbType.String, value, arithOperator, "Pack Product Colour Description" & arithOperator & " " & description, "PackProductColourDescription")
        End Sub

        Property PackProductColourDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductColourDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackProductColourDescription", DbType.String, value, arithOperator, "Pack Product Colour Description " & arithOperator & " " & Convert.ToString(value), "PackProductColourDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single brand id filter. SetPackBrandId(9, "B9", "&lt;&gt;") records the value 9 with the
        ''' caption "Pack Brand&lt;&gt; B9".
        ''' </summary>
        Public Sub SetPackBrandId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackBrandId", DbType.Int32, value, arithOperator, "Pack Brand" & arithOperator & " " & description, "PackBrandId")
        End Sub

        ''' <summary>
        ''' Reads the brand id stored under "PackBrandId" with 0 as the fallback. The list form
        ''' reads the same field.
        ''' </summary>
        Property PackBrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackBrandId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackBrandId", DbType.Int32, value, arithOperator, "Pack Brand " & arithOperator & " " & Convert.ToString(value), "PackBrandId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped table for the "PackBrandId" field, labelled "Pack Brand". It is only queried
        ''' when mSysArgs is set.
        ''' </summary>
        ReadOnly Property PackBrand_DataSource() As DataTable
            Get
                If Equals(mSysArgs, Nothing) Then Return Nothing
                Return Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackBrandId", "Pack Brand")
            End Get
        End Property

        ''' <summary>
        ''' Turns the brand filter into a list the same way the other list getters do. A missing
        ''' parameter gives an empty list, and a scalar gives a one-item list.
        ''' </summary>
        Property PackBrandIds As List(Of Object)
            Get
                ' Get filter parameter
                Dim pPara = Me.GetFilterParameter("PackBrandId")
                ' Check if parameter is nothing
                If pPara Is Nothing Then Return New List(Of Object)
                Dim values = New List(Of Object)
                If pPara.FieldValue IsNot Nothing AndAlso TypeOf pPara.FieldValue Is IList Then
                    For Each itm In DirectCast(pPara.FieldValue, IList)
                        values.Add(itm)
                    Next
                Else
                    values.Add(pPara.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Assigning an empty list still calls SetFilter with that empty list; no check
                ' here turns it into a cleared filter.
                SetFilter(ViewTableName, "PackBrandId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Pack Brand = (A, B)" from the codes and stores the ids under "PackBrandId",
        ''' passing that name again as the last argument.
        ''' </summary>
        Public Sub SetPackBrandIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = If(codes IsNot Nothing, String.Join(", ", codes), String.Empty)
            ' Add description if specified
            If Len(description) > 0 Then description = "Pack Brand = (" & description & ")"
            SetFilter(ViewTableName, "PackBrandId", DbType.Int32, values, "=", description, "PackBrandId")
        End Sub

        ''' <summary>
        ''' Brand code text filter. The description argument goes only into the caption, and value
        ''' is what gets compared.
        ''' </summary>
        Public Sub SetPackBrandCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackBrandCode", DbType.String, value, arithOperator, "Pack Brand Code" & arithOperator & " " & description, "PackBrandCode")
        End Sub

        Property PackBrandCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackBrandCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackBrandCode", DbType.String, value, arithOperator, "Pack Brand Code " & arithOperator & " " & Convert.ToString(value), "PackBrandCode")
            End Set
        End Property

        Public Sub SetPackBrandDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackBrandDescription", DbType.String, value, arithOperator, "Pack Brand Description" & arithOperator & " " & description, "PackBrandDescription")
        End Sub

        ''' <summary>
        ''' Brand description filter read and written through one parameterised property. The
        ''' operator matters only when assigning.
        ''' </summary>
        Property PackBrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackBrandDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackBrandDescription", DbType.String, value, arithOperator, "Pack Brand Description " & arithOperator & " " & Convert.ToString(value), "PackBrandDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single batch id filter on "PackBatchId". This attribute has no description filter, only
        ''' the id, list, code and data source members.
        ''' </summary>
        Public Sub SetPackBatchId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackBatchId", DbType.Int32, value, arithOperator, "Pack Batch" & arithOperator & " " & description, "PackBatchId")
        End Sub

        Property PackBatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads with 0 as the fallback, so check for a non-zero result before treating it
                ' as a batch id.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackBatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackBatchId", DbType.Int32, value, arithOperator, "Pack Batch " & arithOperator & " " & Convert.ToString(value), "PackBatchId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped table for the "PackBatchId" field, labelled "Pack Batch".
        ''' </summary>
        ReadOnly Property PackBatch_DataSource() As DataTable
            Get
                If Equals(mSysArgs, Nothing) Then Return Nothing
                Return Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackBatchId", "Pack Batch")
            End Get
        End Property

        ''' <summary>
        ''' The batch list getter returns a copy. A stored list {1, 2, 3} returns a new list with
        ''' those three items.
        ''' </summary>
        Property PackBatchIds As List(Of Object)
            Get
                ' Get filter parameter
                Dim pPara = Me.GetFilterParameter("PackBatchId")
                ' Check if parameter is nothing
                If pPara Is Nothing Then Return New List(Of Object)
                Dim values = New List(Of Object)
                If pPara.FieldValue IsNot Nothing AndAlso TypeOf pPara.FieldValue Is IList Then
                    For Each itm In DirectCast(pPara.FieldValue, IList)
                        values.Add(itm)
                    Next
                Else
                    values.Add(pPara.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores the batch ids with "=" and no caption. Use SetPackBatchIds when the
                ' report caption should name the batches.
                SetFilter(ViewTableName, "PackBatchId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"B1", "B2"} give "Pack Batch = (B1, B2)". An empty codes list gives an empty
        ''' caption.
        ''' </summary>
        Public Sub SetPackBatchIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = If(codes IsNot Nothing, String.Join(", ", codes), String.Empty)
            ' Add description if specified
            If Len(description) > 0 Then description = "Pack Batch = (" & description & ")"
            SetFilter(ViewTableName, "PackBatchId", DbType.Int32, values, "=", description, "PackBatchId")
        End Sub

        ''' <summary>
        ''' Batch code filter; with value "B1", description "Batch one" and "=", the caption reads
        ''' "Pack Batch Code= Batch one".
        ''' </summary>
        Public Sub SetPackBatchCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackBatchCode", DbType.String, value, arithOperator, "Pack Batch Code" & arithOperator & " " & description, "PackBatchCode")
        End Sub

        Property PackBatchCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackBatchCode", String.Empty)
            End Get
            Set(value As String)
                ' Assigning through the property writes "Pack Batch Code = B1" from the value
                ' itself.
                SetFilter(ViewTableName, "PackBatchCode", DbType.String, value, arithOperator, "Pack Batch Code " & arithOperator & " " & Convert.ToString(value), "PackBatchCode")
            End Set
        End Property

        ''' <summary>
        ''' Single planting id filter on "PackPlantingId". Like batch, planting has no description
        ''' filter.
        ''' </summary>
        Public Sub SetPackPlantingId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackPlantingId", DbType.Int32, value, arithOperator, "Pack Planting" & arithOperator & " " & description, "PackPlantingId")
        End Sub

        Property PackPlantingId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback for an unset planting id.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackPlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackPlantingId", DbType.Int32, value, arithOperator, "Pack Planting " & arithOperator & " " & Convert.ToString(value), "PackPlantingId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped table for "PackPlantingId", labelled "Pack Planting". It returns Nothing while
        ''' mSysArgs is Nothing.
        ''' </summary>
        ReadOnly Property PackPlanting_DataSource() As DataTable
            Get
                If Equals(mSysArgs, Nothing) Then Return Nothing
                Return Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackPlantingId", "Pack Planting")
            End Get
        End Property

        ''' <summary>
        ''' Planting ids read by field name; the result always comes back as a list, even when a
        ''' single id was stored.
        ''' </summary>
        Property PackPlantingIds As List(Of Object)
            Get
                ' Get filter parameter
                Dim pPara = Me.GetFilterParameter("PackPlantingId")
                ' Check if parameter is nothing
                If pPara Is Nothing Then Return New List(Of Object)
                Dim values = New List(Of Object)
                If pPara.FieldValue IsNot Nothing AndAlso TypeOf pPara.FieldValue Is IList Then
                    For Each itm In DirectCast(pPara.FieldValue, IList)
                        values.Add(itm)
                    Next
                Else
                    ' Wraps a scalar planting value, so a filter stored as 5 reads back as {5}.
                    values.Add(pPara.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackPlantingId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes only shape the caption "Pack Planting = (...)". The values list is what gets
        ''' filtered on.
        ''' </summary>
        Public Sub SetPackPlantingIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = If(codes IsNot Nothing, String.Join(", ", codes), String.Empty)
            ' Add description if specified
            If Len(description) > 0 Then description = "Pack Planting = (" & description & ")"
            SetFilter(ViewTableName, "PackPlantingId", DbType.Int32, values, "=", description, "PackPlantingId")
        End Sub

        ''' <summary>
        ''' Planting code filter with a caller-chosen operator, stored as DbType.String.
        ''' </summary>
        Public Sub SetPackPlantingCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackPlantingCode", DbType.String, value, arithOperator, "Pack Planting Code" & arithOperator & " " & description, "PackPlantingCode")
        End Sub

        Property PackPlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackPlantingCode", String.Empty)
            End Get
            Set(value As String)
                ' The caption comes from Convert.ToString(value), so it mirrors exactly what was
                ' assigned.
                SetFilter(ViewTableName, "PackPlantingCode", DbType.String, value, arithOperator, "Pack Planting Code " & arithOperator & " " & Convert.ToString(value), "PackPlantingCode")
            End Set
        End Property

        ''' <summary>
        ''' Single supplier module id filter on "PackSupplierModuleId". SetPackSupplierModuleId(4,
        ''' "M4") records 4 with the caption "Pack Supplier Module= M4".
        ''' </summary>
        Public Sub SetPackSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackSupplierModuleId", DbType.Int32, value, arithOperator, "Pack Supplier Module" & arithOperator & " " & description, "PackSupplierModuleId")
        End Sub

        Property PackSupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no module id can be read.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackSupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackSupplierModuleId", DbType.Int32, value, arithOperator, "Pack Supplier Module " & arithOperator & " " & Convert.ToString(value), "PackSupplierModuleId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped table for "PackSupplierModuleId", labelled "Pack Supplier Module", built from
        ''' mSysArgs and ViewTableName.
        ''' </summary>
        ReadOnly Property PackSupplierModule_DataSource() As DataTable
            Get
                If Equals(mSysArgs, Nothing) Then Return Nothing
                Return Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackSupplierModuleId", "Pack Supplier Module")
            End Get
        End Property

        ''' <summary>
        ''' Module ids as a fresh list. Both the single-id and the list setters write the field name
        ''' this getter reads.
        ''' </summary>
        Property PackSupplierModuleIds As List(Of Object)
            Get
                ' Get filter parameter
                Dim pPara = Me.GetFilterParameter("PackSupplierModuleId")
                ' Check if parameter is nothing
                If pPara Is Nothing Then Return New List(Of Object)
                Dim values = New List(Of Object)
                If pPara.FieldValue IsNot Nothing AndAlso TypeOf pPara.FieldValue Is IList Then
                    For Each itm In DirectCast(pPara.FieldValue, IList)
                        values.Add(itm)
                    Next
                Else
                    values.Add(pPara.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackSupplierModuleId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Pack Supplier Module = (M1, M2)" from codes {"M1", "M2"} and stores the values
        ''' under "PackSupplierModuleId".
        ''' </summary>
        Public Sub SetPackSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = If(codes IsNot Nothing, String.Join(", ", codes), String.Empty)
            ' Add description if specified
            If Len(description) > 0 Then description = "Pack Supplier Module = (" & description & ")"
            SetFilter(ViewTableName, "PackSupplierModuleId", DbType.Int32, values, "=", description, "PackSupplierModuleId")
        End Sub

        ''' <summary>
        ''' Module code filter; as with the other Set...Code methods, the caption uses description,
        ''' not value.
        ''' </summary>
        Public Sub SetPackSupplierModuleCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackSupplierModuleCode", DbType.String, value, arithOperator, "Pack Supplier Module Code" & arithOperator & " " & description, "PackSupplierModuleCode")
        End Sub

        Property PackSupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackSupplierModuleCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackSupplierModuleCode", DbType.String, value, arithOperator, "Pack Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "PackSupplierModuleCode")
            End Set
        End Property

        ''' <summary>
        ''' Module description filter on "PackSupplierModuleDescription", typed DbType.String like
        ''' the code filters.
        ''' </summary>
        Public Sub SetPackSupplierModuleDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackSupplierModuleDescription", DbType.String, value, arithOperator, "Pack Supplier Module Description" & arithOperator & " " & description, "PackSupplierModuleDescription")
        End Sub

        Property PackSupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackSupplierModuleDescription", String.Empty)
            End Get
            Set(value As String)
                ' The caption shows the operator between spaces, for example "Pack Supplier Module
                ' Description = Cold".
                SetFilter(ViewTableName, "PackSupplierModuleDescription", DbType.String, value, arithOperator, "Pack Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "PackSupplierModuleDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single supplier id filter on "PackSupplierId". SetPackSupplierId(7, "S7") gives the
        ''' caption "Pack Supplier= S7".
        ''' </summary>
        Public Sub SetPackSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackSupplierId", DbType.Int32, value, arithOperator, "Pack Supplier" & arithOperator & " " & description, "PackSupplierId")
        End Sub

        Property PackSupplierId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is passed as the fallback for a missing supplier id.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackSupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackSupplierId", DbType.Int32, value, arithOperator, "Pack Supplier " & arithOperator & " " & Convert.ToString(value), "PackSupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped table for "PackSupplierId", labelled "Pack Supplier". It needs mSysArgs set
        ''' beforehand.
        ''' </summary>
        ReadOnly Property PackSupplier_DataSource() As DataTable
            Get
                If Equals(mSysArgs, Nothing) Then Return Nothing
                Return Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackSupplierId", "Pack Supplier")
            End Get
        End Property

        ''' <summary>
        ''' Supplier ids normalised to a list: an IList is copied item by item and a scalar is
        ''' wrapped.
        ''' </summary>
        Property PackSupplierIds As List(Of Object)
            Get
                ' Get filter parameter
                Dim pPara = Me.GetFilterParameter("PackSupplierId")
                ' Check if parameter is nothing
                If pPara Is Nothing Then Return New List(Of Object)
                Dim values = New List(Of Object)
                If pPara.FieldValue IsNot Nothing AndAlso TypeOf pPara.FieldValue Is IList Then
                    For Each itm In DirectCast(pPara.FieldValue, IList)
                        values.Add(itm)
                    Next
                Else
                    values.Add(pPara.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores the supplier list with "=" and no caption.
                SetFilter(ViewTableName, "PackSupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"S1", "S2"} give the caption "Pack Supplier = (S1, S2)", stored together with the
        ''' supplier ids.
        ''' </summary>
        Public Sub SetPackSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String = If(codes IsNot Nothing, String.Join(", ", codes), String.Empty)
            ' Add description if specified
            If Len(description) > 0 Then description = "Pack Supplier = (" & description & ")"
            SetFilter(ViewTableName, "PackSupplierId", DbType.Int32, values, "=", description, "PackSupplierId")
        End Sub

        ''' <summary>
        ''' Supplier code filter. The caption is built from description, so value "S1" with
        ''' description "North" gives "Pack Supplier Code= North".
        ''' </summary>
        Public Sub SetPackSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackSupplierCode", DbType.String, value, arithOperator, "Pack Supplier Code" & arithOperator & " " & description, "PackSupplierCode")
        End Sub

        ''' <summary>
        ''' SetPackSupplierCode also sets the supplier code filter. Returns String.Empty when none
        ''' is set, whatever operator is passed.
        ''' </summary>
        Property PackSupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackSupplierCode", String.Empty)
            End Get
            Set(value As String)
              ' The interpolated caption gives the same text as the other property setters, for
              ' example "Pack Supplier Code = S1", and an empty value gives "Pack Supplier Code =
              ' ".
              SetFilter(ViewTableName, "PackSupplierCode", DbType.String, value, arithOperator, $"Pack Supplier Code {arithOperator} {System.Convert.ToString(value)}", "PackSupplierCode")
            End Set
        End Property
    End Class
End Class
