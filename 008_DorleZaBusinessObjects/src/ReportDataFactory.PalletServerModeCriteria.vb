' Builds report filter criteria from typed properties and methods, each stored through the
' inherited FilterArguments filter store under ViewTableName and a column name. The nested
' FieldNames class only holds string constants naming pivot columns. In the pallet criteria class,
' each column usually has up to four entry points: a SetXxx method that takes caller-supplied
' display text, an indexed property whose optional argument picks the comparison operator, and for
' id columns a list property plus a SetXxxIds method for multi-value "=" filters. Every entry
' point for one column passes the same table and column key, so they all read and write one shared
' filter. That key's spelling, such as "PalletStatusID" versus "PalletId", must stay identical
' across them.
Imports System.ComponentModel
Imports System.Text
Imports DorleZa.BusinessObjects.ReportDataFactory.ReportExtensions
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Partial Public Class SubPackPivotReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' The constant values equal their member names except for casing: PalletStatusId maps to
        ''' "PalletStatusID" and PackStatusId maps to "PackStatusID". Callers that match columns by
        ''' these strings must keep that exact spelling.
        ''' </summary>
        Public Class FieldNames
            Public Const PalletId As String = "PalletId"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const PalletStatusId As String = "PalletStatusID"
            Public Const PalletStatusDescription As String = "PalletStatusDescription"
            Public Const PalletFacilityId As String = "PalletFacilityId"
            Public Const PalletFacilityCode As String = "PalletFacilityCode"
            Public Const PalletFacilityDescription As String = "PalletFacilityDescription"
            Public Const PackQuantity As String = "PackQuantity"
            Public Const PackNumber As String = "PackNumber"
            Public Const PackedOnDate As String = "PackedOnDate"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const PackStatusId As String = "PackStatusID"
            Public Const PackStatusDescription As String = "PackStatusDescription"
            Public Const PackProductId As String = "PackProductId"
            Public Const PackProductCode As String = "PackProductCode"
            Public Const PackProductDescription As String = "PackProductDescription"
            Public Const SubProductId As String = "SubProductId"
            Public Const SubProductCode As String = "SubProductCode"
            Public Const SubProductDescription As String = "SubProductDescription"
            Public Const SubProductQuantity As String = "SubProductQuantity"
            Public Const PackrunId As String = "PackrunId"
            Public Const PackrunCode As String = "PackrunCode"
            Public Const PackGradeId As String = "PackGradeId"
            Public Const PackGradeCode As String = "PackGradeCode"
            Public Const PackGradeDescription As String = "PackGradeDescription"
            Public Const PackVarietyId As String = "PackVarietyId"
            Public Const PackVarietyCode As String = "PackVarietyCode"
            Public Const PackVarietyDescription As String = "PackVarietyDescription"
            Public Const PackProduceId As String = "PackProduceId"
            Public Const PackProduceCode As String = "PackProduceCode"
            Public Const PackProduceDescription As String = "PackProduceDescription"
            Public Const SubPackVarietyId As String = "SubPackVarietyId"
            Public Const SubPackVarietyCode As String = "SubPackVarietyCode"
            Public Const SubPackVarietyDescription As String = "SubPackVarietyDescription"
            Public Const SubPackGradeId As String = "SubPackGradeId"
            Public Const SubPackGradeCode As String = "SubPackGradeCode"
            Public Const SubPackGradeDescription As String = "SubPackGradeDescription"
            Public Const PackWeight As String = "PackWeight"
            Public Const PackHandlingUnitId As String = "PackHandlingUnitId"
            Public Const PackHandlingUnitCode As String = "PackHandlingUnitCode"
            Public Const PackHandlingUnitDescription As String = "PackHandlingUnitDescription"
            Public Const PackExternalProductCode As String = "PackExternalProductCode"
            Public Const PackExternalProductBarCode As String = "PackExternalProductBarCode"
            Public Const PackLabelProductText As String = "PackLabelProductText"
            Public Const PackrunStartDate As String = "PackrunStartDate"
            Public Const PackrunEndDate As String = "PackrunEndDate"
            Public Const PlantingId As String = "PlantingId"
            Public Const PlantingCode As String = "PlantingCode"
            Public Const PlantedDate As String = "PlantedDate"
            Public Const PlantingEndDate As String = "PlantingEndDate"
            Public Const NumberOfPlants As String = "NumberOfPlants"
            Public Const PutOutBy As String = "PutOutBy"
            Public Const PlantsWasted As String = "PlantsWasted"
            Public Const PlantsRemaining As String = "PlantsRemaining"
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const GradeId As String = "GradeId"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const OrderId As String = "OrderId"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const DespatchId As String = "DespatchId"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const SubPackProduceId As String = "SubPackProduceId"
            Public Const SubPackProduceCode As String = "SubPackProduceCode"
            Public Const SubPackProduceDescription As String = "SubPackProduceDescription"
            Public Const SubPackHandlingUnitId As String = "SubPackHandlingUnitId"
            Public Const SubPackHandlingUnitCode As String = "SubPackHandlingUnitCode"
            Public Const SubPackHandlingUnitDescription As String = "SubPackHandlingUnitDescription"
            Public Const SubPackProductSizeId As String = "SubPackProductSizeId"
            Public Const SubPackProductSizeCode As String = "SubPackProductSizeCode"
            Public Const SubPackProductSizeDescription As String = "SubPackProductSizeDescription"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const PackProductSizeId As String = "PackProductSizeId"
            Public Const PackProductSizeCode As String = "PackProductSizeCode"
            Public Const PackProductSizeDescription As String = "PackProductSizeDescription"
        End Class
    End Class

    Partial Public Class PalletReportServerModeCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Starts with no filters, so every getter below returns its fallback: 0, String.Empty,
        ''' YesNoAnyState.Any or an empty list.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates new criteria and copies in the filters of an existing FilterArguments through
        ''' LoadFromBaseArgs. The base constructor runs first, so the load fills a freshly
        ''' initialised store.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.New()
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' The label uses the caller's description and not the raw id, with no space before the
        ''' operator. For value 42, description "P-42" and the default operator, the stored label is
        ''' "Pallet= P-42".
        ''' </summary>
        Public Sub SetPalletId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletId", DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, "PalletId")
        End Sub

        ''' <summary>
        ''' Both attributes name the same view table and "PalletId" column that the accessors below
        ''' use. A rename has to change the attribute and the accessors together.
        ''' </summary>
        <DisplayName("Pallet")>
        <RadPropertyKey(ViewTableName, "PalletId")>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the explicit fallback, so an unset filter reads as 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PalletId", 0)
            End Get
            Set(value As Integer)
                ' The optional index argument chooses the operator, for example PalletId(">") = 5.
                ' The label is built from the number itself, here "Pallet > 5".
                Me.SetFilter(ViewTableName, "PalletId", DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & System.Convert.ToString(value), "PalletId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the same "PalletId" filter as the scalar property, so values written either way
        ''' can be read back as a list.
        ''' </summary>
        Public Property PalletIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "PalletId")
                ' With no filter stored, a new empty list is returned, never Nothing, so callers
                ' can enumerate the result without a null check.
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' A list-valued filter is copied element by element into a new list. Changing the
                ' returned list therefore does not change the stored filter value.
                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each value As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    ' A scalar value is wrapped as a one-element list. After PalletId = 7,
                    ' PalletIds returns {7}.
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Always stores with "=" and passes no label or trailing name, unlike
                ' SetPalletIds. Use SetPalletIds when a readable description is needed.
                Me.SetFilter(ViewTableName, "PalletId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values hold the ids sent to the filter and codes hold only display text. The two lists
        ''' are never checked against each other for count or order.
        ''' </summary>
        Public Sub SetPalletIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                ' For codes {"A1", "B2"} the join gives "A1, B2". An empty codes list joins to an
                ' empty string.
                description = String.Join(", ", codes)
                ' Only a non-empty join is wrapped, giving "Pallet = (A1, B2)". An empty join
                ' stays as an empty description, and so does a Nothing codes list.
                If Len(description) > 0 Then
                    description = "Pallet = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            ' The last argument repeats the column name, the same as in the scalar setters.
            Me.SetFilter(ViewTableName, "PalletId", DbType.Int32, values, "=", description, "PalletId")
        End Sub

        Public Sub SetPalletNumber(value As String, description As String, Optional arithOperator As String = "=")
            ' Text columns use DbType.AnsiString, while id columns use DbType.Int32. Keep that
            ' pairing when adding a column.
            Me.SetFilter(ViewTableName, "PalletNumber", DbType.AnsiString, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub

        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                ' An unset pallet number reads as String.Empty rather than Nothing.
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletNumber", DbType.AnsiString, value, arithOperator, "Pallet Number " & arithOperator & " " & System.Convert.ToString(value), "PalletNumber")
            End Set
        End Property

        ''' <summary>
        ''' "FullPalletNumber" is its own column key, so it is filtered independently of
        ''' "PalletNumber". Setting one does not touch the other.
        ''' </summary>
        Public Sub SetFullPalletNumber(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FullPalletNumber", DbType.AnsiString, value, arithOperator, "Full Pallet Number" & arithOperator & " " & description, "FullPalletNumber")
        End Sub

        Public Property FullPalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FullPalletNumber", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "FullPalletNumber", DbType.AnsiString, value, arithOperator, "Full Pallet Number " & arithOperator & " " & System.Convert.ToString(value), "FullPalletNumber")
            End Set
        End Property

        ''' <summary>
        ''' With no filter set, the getter returns YesNoAnyState.Any. This filter goes through
        ''' SetYesNoAnyStateFilter, which takes no DbType.
        ''' </summary>
        Public Property AllowMixedMaterial(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, "AllowMixedMaterial", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                ' The label shows the enum's numeric value, converted through Int32, rather than
                ' its name. The operator is joined with no space before it.
                Me.SetYesNoAnyStateFilter(ViewTableName, "AllowMixedMaterial", value, arithOperator, "Allow Mixed Material" & arithOperator & " " & System.Convert.ToString(CType(value, System.Int32)))
            End Set
        End Property

        ''' <summary>
        ''' Uses a separate "MixedMaterial" column from AllowMixedMaterial, so the two tri-state
        ''' filters are set and read independently.
        ''' </summary>
        Public Property MixedMaterial(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, "MixedMaterial", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                Me.SetYesNoAnyStateFilter(ViewTableName, "MixedMaterial", value, arithOperator, "Mixed Material" & arithOperator & " " & System.Convert.ToString(CType(value, System.Int32)))
            End Set
        End Property

        Public Sub SetPalletStatusId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, arithOperator, "Pallet Status" & arithOperator & " " & description, "PalletStatusID")
        End Sub

        Public Property PalletStatusId(Optional arithOperator As String = "=") As Integer
            Get
                ' No fallback is passed here, unlike PalletId. The unset result comes from the
                ' two-argument GetFilterValue overload.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PalletStatusID")
            End Get
            Set(value As Integer)
                ' Writes the key "PalletStatusID" with capital "ID". The list accessors and
                ' SetPalletStatusId use the same spelling, so all of them share one filter.
                Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, arithOperator, "Pallet Status " & arithOperator & " " & System.Convert.ToString(value), "PalletStatusID")
            End Set
        End Property

        ''' <summary>
        ''' Uses the same normalisation as PalletIds. No filter gives an empty list, an IList is
        ''' copied, and a scalar becomes one element.
        ''' </summary>
        Public Property PalletStatusIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "PalletStatusID")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each value As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" only, with no label or trailing name.
                Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' With codes {"Held", "Open"} the description becomes "Pallet Status = (Held, Open)". A
        ''' Nothing or empty codes list leaves it empty.
        ''' </summary>
        Public Sub SetPalletStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Pallet Status = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, values, "=", description, "PalletStatusID")
        End Sub

        ''' <summary>
        ''' Filters on the status text column, not the id column. It can be combined with the id
        ''' filters because the keys differ.
        ''' </summary>
        Public Sub SetPalletStatusDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletStatusDescription", DbType.AnsiString, value, arithOperator, "Pallet Status Description" & arithOperator & " " & description, "PalletStatusDescription")
        End Sub

        Public Property PalletStatusDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletStatusDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletStatusDescription", DbType.AnsiString, value, arithOperator, "Pallet Status Description " & arithOperator & " " & System.Convert.ToString(value), "PalletStatusDescription")
            End Set
        End Property

        ''' <summary>
        ''' "PalletTypeID" is spelled with capital "ID". Every pallet type id accessor below must
        ''' use that same key.
        ''' </summary>
        Public Sub SetPalletTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type" & arithOperator & " " & description, "PalletTypeID")
        End Sub

        Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Like PalletStatusId, this relies on the two-argument GetFilterValue overload
                ' when no filter is set.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PalletTypeID")
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type " & arithOperator & " " & System.Convert.ToString(value), "PalletTypeID")
            End Set
        End Property

        ''' <summary>
        ''' Same normalisation as the other id lists. A scalar PalletTypeId reads back as a
        ''' one-element list.
        ''' </summary>
        Public Property PalletTypeIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "PalletTypeID")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each value As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Uses the same description rule as SetPalletIds, for example "Pallet Type = (A, B)".
        ''' </summary>
        Public Sub SetPalletTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Pallet Type = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, values, "=", description, "PalletTypeID")
        End Sub

        ''' <summary>
        ''' The description is always empty and there is no codes parameter. Any label for this
        ''' filter therefore stays blank.
        ''' </summary>
        Public Sub SetPackStatusIds(values As List(Of Object))
            Dim description As String
            description = String.Empty
            ' The pack status filter is stored on the same view table as the pallet columns, under
            ' "PackStatusID".
            Me.SetFilter(ViewTableName, "PackStatusID", DbType.Int32, values, "=", description, "PackStatusID")
        End Sub

        ''' <summary>
        ''' Uses a code column separate from "PalletTypeID", so an id filter and a code filter can
        ''' both be active.
        ''' </summary>
        Public Sub SetPalletTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.AnsiString, value, arithOperator, "Pallet Type Code" & arithOperator & " " & description, "PalletTypeCode")
        End Sub

        Public Property PalletTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletTypeCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.AnsiString, value, arithOperator, "Pallet Type Code " & arithOperator & " " & System.Convert.ToString(value), "PalletTypeCode")
            End Set
        End Property

        Public Sub SetPalletTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.AnsiString, value, arithOperator, "Pallet Type Description" & arithOperator & " " & description, "PalletTypeDescription")
        End Sub

        Public Property PalletTypeDescription(Optional arithOperator As String = "=") As String
            Get
                ' An unset pallet type description reads as String.Empty.
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletTypeDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.AnsiString, value, arithOperator, "Pallet Type Description " & arithOperator & " " & System.Convert.ToString(value), "PalletTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' This follows the same rules as MixedMaterial: Any when unset, and numeric enum text
        ''' in the description.
        ''' </summary>
        Public Property IsBinPalletType(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, "IsBinPalletType", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                Me.SetYesNoAnyStateFilter(ViewTableName, "IsBinPalletType", value, arithOperator, "Is Bin Pallet Type" & arithOperator & " " & System.Convert.ToString(CType(value, System.Int32)))
            End Set
        End Property

        ''' <summary>
        ''' Uses the key "FacilityId" in this class, with the caller's text in the label, for
        ''' example "Facility= North" for description "North".
        ''' </summary>
        Public Sub SetFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
        End Sub

        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                ' Relies on the two-argument GetFilterValue overload when unset, like the other id
                ' getters that pass no fallback.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "FacilityId")
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & System.Convert.ToString(value), "FacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Same normalisation as PalletIds, over the "FacilityId" filter.
        ''' </summary>
        Public Property FacilityIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "FacilityId")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each value As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' With codes {"F1"} the description is "Facility = (F1)". A Nothing codes list gives an
        ''' empty description.
        ''' </summary>
        Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Facility = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", description, "FacilityId")
        End Sub

        ''' <summary>
        ''' Facility code and description are separate text columns, each with its own key.
        ''' </summary>
        Public Sub SetFacilityCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FacilityCode", DbType.AnsiString, value, arithOperator, "Facility Code" & arithOperator & " " & description, "FacilityCode")
        End Sub

        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FacilityCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "FacilityCode", DbType.AnsiString, value, arithOperator, "Facility Code " & arithOperator & " " & System.Convert.ToString(value), "FacilityCode")
            End Set
        End Property

        Public Sub SetFacilityDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FacilityDescription", DbType.AnsiString, value, arithOperator, "Facility Description" & arithOperator & " " & description, "FacilityDescription")
        End Sub

        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FacilityDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "FacilityDescription", DbType.AnsiString, value, arithOperator, "Facility Description " & arithOperator & " " & System.Convert.ToString(value), "FacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' Writes the "ProductId" column with DbType.Int32 and the caller's description.
        ''' </summary>
        Public Sub SetProductId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                ' Relies on the two-argument GetFilterValue overload when no product filter is
                ' stored.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductId")
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & System.Convert.ToString(value), "ProductId")
            End Set
        End Property

        ''' <summary>
        ''' Same normalisation as PalletIds: a list is copied, a scalar is wrapped, and no filter
        ''' gives an empty list.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductId")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each value As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores with "=" and no label, so SetProductIds is the route when a readable
                ' description matters.
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' With codes {"X", "Y"} the description becomes "Product = (X, Y)". The values list is
        ''' passed through unchanged.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Product = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", description, "ProductId")
        End Sub

        ''' <summary>
        ''' Product code and product description each have their own AnsiString filter key.
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator, "Product Code " & arithOperator & " " & System.Convert.ToString(value), "ProductCode")
            End Set
        End Property

        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description " & arithOperator & " " & System.Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' Writes "VarietyId" with the caller's description, for example "Variety= Red" for
        ''' description "Red".
        ''' </summary>
        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub

        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                ' Relies on the two-argument GetFilterValue overload when no variety filter is
                ' set.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "VarietyId")
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & System.Convert.ToString(value), "VarietyId")
            End Set
        End Property

    End Class

End Class
