' Holds the operational cost report's filter criteria as typed members over the FilterArguments
' base. Each choice is stored through SetFilter under ViewTableName and a view column name, and
' read back through GetFilterParameter or GetFilterValue with the same key. Most columns repeat
' one pattern: a single-id setter taking caller text and an operator, an Integer property, a list
' property, and a list setter that builds a description from display codes. The _DataSource
' properties feed pick lists by asking a business object built on mSysArgs for combo rows. Every
' id is stored as DbType.Int32.
Imports System.Windows.Forms
Imports DorleZa.DapperObjects
Imports System.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Class ReportDataFactory
    Implements IReportDataFactory

    Partial Class OperationalCostReportCriteriaArguments
        Inherits FilterArguments

#Region "Filter Properties"

        ''' <summary>
        ''' The getter returns a freshly built list, so editing the returned list changes no stored
        ''' filter until it is assigned back through the setter.
        ''' </summary>
        Public Property OperationalCostGroupIds As List(Of Object)
            Get
                ' Looks up the stored parameter by the same view and column key the setters write,
                ' so the key text must match exactly across every member of a column.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "OperationalCostGroupId")
                ' With no filter stored, the result is an empty list rather than Nothing, so
                ' callers can test Count directly.
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                ' A list stored by a list setter is copied item by item; for example, a stored
                ' list of 3 and 7 returns a new list holding 3 and 7.
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    ' A scalar stored by a single-value setter comes back wrapped as a one-item
                    ' list; for example, a stored 5 returns a list containing only 5.
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Assigning here stores the ids with the equals operator but passes no description
                ' and no trailing column name, so use SetOperationalCostGroupIds when a readable
                ' description must be stored with the filter.
                SetFilter(ViewTableName, "OperationalCostGroupId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores the chosen group ids together with a description built from their display codes.
        ''' The values and codes are used independently, so their counts and order are never checked
        ''' against each other.
        ''' </summary>
        Public Sub SetOperationalCostGroupIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                ' The cast makes String.Join use its sequence overload, so each code's text is
                ' joined with a comma and space rather than the list being formatted as one
                ' object.
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                ' Only a non-empty join gets the heading. Codes A and B give "Operational Cost
                ' Group = (A, B)", while an empty codes list leaves the description empty.
                If Len(description) > 0 Then description = "Operational Cost Group" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            ' Unlike the property setter, this call passes both the built description and the
            ' column name as the final argument.
            SetFilter(ViewTableName, "OperationalCostGroupId", DbType.Int32, values, "=", description, "OperationalCostGroupId")
        End Sub

        ''' <summary>
        ''' Stores one receipt facility id with a comparison operator. The description is the
        ''' heading, the operator and the caller's text joined together, so callers pass readable
        ''' text such as a facility name instead of the raw id.
        ''' </summary>
        Public Sub SetReceiptFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            Dim fieldHeading As String = "Receipt Facility"
            SetFilter(ViewTableName, "ReceiptFacilityId", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "ReceiptFacilityId")
        End Sub

        ''' <summary>
        ''' The operator parameter is used only by the setter, for both the comparison and the
        ''' description text; the getter reads the same key whatever operator is passed.
        ''' </summary>
        Public Property ReceiptFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the fallback value, so a result of 0 cannot be told apart from an
                ' unset filter through this property.
                Return GetFilterValue(Of Integer)(ViewTableName, "ReceiptFacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The description is built from the numeric id. For example, value 12 with ">="
                ' stores "Receipt Facility >= 12"; use SetReceiptFacilityId to describe the filter
                ' with a name instead.
                SetFilter(ViewTableName, "ReceiptFacilityId", DbType.Int32, value, arithOperator, "Receipt Facility " & arithOperator & " " & Convert.ToString(value), "ReceiptFacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Each read constructs a new Facility on mSysArgs and fetches its combo rows again, so a
        ''' form should bind the result once rather than reading the property repeatedly.
        ''' </summary>
        Public ReadOnly Property ReceiptFacility_DataSource() As DataTable
            Get
                ' Without system arguments there is nothing to build the Facility with, so the
                ' pick list is Nothing rather than an empty table.
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Facility(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Shares the ReceiptFacilityId key with the single-id members, so a value stored by
        ''' SetReceiptFacilityId reads back here as a one-item list.
        ''' </summary>
        Public Property ReceiptFacilityIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "ReceiptFacilityId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ReceiptFacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes North and South give the description "Receipt Facility = (North, South)", while
        ''' passing Nothing for codes stores an empty description alongside the ids.
        ''' </summary>
        Public Sub SetReceiptFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(description) > 0 Then description = "Receipt Facility" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ReceiptFacilityId", DbType.Int32, values, "=", description, "ReceiptFacilityId")
        End Sub

        ''' <summary>
        ''' Packrun facility counterpart of SetReceiptFacilityId, keyed on the PackrunFacilityId
        ''' column, which stays separate from the receipt and despatch facility keys.
        ''' </summary>
        Public Sub SetPackrunFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            Dim fieldHeading As String = "Packrun Facility"
            SetFilter(ViewTableName, "PackrunFacilityId", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "PackrunFacilityId")
        End Sub

        ''' <summary>
        ''' The getter falls back to 0, and the setter describes the filter with the numeric id; for
        ''' example, 4 with the default operator gives "Packrun Facility = 4".
        ''' </summary>
        Public Property PackrunFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunFacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackrunFacilityId", DbType.Int32, value, arithOperator, "Packrun Facility " & arithOperator & " " & Convert.ToString(value), "PackrunFacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Built from the same Facility list as the receipt and despatch sources, so all three
        ''' facility pick lists offer the same rows.
        ''' </summary>
        Public ReadOnly Property PackrunFacility_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Facility(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List view of the PackrunFacilityId filter. The getter copies stored items into a new
        ''' list, and the setter stores them with "=" and no description.
        ''' </summary>
        Public Property PackrunFacilityIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "PackrunFacilityId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackrunFacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' An empty codes list joins to an empty string, so the heading is skipped and the
        ''' description stays empty while the ids are still stored.
        ''' </summary>
        Public Sub SetPackrunFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(description) > 0 Then description = "Packrun Facility" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "PackrunFacilityId", DbType.Int32, values, "=", description, "PackrunFacilityId")
        End Sub

        ''' <summary>
        ''' Stores one despatch facility id. The operator defaults to "=", and any other comparison
        ''' passed, such as "&lt;&gt;", is used both for the filter and inside its description text.
        ''' </summary>
        Public Sub SetDespatchFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            Dim fieldHeading As String = "Despatch Facility"
            SetFilter(ViewTableName, "DespatchFacilityId", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "DespatchFacilityId")
        End Sub

        ''' <summary>
        ''' Integer view of the despatch facility filter; for example, setting 9 with "&lt;&gt;"
        ''' stores the description "Despatch Facility &lt;&gt; 9".
        ''' </summary>
        Public Property DespatchFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "DespatchFacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "DespatchFacilityId", DbType.Int32, value, arithOperator, "Despatch Facility " & arithOperator & " " & Convert.ToString(value), "DespatchFacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Like the other facility sources, returns Nothing while mSysArgs is unset and otherwise
        ''' builds a new Facility on each read.
        ''' </summary>
        Public ReadOnly Property DespatchFacility_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Facility(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads back an empty list when no despatch facility filter exists, one item when a scalar
        ''' is stored, and a copy when a list is stored.
        ''' </summary>
        Public Property DespatchFacilityIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "DespatchFacilityId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "DespatchFacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes are joined by their text, and a Nothing element joins as an empty entry; for
        ''' example, codes D1 and Nothing give "Despatch Facility = (D1, )".
        ''' </summary>
        Public Sub SetDespatchFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(description) > 0 Then description = "Despatch Facility" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "DespatchFacilityId", DbType.Int32, values, "=", description, "DespatchFacilityId")
        End Sub

        ''' <summary>
        ''' Stores one grader id under the GraderId key, with "Grader" as the heading in the
        ''' description text.
        ''' </summary>
        Public Sub SetGraderId(value As Integer, description As String, Optional arithOperator As String = "=")
            Dim fieldHeading As String = "Grader"
            SetFilter(ViewTableName, "GraderId", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "GraderId")
        End Sub

        ''' <summary>
        ''' Integer view of the grader filter, with 0 standing for no grader filter on read.
        ''' </summary>
        Public Property GraderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "GraderId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "GraderId", DbType.Int32, value, arithOperator, "Grader " & arithOperator & " " & Convert.ToString(value), "GraderId")
            End Set
        End Property

        ''' <summary>
        ''' The grader pick list comes from a new Grader business object on each read, built on the
        ''' same mSysArgs as the other sources.
        ''' </summary>
        Public ReadOnly Property Grader_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Grader(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List view sharing the GraderId key with SetGraderId and the GraderId property, so all
        ''' four members act on one stored filter.
        ''' </summary>
        Public Property GraderIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "GraderId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "GraderId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The description uses the heading Grader; for example, codes G1 and G2 give "Grader =
        ''' (G1, G2)".
        ''' </summary>
        Public Sub SetGraderIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(description) > 0 Then description = "Grader" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "GraderId", DbType.Int32, values, "=", description, "GraderId")
        End Sub

        ''' <summary>
        ''' Stores one packrun id under PackrunId, a key distinct from PackrunFacilityId,
        ''' PackrunTypeID and PackrunSupplierId.
        ''' </summary>
        Public Sub SetPackrunId(value As Integer, description As String, Optional arithOperator As String = "=")
            Dim fieldHeading As String = "Packrun"
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "PackrunId")
        End Sub

        ''' <summary>
        ''' Reads the PackrunId filter with 0 as the unset value, and on assignment describes it by
        ''' id, such as "Packrun = 31".
        ''' </summary>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property

        ''' <summary>
        ''' The packrun pick list comes from a new Packrun object built on mSysArgs on each read.
        ''' </summary>
        Public ReadOnly Property Packrun_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Packrun(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List view of the PackrunId filter, returning a new list on each read.
        ''' </summary>
        Public Property PackrunIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "PackrunId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' A single code such as R100 still gets the parenthesised form "Packrun = (R100)".
        ''' </summary>
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(description) > 0 Then description = "Packrun" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, "=", description, "PackrunId")
        End Sub

        ''' <summary>
        ''' The view column key here is spelled PackrunTypeID with a capital D, and every packrun
        ''' type member below uses that exact spelling so that reads find what writes stored.
        ''' </summary>
        Public Sub SetPackrunTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            Dim fieldHeading As String = "Packrun Type"
            SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "PackrunTypeID")
        End Sub

        ''' <summary>
        ''' Integer view of the PackrunTypeID filter; the property name's casing differs from the
        ''' stored key, but only the key string matters for lookup.
        ''' </summary>
        Public Property PackrunTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, value, arithOperator, "Packrun Type " & arithOperator & " " & Convert.ToString(value), "PackrunTypeID")
            End Set
        End Property

        ''' <summary>
        ''' The packrun type pick list comes from a new PackrunType object on each read.
        ''' </summary>
        Public ReadOnly Property PackrunType_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New PackrunType(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List view of the PackrunTypeID filter, returning an empty list when no such filter is
        ''' stored.
        ''' </summary>
        Public Property PackrunTypeIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "PackrunTypeID")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The description uses the heading Packrun Type, for example "Packrun Type = (Standard)"
        ''' for a single code.
        ''' </summary>
        Public Sub SetPackrunTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(description) > 0 Then description = "Packrun Type" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, values, "=", description, "PackrunTypeID")
        End Sub

        ''' <summary>
        ''' Stores one receipt supplier id under ReceiptSupplierId, which is kept separate from the
        ''' packrun supplier key, so both can be filtered at once.
        ''' </summary>
        Public Sub SetReceiptSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            Dim fieldHeading As String = "Receipt Supplier"
            SetFilter(ViewTableName, "ReceiptSupplierId", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "ReceiptSupplierId")
        End Sub

        ''' <summary>
        ''' Integer view of the receipt supplier filter, with 0 returned when none is stored.
        ''' </summary>
        Public Property ReceiptSupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ReceiptSupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ReceiptSupplierId", DbType.Int32, value, arithOperator, "Receipt Supplier " & arithOperator & " " & Convert.ToString(value), "ReceiptSupplierId")
            End Set
        End Property

        ''' <summary>
        ''' The receipt and packrun supplier sources both build a new Supplier on each read, so they
        ''' list the same suppliers.
        ''' </summary>
        Public ReadOnly Property ReceiptSupplier_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Supplier(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List view of ReceiptSupplierId; a scalar stored by the single-id setter reads back as
        ''' one item.
        ''' </summary>
        Public Property ReceiptSupplierIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "ReceiptSupplierId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ReceiptSupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Receipt Supplier = (...)" from the codes, or leaves the description empty when
        ''' codes is Nothing or joins to nothing.
        ''' </summary>
        Public Sub SetReceiptSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(description) > 0 Then description = "Receipt Supplier" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ReceiptSupplierId", DbType.Int32, values, "=", description, "ReceiptSupplierId")
        End Sub

        ''' <summary>
        ''' Stores one packrun supplier id under PackrunSupplierId, independent of the receipt
        ''' supplier filter.
        ''' </summary>
        Public Sub SetPackrunSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            Dim fieldHeading As String = "Packrun Supplier"
            SetFilter(ViewTableName, "PackrunSupplierId", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "PackrunSupplierId")
        End Sub

        ''' <summary>
        ''' Integer view of the packrun supplier filter; the setter's description uses the numeric
        ''' id, such as "Packrun Supplier = 8".
        ''' </summary>
        Public Property PackrunSupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunSupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackrunSupplierId", DbType.Int32, value, arithOperator, "Packrun Supplier " & arithOperator & " " & Convert.ToString(value), "PackrunSupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Shares the Supplier source with ReceiptSupplier_DataSource and returns Nothing until
        ''' mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property PackrunSupplier_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Supplier(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List view of PackrunSupplierId, copying a stored list into a new list on each read.
        ''' </summary>
        Public Property PackrunSupplierIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "PackrunSupplierId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackrunSupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The description uses the heading Packrun Supplier, built from the codes in the order the
        ''' caller passes them.
        ''' </summary>
        Public Sub SetPackrunSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(description) > 0 Then description = "Packrun Supplier" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "PackrunSupplierId", DbType.Int32, values, "=", description, "PackrunSupplierId")
        End Sub

        ''' <summary>
        ''' Stores one receipt supplier module id under ReceiptSupplierModuleId, using the caller's
        ''' text after the heading and operator.
        ''' </summary>
        Public Sub SetReceiptSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            Dim fieldHeading As String = "Receipt Supplier Module"
            SetFilter(ViewTableName, "ReceiptSupplierModuleId", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "ReceiptSupplierModuleId")
        End Sub

        ''' <summary>
        ''' Integer view of the receipt supplier module filter, with 0 as the unset value.
        ''' </summary>
        Public Property ReceiptSupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ReceiptSupplierModuleId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ReceiptSupplierModuleId", DbType.Int32, value, arithOperator, "Receipt Supplier Module " & arithOperator & " " & Convert.ToString(value), "ReceiptSupplierModuleId")
            End Set
        End Property

        ''' <summary>
        ''' The supplier module pick list comes from a new SupplierModule object on each read.
        ''' </summary>
        Public ReadOnly Property ReceiptSupplierModule_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New SupplierModule(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List view of ReceiptSupplierModuleId, returning an empty list when no such filter is
        ''' stored.
        ''' </summary>
        Public Property ReceiptSupplierModuleIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "ReceiptSupplierModuleId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As List(Of Object) = New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ReceiptSupplierModuleId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Receipt Supplier Module = (...)" from non-empty codes and stores the ids with
        ''' the equals operator.
        ''' </summary>
        Public Sub SetReceiptSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
                If Len(description) > 0 Then description = "Receipt Supplier Module" & " = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ReceiptSupplierModuleId", DbType.Int32, values, "=", description, "ReceiptSupplierModuleId")
        End Sub

        ''' <summary>
        ''' Stores a packrun supplier module filter with a description.
        ''' </summary>
        Public Sub SetPackrunSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The heading is placed in front of the operator and the caller's description in the
            ' stored criteria text.
            Dim fieldHeading As String = "Packrun Supplier Module"
            ' Stores the id under the PackrunSupplierModuleId key with the given operator, which
            ' defaults to "=".
            SetFilter(ViewTableName, "PackrunSupplierModuleId", DbType.Int32, value, arithOperator, fieldHeading & arithOperator & " " & description, "PackrunSupplierModuleId")
        End Sub

#End Region

    End Class

End Class
