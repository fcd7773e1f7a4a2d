' Turns the criteria for the inwards receipt pack listing report into typed members over the
' inherited filter store. Each member reads or writes one filter entry through GetFilterParameter,
' GetFilterValue or SetFilter, keyed by ViewTableName and a field name string. The getter and
' setter of a field meet only because they pass the identical string, such as "BrandID" or
' "PackStatusID". Integer lookup fields have a single-value form, which takes a comparison
' operator and builds a caption, and a list form, which stores several ids with "=" and builds its
' caption from display codes. Their _DataSource members supply combo lists and need mSysArgs set
' first, while the string code fields offer only the single-value form.
Imports BrightPearl
Imports DorleZa.Models
Imports FreshTrack.InterfaceDefinitions
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports DorleZa.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.DapperObjects
Imports Torvovia.CoolstoreMap
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.MYOBApiCommunication.Model
Imports DorleZa.MYOBApiCommunication

Partial Public Class ReportDataFactory

    Partial Public Class InwardsReceiptPackListingReportCriteriaArguments
        Inherits FilterArguments

#Region " ProductColourId property "

        ''' <summary>
        ''' Builds the caption from the caller's description instead of the raw id, such as the text
        ''' picked in a combo. The caption is the label, the operator, a space and the description,
        ''' with no space before the operator: value 7, description "Red" and the default operator
        ''' give "Product Colour= Red". The last argument repeats the field name.
        ''' </summary>
        Public Sub SetProductColourId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour" & arithOperator & " " & description, "ProductColourId")
        End Sub

        ''' <summary>
        ''' The setter passes arithOperator both as the comparison and into the caption. Assigning
        ''' ProductColourId("&gt;") = 3 stores operator "&gt;" with the caption "Product Colour &gt;
        ''' 3".
        ''' </summary>
        Public Property ProductColourId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback value handed to GetFilterValue for this field.
                ProductColourId = GetFilterValue(ViewTableName, "ProductColourId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator,
                    "Product Colour " & arithOperator & " " & CStr(value), "ProductColourId")
            End Set
        End Property

        ''' <summary>
        ''' Creates a new ProductColour business object on every read, so each access asks for the
        ''' combo list again. Returns Nothing instead of throwing when mSysArgs has not been set.
        ''' </summary>
        Public ReadOnly Property ProductColour_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New BusinessObjects.ProductColour(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Exposes the ProductColourId entry as a list, whatever form it was stored in. A
        ''' list-bound control can therefore read back a value set through ProductColourId as well
        ''' as one set through SetProductColourIds.
        ''' </summary>
        Public Property ProductColourIds As List(Of Object)
            Get
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "ProductColourId")
                ' No filter gives a new empty list rather than Nothing, so callers can loop over
                ' the result without a null check.
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)

                ' An entry stored by the list members holds an IList and is copied element by
                ' element. An entry stored by the single-value members holds one value and becomes
                ' a one-element list, so after ProductColourId = 5 this returns {5}.
                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each tmpValue In CType(filter.FieldValue, System.Collections.IList)
                        values.Add(tmpValue)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                ' The list is built fresh on each read, so adding to it does not change the
                ' filter; assign the property to change it.
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list with "=" and calls SetFilter without a caption or the
                ' trailing field name. SetProductColourIds supplies both of those.
                SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values are the ids stored in the filter, while codes only feed the caption. The two
        ''' lists are never compared, so their counts and order are not checked.
        ''' </summary>
        Public Sub SetProductColourIds(values As List(Of Object), codes As List(Of Object))
            Dim tmpDesc As String
            If codes IsNot Nothing Then
                'Produce the display description for the caption using the codes
                tmpDesc = String.Join(", ", codes)
                ' Join converts each code to text, so codes {"RD", "BL"} give "Product Colour =
                ' (RD, BL)". An empty codes list joins to "", and the caption stays empty rather
                ' than becoming "Product Colour = ()".
                If Len(tmpDesc) > 0 Then
                    tmpDesc = "Product Colour" & " = " & "(" & tmpDesc & ")"
                End If
            Else
                ' Nothing for codes gives an empty caption, but the ids in values are still stored
                ' below.
                tmpDesc = String.Empty
            End If
            ' Passes the field name again as the final argument, matching the single-value setters
            ' of this field.
            SetFilter(ViewTableName, "ProductColourId", DbType.Int32, values, "=", tmpDesc, "ProductColourId")
        End Sub

#End Region

#Region " BrandId property "

        ''' <summary>
        ''' Every Brand member here uses "BrandID" with a capital D. A new member has to use the
        ''' same spelling to reach the same entry.
        ''' </summary>
        Public Sub SetBrandId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub

        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter reads the "BrandID" entry with 0 as the fallback, in the same way as
                ' ProductColourId.
                BrandId = GetFilterValue(ViewTableName, "BrandID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator,
                    "Brand " & arithOperator & " " & CStr(value), "BrandID")
            End Set
        End Property

        ''' <summary>
        ''' This lookup returns IEnumerable(Of Object) rather than a DataTable. It comes from the
        ''' Dapper-based Brand object, which is built with Nothing as its second argument, so a
        ''' bound control cannot expect DataTable columns here.
        ''' </summary>
        Public ReadOnly Property Brand_DataSource As IEnumerable(Of Object)
            Get
                If mSysArgs Is Nothing Then Return Nothing
                ' A new Brand object is built on every read, so each access fetches the list
                ' again.
                Return New DapperObjects.BusinessObjects.Brand(mSysArgs, Nothing).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same list conversion as ProductColourIds, applied to the "BrandID" entry.
        ''' </summary>
        Public Property BrandIds As List(Of Object)
            Get
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "BrandID")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)

                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each tmpValue In CType(filter.FieldValue, System.Collections.IList)
                        values.Add(tmpValue)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores the list without a caption, the same as the ProductColourIds setter.
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Caption example: codes {"B1", "B2"} give "Brand = (B1, B2)". Empty or Nothing codes give
        ''' an empty caption.
        ''' </summary>
        Public Sub SetBrandIds(values As List(Of Object), codes As List(Of Object))
            Dim tmpDesc As String
            If codes IsNot Nothing Then
                'Produce the display description for the caption using the codes
                tmpDesc = String.Join(", ", codes)
                If Len(tmpDesc) > 0 Then
                    tmpDesc = "Brand" & " = " & "(" & tmpDesc & ")"
                End If
            Else
                tmpDesc = String.Empty
            End If
            SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=", tmpDesc, "BrandID")
        End Sub

#End Region

#Region " ProduceCode property "

        ''' <summary>
        ''' String filters use DbType.String and put the description into the caption unchanged.
        ''' Operator "&lt;&gt;" with description "APL" gives "Produce Code&lt;&gt; APL".
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback passed to GetFilterValue, so callers compare the
                ' result against an empty string rather than Nothing.
                ProduceCode = GetFilterValue(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                ' & treats Nothing as empty, so a Nothing value gives
                ' a caption ending after the operator, such as "Produce Code = ".
                SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator,
                    "Produce Code " & arithOperator & " " & value, "ProduceCode")
            End Set
        End Property


#End Region

#Region " VarietyCode property "

        ''' <summary>
        ''' Same pattern as SetProduceCode for the "VarietyCode" field. String code fields have no
        ''' list member, so each one holds a single value with one operator.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                ' Reads the "VarietyCode" entry with String.Empty as the fallback.
                VarietyCode = GetFilterValue(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                ' value is stored as given and also concatenated into the caption, so "GALA" with
                ' the default operator gives "Variety Code = GALA".
                SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator,
                    "Variety Code " & arithOperator & " " & value, "VarietyCode")
            End Set
        End Property


#End Region

#Region " HandlingUnitCode property "

        ''' <summary>
        ''' Sets the "HandlingUnitCode" text filter from a caller description. The caption joins the
        ''' label and operator with no space between them.
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset handling unit code.
                HandlingUnitCode = GetFilterValue(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(value As String)
                ' The caption puts a space on both sides of the operator, for example "Handling
                ' Unit Code = HU1".
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator,
                    "Handling Unit Code " & arithOperator & " " & value, "HandlingUnitCode")
            End Set
        End Property


#End Region

#Region " BrandCode property "

        ''' <summary>
        ''' BrandCode is a different field name from "BrandID", so a code filter and an id filter on
        ''' brand are set and read separately.
        ''' </summary>
        Public Sub SetBrandCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator, "Brand Code" & arithOperator & " " & description, "BrandCode")
        End Sub

        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                ' Reads the "BrandCode" entry with String.Empty as the fallback.
                BrandCode = GetFilterValue(ViewTableName, "BrandCode", String.Empty)
            End Get
            Set(value As String)
                ' The caption is built from the raw value, for example "Brand Code = B1".
                SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator,
                    "Brand Code " & arithOperator & " " & value, "BrandCode")
            End Set
        End Property


#End Region

#Region " ProductColourCode property "

        ''' <summary>
        ''' "ProductColourCode" is separate from the "ProductColourId" entry used by the id and list
        ''' members above.
        ''' </summary>
        Public Sub SetProductColourCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductColourCode", DbType.String, value, arithOperator, "Product Colour Code" & arithOperator & " " & description, "ProductColourCode")
        End Sub

        Public Property ProductColourCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset colour code.
                ProductColourCode = GetFilterValue(ViewTableName, "ProductColourCode", String.Empty)
            End Get
            Set(value As String)
                ' The caption shows the code itself, because there is no description parameter in
                ' the property form.
                SetFilter(ViewTableName, "ProductColourCode", DbType.String, value, arithOperator,
                    "Product Colour Code " & arithOperator & " " & value, "ProductColourCode")
            End Set
        End Property


#End Region

#Region " PackTypeCode property "

        ''' <summary>
        ''' Sets the "PackTypeCode" text filter, using the description for the caption.
        ''' </summary>
        Public Sub SetPackTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeCode", DbType.String, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, "PackTypeCode")
        End Sub

        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset pack type code.
                PackTypeCode = GetFilterValue(ViewTableName, "PackTypeCode", String.Empty)
            End Get
            Set(value As String)
                ' The operator is stored with the value, so PackTypeCode("<>") = "CTN" stores a
                ' not-equal filter with the caption "Pack Type Code <> CTN".
                SetFilter(ViewTableName, "PackTypeCode", DbType.String, value, arithOperator,
                    "Pack Type Code " & arithOperator & " " & value, "PackTypeCode")
            End Set
        End Property


#End Region

#Region " ProductSizeCode property "

        ''' <summary>
        ''' Sets the "ProductSizeCode" text filter, using the description for the caption.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset size code.
                ProductSizeCode = GetFilterValue(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                ' The caption is built from the raw value, for example "Product Size Code = 80".
                SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator,
                    "Product Size Code " & arithOperator & " " & value, "ProductSizeCode")
            End Set
        End Property


#End Region

#Region " GradeCode property "

        ''' <summary>
        ''' Sets the "GradeCode" text filter, using the description for the caption.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset grade code.
                GradeCode = GetFilterValue(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                ' The caption is built from the raw value, for example "Grade Code = A".
                SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator,
                    "Grade Code " & arithOperator & " " & value, "GradeCode")
            End Set
        End Property


#End Region

#Region " SourceFacilityId property "

        ''' <summary>
        ''' Integer id filter with the label "Source Facility". The description usually carries the
        ''' facility name, because the id alone means little in the caption.
        ''' </summary>
        Public Sub SetSourceFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceFacilityId", DbType.Int32, value, arithOperator, "Source Facility" & arithOperator & " " & description, "SourceFacilityId")
        End Sub

        Public Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback handed to GetFilterValue for this field.
                SourceFacilityId = GetFilterValue(ViewTableName, "SourceFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "SourceFacilityId", DbType.Int32, value, arithOperator,
                    "Source Facility " & arithOperator & " " & CStr(value), "SourceFacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Source and destination facility lists both come from the Facility business object. Each
        ''' property builds its own instance, so filling both combos asks for the list twice.
        ''' </summary>
        Public ReadOnly Property SourceFacility_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New BusinessObjects.Facility(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same list conversion as ProductColourIds, applied to the "SourceFacilityId" entry. A
        ''' single id set earlier comes back as a one-element list.
        ''' </summary>
        Public Property SourceFacilityIds As List(Of Object)
            Get
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "SourceFacilityId")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)

                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each tmpValue In CType(filter.FieldValue, System.Collections.IList)
                        values.Add(tmpValue)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no caption.
                SetFilter(ViewTableName, "SourceFacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"WH1", "WH2"} give "Source Facility = (WH1, WH2)". The caption is empty when
        ''' codes is Nothing or joins to an empty string.
        ''' </summary>
        Public Sub SetSourceFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim tmpDesc As String
            If codes IsNot Nothing Then
                'Produce the display description for the caption using the codes
                tmpDesc = String.Join(", ", codes)
                If Len(tmpDesc) > 0 Then
                    tmpDesc = "Source Facility" & " = " & "(" & tmpDesc & ")"
                End If
            Else
                tmpDesc = String.Empty
            End If
            SetFilter(ViewTableName, "SourceFacilityId", DbType.Int32, values, "=", tmpDesc, "SourceFacilityId")
        End Sub

#End Region

#Region " DestinationFacilityId property "

        ''' <summary>
        ''' Same field as SourceFacilityId but on "DestinationFacilityId", so the two facility
        ''' filters are independent entries.
        ''' </summary>
        Public Sub SetDestinationFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator, "Destination Facility" & arithOperator & " " & description, "DestinationFacilityId")
        End Sub

        Public Property DestinationFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback handed to GetFilterValue for this field.
                DestinationFacilityId = GetFilterValue(ViewTableName, "DestinationFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator,
                    "Destination Facility " & arithOperator & " " & CStr(value), "DestinationFacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Returns the same Facility list as SourceFacility_DataSource, built from a new Facility
        ''' object on each read.
        ''' </summary>
        Public ReadOnly Property DestinationFacility_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New BusinessObjects.Facility(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same list conversion as the other id lists, applied to the "DestinationFacilityId"
        ''' entry.
        ''' </summary>
        Public Property DestinationFacilityIds As List(Of Object)
            Get
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "DestinationFacilityId")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)

                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each tmpValue In CType(filter.FieldValue, System.Collections.IList)
                        values.Add(tmpValue)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"DC1"} give "Destination Facility = (DC1)". Only codes shape the caption; values
        ''' go to the filter.
        ''' </summary>
        Public Sub SetDestinationFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim tmpDesc As String
            If codes IsNot Nothing Then
                'Produce the display description for the caption using the codes
                tmpDesc = String.Join(", ", codes)
                If Len(tmpDesc) > 0 Then
                    tmpDesc = "Destination Facility" & " = " & "(" & tmpDesc & ")"
                End If
            Else
                tmpDesc = String.Empty
            End If
            SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, values, "=", tmpDesc, "DestinationFacilityId")
        End Sub

#End Region

#Region " InwardsReceiptTypeId property "

        ''' <summary>
        ''' Integer id filter with the label "Inwards Receipt Type". The caption uses the caller's
        ''' description, not the id.
        ''' </summary>
        Public Sub SetInwardsReceiptTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "InwardsReceiptTypeId", DbType.Int32, value, arithOperator, "Inwards Receipt Type" & arithOperator & " " & description, "InwardsReceiptTypeId")
        End Sub

        Public Property InwardsReceiptTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback handed to GetFilterValue for this field.
                InwardsReceiptTypeId = GetFilterValue(ViewTableName, "InwardsReceiptTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "InwardsReceiptTypeId", DbType.Int32, value, arithOperator,
                    "Inwards Receipt Type " & arithOperator & " " & CStr(value), "InwardsReceiptTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset, otherwise a fresh InwardsReceiptType combo
        ''' list.
        ''' </summary>
        Public ReadOnly Property InwardsReceiptType_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New BusinessObjects.InwardsReceiptType(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same list conversion as the other id lists, applied to the "InwardsReceiptTypeId" entry.
        ''' </summary>
        Public Property InwardsReceiptTypeIds As List(Of Object)
            Get
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "InwardsReceiptTypeId")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)

                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each tmpValue In CType(filter.FieldValue, System.Collections.IList)
                        values.Add(tmpValue)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "InwardsReceiptTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"PO", "TR"} give "Inwards Receipt Type = (PO, TR)".
        ''' </summary>
        Public Sub SetInwardsReceiptTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim tmpDesc As String
            If codes IsNot Nothing Then
                'Produce the display description for the caption using the codes
                tmpDesc = String.Join(", ", codes)
                If Len(tmpDesc) > 0 Then
                    tmpDesc = "Inwards Receipt Type" & " = " & "(" & tmpDesc & ")"
                End If
            Else
                tmpDesc = String.Empty
            End If
            SetFilter(ViewTableName, "InwardsReceiptTypeId", DbType.Int32, values, "=", tmpDesc, "InwardsReceiptTypeId")
        End Sub

#End Region

#Region " PackStatusId property "

        ''' <summary>
        ''' Every Pack Status member uses the field name "PackStatusID" with a capital D, and new
        ''' members must match it.
        ''' </summary>
        Public Sub SetPackStatusId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status" & arithOperator & " " & description, "PackStatusID")
        End Sub

        Public Property PackStatusId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback handed to GetFilterValue for this field.
                PackStatusId = GetFilterValue(ViewTableName, "PackStatusID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator,
                    "Pack Status " & arithOperator & " " & CStr(value), "PackStatusID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset, otherwise a fresh PackStatus combo list.
        ''' </summary>
        Public ReadOnly Property PackStatus_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New BusinessObjects.PackStatus(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same list conversion as the other id lists, applied to the "PackStatusID" entry.
        ''' </summary>
        Public Property PackStatusIds As List(Of Object)
            Get
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "PackStatusID")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)

                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each tmpValue In CType(filter.FieldValue, System.Collections.IList)
                        values.Add(tmpValue)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"OK"} give "Pack Status = (OK)". An empty codes list leaves the caption empty.
        ''' </summary>
        Public Sub SetPackStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim tmpDesc As String
            If codes IsNot Nothing Then
                'Produce the display description for the caption using the codes
                tmpDesc = String.Join(", ", codes)
                If Len(tmpDesc) > 0 Then
                    tmpDesc = "Pack Status" & " = " & "(" & tmpDesc & ")"
                End If
            Else
                tmpDesc = String.Empty
            End If
            SetFilter(ViewTableName, "PackStatusID", DbType.Int32, values, "=", tmpDesc, "PackStatusID")
        End Sub

#End Region

#Region " PalletTypeId property "

        ''' <summary>
        ''' Every Pallet Type member uses "PalletTypeID" with a capital D, and new members must
        ''' match it.
        ''' </summary>
        Public Sub SetPalletTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type" & arithOperator & " " & description, "PalletTypeID")
        End Sub

        Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback handed to GetFilterValue for this field.
                PalletTypeId = GetFilterValue(ViewTableName, "PalletTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator,
                    "Pallet Type " & arithOperator & " " & CStr(value), "PalletTypeID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset, otherwise a fresh PalletType combo list.
        ''' </summary>
        Public ReadOnly Property PalletType_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New BusinessObjects.PalletType(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same list conversion as the other id lists, applied to the "PalletTypeID" entry.
        ''' </summary>
        Public Property PalletTypeIds As List(Of Object)
            Get
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "PalletTypeID")
                If filter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)

                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each tmpValue In CType(filter.FieldValue, System.Collections.IList)
                        values.Add(tmpValue)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"CHEP"} give "Pallet Type = (CHEP)".
        ''' </summary>
        Public Sub SetPalletTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim tmpDesc As String
            If codes IsNot Nothing Then
                'Produce the display description for the caption using the codes
                tmpDesc = String.Join(", ", codes)
                If Len(tmpDesc) > 0 Then
                    tmpDesc = "Pallet Type" & " = " & "(" & tmpDesc & ")"
                End If
            Else
                tmpDesc = String.Empty
            End If
            SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, values, "=", tmpDesc, "PalletTypeID")
        End Sub

#End Region

#Region " Product property "

        ''' <summary>
        ''' Text filter on the "Product" field. The caption uses the description, which can differ
        ''' from the stored value.
        ''' </summary>
        Public Sub SetProduct(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Product", DbType.String, value, arithOperator, "Product" & arithOperator & " " & description, "Product")
        End Sub

        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset product filter.
                Product = GetFilterValue(ViewTableName, "Product", String.Empty)
            End Get
            Set(value As String)
                ' The caption is built from the raw value, for example "Product = APPLE".
                SetFilter(ViewTableName, "Product", DbType.String, value, arithOperator,
                    "Product " & arithOperator & " " & value, "Product")
            End Set
        End Property


#End Region

#Region " SupplierModule property "

        ''' <summary>
        ''' Text filter on the "SupplierModule" field, with the caption taken from the description.
        ''' </summary>
        Public Sub SetSupplierModule(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModule", DbType.String, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModule")
        End Sub

        Public Property SupplierModule(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset supplier module.
                SupplierModule = GetFilterValue(ViewTableName, "SupplierModule", String.Empty)
            End Get
            Set(value As String)
                ' The caption is built from the raw value, for example "Supplier Module = AP".
                SetFilter(ViewTableName, "SupplierModule", DbType.String, value, arithOperator,
                    "Supplier Module " & arithOperator & " " & value, "SupplierModule")
            End Set
        End Property


#End Region

#Region " PalletId property "

        ''' <summary>
        ''' PalletId has only this descriptive setter, with no property, list or data source member
        ''' in this class. Reading it back takes GetFilterValue with ViewTableName and "PalletId".
        ''' The caption follows the same pattern, so 12 with description "P12" gives "Pallet= P12".
        ''' </summary>
        Public Sub SetPalletId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletId", DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, "PalletId")
        End Sub

#End Region

    End Class

End Class
