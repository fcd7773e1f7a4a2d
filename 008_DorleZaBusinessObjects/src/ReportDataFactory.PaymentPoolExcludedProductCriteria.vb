' Holds the filter criteria for the payment-pool excluded-product report. It is a nested class of
' ReportDataFactory that inherits FilterArguments and adds no fields of its own. Every member
' reads or writes a filter on ViewTableName through the base class: setters give SetFilter a field
' name, a DbType, the value, a comparison operator and usually a readable description, and getters
' read back through GetFilterValue or GetFilterParameter. Nine integer id fields each offer a
' single-value form and a list form that share one field name. The harvest date can be set as a
' value, as a dynamic parameter or as a from/to range, and three text fields take a single string.
Imports System.Linq
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports DorleZa.Interfaces
Imports Microsoft.Win32
Imports Torvovia.Core
Imports Torvovia.Interfaces.Constants
Imports WinSCP
Imports System.Windows.Forms
Imports DorleZa.DapperObjects

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region " Inner Classes "

#Region " PaymentPoolExcludedProduct "

    Partial Public Class PaymentPoolExcludedProductReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Returns the PackID filter as a new list. No stored parameter gives an empty list, a
        ''' stored IList is copied item by item, and any other stored value, Nothing included,
        ''' becomes a one-element list. Changing the returned list does not change the filter;
        ''' assign the property again to do that.
        ''' </summary>
        Public Property PackIds As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackID")
                ' A missing parameter and a parameter that holds an empty list both produce an
                ' empty list here, so the result alone cannot tell them apart.
                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        values.Add(item)
                    Next
                Else
                    ' TypeOf Nothing Is IList is False, so a parameter whose FieldValue is Nothing
                    ' yields a list holding one Nothing rather than an empty list.
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get

            Set(ByVal value As List(Of Object))
                ' The whole list goes to SetFilter as one value with the "=" operator and no
                ' description argument, unlike SetPackIds, which also builds description text.
                SetFilter(ViewTableName, "PackID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the PackID filter from a list of ids plus a separate list of display codes that
        ''' only feeds the description. For example, codes {"A1", "B2"} give "Pack = (A1, B2)".
        ''' Nothing or an empty codes list gives an empty description, and the ids are still passed
        ''' on unchanged.
        ''' </summary>
        Public Sub SetPackIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' Joining an empty list gives a string of length 0, so the wrapper is skipped and
                ' no bare "Pack = ()" text is produced.
                If Len(description) > 0 Then description = "Pack = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "PackID", DbType.Int32, values, "=", description, "PackID")
        End Sub


        ''' <summary>
        ''' In the description the operator follows the label with no space before it, so "=" and
        ''' "Apples" give "Product= Apples". The operator also goes to SetFilter with the value,
        ''' which is how "&lt;&gt;" or "&gt;=" comparisons are requested.
        ''' </summary>
        Public Sub SetProductId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and reads the stored value with 0 as the fallback, so
        ''' an unset filter and a filter of 0 read the same. The setter writes its description from
        ''' the number itself: setting 5 with "=" gives "Product = 5".
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ProductId", 0)
            End Get

            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' Follows the same read-back rules as PackIds: a new list, empty when unset, copied when
        ''' the stored value is an IList, and one element otherwise.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductId")
                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        values.Add(item)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get

            Set(ByVal value As List(Of Object))
                ' Uses the same "ProductId" field name as ProductId and SetProductId, so the
                ' single and list forms of this filter address one field.
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the description from codes as SetPackIds does; codes {"X"} give "Product = (X)",
        ''' and Nothing gives an empty description.
        ''' </summary>
        Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Product = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", description, "ProductId")
        End Sub


        ''' <summary>
        ''' Passes the caller's description text rather than the id into the readable form, so
        ''' "&lt;&gt;" and "Citrus" give "Produce&lt;&gt; Citrus".
        ''' </summary>
        Public Sub SetProduceId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        ''' <summary>
        ''' Reading with any operator argument returns the same stored id, or 0 when none is set;
        ''' only the setter makes use of the operator.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ProduceId", 0)
            End Get

            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. After that, every read constructs a new Produce
        ''' with mSysArgs and returns its FetchListForComboControl result, so a caller binding a
        ''' combo should read this once and keep the table.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim control As New Produce(mSysArgs)
                Return control.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Copies the stored ProduceId value into a fresh list on each read, as PackIds does.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProduceId")
                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        values.Add(item)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get

            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Produces "Produce = (...)" from the codes, or an empty description when codes is Nothing
        ''' or joins to an empty string.
        ''' </summary>
        Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Produce = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", description, "ProduceId")
        End Sub


        ''' <summary>
        ''' With "=" and "Early" the description reads "Variety= Early", and "VarietyId" is passed
        ''' as the final argument, as the other single-id setters do with their own field.
        ''' </summary>
        Public Sub SetVarietyId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub

        ''' <summary>
        ''' 0 is the fallback when no VarietyId filter is stored.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "VarietyId", 0)
            End Get

            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' Like Produce_DataSource, this gives Nothing without mSysArgs and otherwise builds a new
        ''' Variety lookup on each read.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim control As New Variety(mSysArgs)
                Return control.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Returns a new list on each read, so comparing two reads by reference is always False
        ''' even when the filter is unchanged.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "VarietyId")
                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        values.Add(item)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get

            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes only shape the description; the ids in values are what SetFilter receives as
        ''' the filter value.
        ''' </summary>
        Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Variety = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", description, "VarietyId")
        End Sub


        ''' <summary>
        ''' The two-word label keeps its inner space but gets none before the operator: "=" and
        ''' "North" give "Growing Region= North".
        ''' </summary>
        Public Sub SetGrowingRegionId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GrowingRegionId", DbType.Int32, value, arithOperator, "Growing Region" & arithOperator & " " & description, "GrowingRegionId")
        End Sub

        ''' <summary>
        ''' Setting 12 with "=" gives the description "Growing Region = 12"; the getter returns 0
        ''' when unset.
        ''' </summary>
        Public Property GrowingRegionId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "GrowingRegionId", 0)
            End Get

            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "GrowingRegionId", DbType.Int32, value, arithOperator, "Growing Region " & arithOperator & " " & CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' Builds a new GrowingRegion lookup from mSysArgs per read, or returns Nothing when
        ''' mSysArgs is missing.
        ''' </summary>
        Public ReadOnly Property GrowingRegion_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim control As New GrowingRegion(mSysArgs)
                Return control.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Follows the same list read-back rules as PackIds for the "GrowingRegionId" field.
        ''' </summary>
        Public Property GrowingRegionIds As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "GrowingRegionId")
                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        values.Add(item)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get

            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "GrowingRegionId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' With codes {"N", "S"} the description is "Growing Region = (N, S)".
        ''' </summary>
        Public Sub SetGrowingRegionIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Growing Region = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "GrowingRegionId", DbType.Int32, values, "=", description, "GrowingRegionId")
        End Sub


        ''' <summary>
        ''' Writes the "SupplierId" filter with the caller's operator; the description combines
        ''' "Supplier", the operator and the caller's text.
        ''' </summary>
        Public Sub SetSupplierId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when no supplier filter is set; the setter's description comes from
        ''' CStr of the id.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "SupplierId", 0)
            End Get

            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' A new Supplier lookup is created from mSysArgs on every read, or Nothing is returned
        ''' when mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim control As New Supplier(mSysArgs)
                Return control.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' An unset supplier filter reads as an empty list; a stored scalar becomes a one-element
        ''' list.
        ''' </summary>
        Public Property SupplierIds As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "SupplierId")
                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        values.Add(item)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get

            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Joins the supplier codes with ", " inside "Supplier = (...)"; an empty join leaves the
        ''' description empty.
        ''' </summary>
        Public Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Supplier = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", description, "SupplierId")
        End Sub


        ''' <summary>
        ''' With "=" and "Class 1" the description is "Grade= Class 1".
        ''' </summary>
        Public Sub SetGradeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub

        ''' <summary>
        ''' Returns 0 when no grade filter is stored; setting writes both the value and a "Grade op
        ''' id" description.
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "GradeId", 0)
            End Get

            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' Gives Nothing without mSysArgs; otherwise it returns the FetchListForComboControl result
        ''' of a new Grade built on each read.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim control As New Grade(mSysArgs)
                Return control.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Copies any stored IList of grade ids into a new list; modifying the result leaves the
        ''' filter as it was.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "GradeId")
                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        values.Add(item)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get

            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Only the values list reaches SetFilter as the filter value; codes become the "Grade =
        ''' (...)" text.
        ''' </summary>
        Public Sub SetGradeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Grade = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", description, "GradeId")
        End Sub


        ''' <summary>
        ''' The description is "Handling Unit" plus the operator with no space before it, then a
        ''' space and the caller's text.
        ''' </summary>
        Public Sub SetHandlingUnitId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' A stored handling unit id of 0 and no filter at all both read back as 0.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "HandlingUnitId", 0)
            End Get

            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' Builds a new HandlingUnit lookup from mSysArgs on every read, or returns Nothing when
        ''' mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim control As New HandlingUnit(mSysArgs)
                Return control.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Follows the same list read-back rules as PackIds for the "HandlingUnitId" field.
        ''' </summary>
        Public Property HandlingUnitIds As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "HandlingUnitId")
                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        values.Add(item)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get

            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' With codes {"Bin"} the description is "Handling Unit = (Bin)"; Nothing or an empty codes
        ''' list gives an empty description.
        ''' </summary>
        Public Sub SetHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Handling Unit = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", description, "HandlingUnitId")
        End Sub


        ''' <summary>
        ''' Unlike Produce, Variety, Growing Region, Supplier, Grade and Handling Unit, Product Size
        ''' has no DataSource member in this class.
        ''' </summary>
        Public Sub SetProductSizeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' Setting 3 with "&gt;=" gives "Product Size &gt;= 3"; reading ignores the operator and
        ''' returns 0 when unset.
        ''' </summary>
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ProductSizeId", 0)
            End Get

            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored ProductSizeId value as a new list, empty when no parameter exists.
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductSizeId")
                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        values.Add(item)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get

            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Produces "Product Size = (...)" from the joined codes, and leaves the description empty
        ''' when codes is Nothing or empty.
        ''' </summary>
        Public Sub SetProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Product Size = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", description, "ProductSizeId")
        End Sub


        ''' <summary>
        ''' Sends the date with DbType.DateTime; the description uses the caller's text, not the
        ''' date, for example "Harvest Date= this season".
        ''' </summary>
        Public Sub SetHarvestDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & " " & description, "HarvestDate")
        End Sub

        ''' <summary>
        ''' The getter's fallback of Nothing is the default Date, Date.MinValue, when no filter is
        ''' set. The setter formats the date with CStr under the current culture, unlike the
        ''' ToShortDateString text used by the range members below.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Nothing)
            End Get

            Set(ByVal value As Date)
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date " & arithOperator & " " & CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' Reports whether the "HarvestDate" field currently has a dynamic parameter, as judged by
        ''' the base class.
        ''' </summary>
        Public Function HasDynamicHarvestDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "HarvestDate")
        End Function

        ''' <summary>
        ''' The getter returns String.Empty when no dynamic parameter exists, otherwise its
        ''' DynamicParameterTypeID. The setter passes a type id string, tagged DbType.DateTime, in
        ''' place of a fixed date.
        ''' </summary>
        Public Property HarvestDateDynamicParameterTypeID As String
            Get
                Dim param As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "HarvestDate")
                If param Is Nothing Then Return String.Empty Else Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                Me.SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call, described with ToShortDateString so only the date part
        ''' shows, in the current culture's format. A fromDate later than toDate is passed on as
        ''' given.
        ''' </summary>
        Public Sub SetHarvestDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate, "Harvest Date >= " & fromDate.ToShortDateString, "Harvest Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower bound with "&gt;=", stored under the parameter name that GetFromParameterName
        ''' returns for "HarvestDate"; the getter passes EmptyDateValue as its fallback.
        ''' </summary>
        Public Property FromHarvestDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", MyBase.GetFromParameterName("HarvestDate"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, ">=", "Harvest Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("HarvestDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound with "&lt;=" under the GetToParameterName name, read back with
        ''' EmptyDateValue as the fallback, so it can be set apart from FromHarvestDate.
        ''' </summary>
        Public Property ToHarvestDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", MyBase.GetToParameterName("HarvestDate"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "<=", "Harvest Date <= " & value.ToShortDateString, MyBase.GetToParameterName("HarvestDate"))
            End Set
        End Property


        ''' <summary>
        ''' A text filter sent as DbType.String; with "=" and "P-100" the description is "Pack
        ''' Number= P-100".
        ''' </summary>
        Public Sub SetPackNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, "Pack Number" & arithOperator & " " & description, "PackNumber")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when unset. In the setter, &amp; treats a Nothing value as empty
        ''' text, so setting Nothing gives the description "Pack Number = ".
        ''' </summary>
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackNumber", String.Empty)
            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, "Pack Number " & arithOperator & " " & value)
            End Set
        End Property


        ''' <summary>
        ''' Writes the "ProduceCode" text filter with the caller's operator and description text.
        ''' </summary>
        Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        ''' <summary>
        ''' Reading ignores the operator and gives String.Empty when no code filter is stored.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & value)
            End Set
        End Property


        ''' <summary>
        ''' Writes the "ProduceDescription" text filter; the description argument is the caller's
        ''' text, not necessarily the value.
        ''' </summary>
        Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when unset; the setter's description repeats the value, so "=" and
        ''' "Apple" give "Produce Description = Apple".
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & value)
            End Set
        End Property

    End Class

#End Region

#End Region


End Class
