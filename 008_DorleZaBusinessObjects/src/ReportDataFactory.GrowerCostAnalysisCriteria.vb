' Builds the filter criteria for the grower cost analysis report as a nested argument class. Each
' member reads or writes one entry in the inherited filter store through GetFilterValue,
' GetFilterParameter and SetFilter, keyed by ViewTableName and a column name. Supplier, supplier
' module, cost type, charge method, product and picking method each get an operator-aware scalar
' id property, a Set method that takes caller display text, code and description text filters, and
' a multi-select Ids property with a matching Set method; all of these except charge method also
' get a combo data source built from mSysArgs. Quantity, Rate and Total are decimal filters with
' only the scalar and Set forms. The scalar id and Ids members of a column share one key, and the
' Ids getters accept a scalar stored value, so a value written through one form can be read back
' through the other.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.RegistryWrappers
Imports DorleZa.DapperObjects

Imports Torvovia.Core

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class GrowerCostAnalysisReportCriteriaArguments
        Inherits FilterArguments


        ''' <summary>
        ''' The optional arithOperator is used only by the setter, which passes it to SetFilter and
        ''' puts it in the display text; the getter ignores it and reads the stored value with 0 as
        ''' the fallback. For example, SupplierId("&lt;&gt;") = 12 passes 12 with operator
        ''' "&lt;&gt;" and display text "Supplier &lt;&gt; 12".
        ''' </summary>
        Public Overloads Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The text argument is the readable form of the filter built from label, operator
                ' and value, and the trailing argument repeats the column name.
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property


        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset; otherwise a new Supplier object built on
        ''' mSysArgs supplies the list. Nothing is cached here, so every read calls
        ''' FetchListForComboControl again.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim dao As New Supplier(mSysArgs)
                    Return dao.FetchListForComboControl
                End If
            End Get
        End Property


        ''' <summary>
        ''' Reads the same SupplierId entry that the scalar SupplierId property writes and
        ''' normalises it to a list: an IList value has its items copied, any other value becomes a
        ''' one-item list, and an unset filter gives an empty list. For example, after SupplierId =
        ''' 7 this returns {7}.
        ''' </summary>
        Public Property SupplierIds() As List(Of Object)
            Get
                Dim fldr As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId")
                If fldr Is Nothing Then
                    Return New List(Of Object)
                Else

                    ' A new list is built rather than handing back the stored object, so editing
                    ' the returned list does not change the filter until it is assigned back.
                    Dim ilst As New List(Of Object)
                    If TypeOf (fldr.FieldValue) Is IList Then
                        For Each val As Object In DirectCast(fldr.FieldValue, IList)
                            ilst.Add(val)
                        Next
                    Else
                        ilst.Add(fldr.FieldValue)
                    End If
                    Return ilst
                End If
            End Get
            Set(value As List(Of Object))
                ' This setter passes only five arguments, with no display text and no trailing
                ' column name, whereas SetSupplierIds supplies both; call SetSupplierIds when the
                ' chosen codes should appear in the filter text.
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values carries the ids passed to SetFilter; codes only shapes the display text. Codes
        ''' {"A01", "B02"} give "Supplier = (A01, B02)". An empty codes list joins to an empty
        ''' string and Nothing gives String.Empty directly, so in both cases the text is empty while
        ''' the ids are still passed on.
        ''' </summary>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim lstStr As String
            If codes IsNot Nothing Then
                lstStr = String.Join(", ", codes)
                ' The prefix is added only when the join produced text, so an empty selection
                ' never renders as "Supplier = ()".
                If Len(lstStr) > 0 Then lstStr = "Supplier = (" & lstStr & ")"
            Else
                lstStr = String.Empty
            End If
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", lstStr, "SupplierId")
        End Sub

        ''' <summary>
        ''' The caller supplies the display text here, while value is what is stored. As
        ''' concatenated, SetSupplierCode("S1", "North", "=") gives the text "Supplier Code= North".
        ''' </summary>
        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub

        ''' <summary>
        ''' Code text filter: the getter falls back to String.Empty when no entry exists. In the
        ''' setter a Nothing value makes Convert.ToString return Nothing, which the &amp; operator
        ''' treats as empty, giving "Supplier Code = ".
        ''' </summary>
        Public Overloads Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        ''' <summary>
        ''' Description counterpart of SetSupplierCode, stored under the SupplierDescription column
        ''' with the caller's text shown instead of the value.
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when unset, so an unset filter and an empty-string
        ''' filter look the same through this property.
        ''' </summary>
        Public Overloads Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property


        ''' <summary>
        ''' Integer form of the module filter with caller display text; SetSupplierModuleId(4,
        ''' "Packing") stores 4 and shows "Supplier Module= Packing".
        ''' </summary>
        Public Sub SetSupplierModuleId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when no module filter is set, so 0 cannot be told apart from an
        ''' unset filter here; SupplierModuleIds returns an empty list in that case instead.
        ''' </summary>
        Public Overloads Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "SupplierModuleId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property


        ''' <summary>
        ''' As with the supplier source, Nothing comes back without mSysArgs and a fresh list is
        ''' fetched on each read; the module type is written with its full namespace.
        ''' </summary>
        Public ReadOnly Property SupplierModule_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim dao As New DorleZa.BusinessObjects.SupplierModule(mSysArgs)
                    Return dao.FetchListForComboControl
                End If
            End Get
        End Property


        ''' <summary>
        ''' Shares the SupplierModuleId key with the scalar property and SetSupplierModuleIds; a
        ''' single stored value comes back as a one-item list and an unset filter as an empty list.
        ''' </summary>
        Public Property SupplierModuleIds() As List(Of Object)
            Get
                Dim fldr As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleId")
                If fldr Is Nothing Then
                    Return New List(Of Object)
                Else

                    Dim ilst As New List(Of Object)
                    If TypeOf (fldr.FieldValue) Is IList Then
                        For Each val As Object In DirectCast(fldr.FieldValue, IList)
                            ilst.Add(val)
                        Next
                    Else
                        ilst.Add(fldr.FieldValue)
                    End If
                    Return ilst
                End If
            End Get
            Set(value As List(Of Object))
                ' Like the other Ids setters, this passes no display text, so the readable summary
                ' is whatever SetFilter produces without it.
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same shaping as SetSupplierIds with a module prefix; codes {"M1", "M2"} give "Supplier
        ''' Module = (M1, M2)", and empty or Nothing codes leave the text empty.
        ''' </summary>
        Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim lstStr As String
            If codes IsNot Nothing Then
                lstStr = String.Join(", ", codes)
                If Len(lstStr) > 0 Then lstStr = "Supplier Module = (" & lstStr & ")"
            Else
                lstStr = String.Empty
            End If
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, values, "=", lstStr, "SupplierModuleId")
        End Sub

        ''' <summary>
        ''' Caller text is shown while value is stored under SupplierModuleCode; note there is no
        ''' space before the operator in this form.
        ''' </summary>
        Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
        End Sub

        ''' <summary>
        ''' Reads the module code filter with String.Empty as the fallback; the setter shows the
        ''' value itself rather than caller text.
        ''' </summary>
        Public Overloads Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        ''' <summary>
        ''' Description filter for the module, stored under SupplierModuleDescription with the
        ''' caller's text as the displayed form.
        ''' </summary>
        Public Sub SetSupplierModuleDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
        End Sub

        ''' <summary>
        ''' Getter and setter both use the SupplierModuleDescription key, matching
        ''' SetSupplierModuleDescription, so all three address one entry.
        ''' </summary>
        Public Overloads Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "SupplierModuleDescription")
            End Set
        End Property


        ''' <summary>
        ''' Cost type id with caller text; SetCostTypeId(3, "Freight", "&lt;&gt;") stores 3 with
        ''' "&lt;&gt;" and shows "Cost Type&lt;&gt; Freight".
        ''' </summary>
        Public Sub SetCostTypeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CostTypeId", DbType.Int32, value, arithOperator, "Cost Type" & arithOperator & " " & description, "CostTypeId")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when unset; the setter formats the value itself, so CostTypeId = 3
        ''' shows "Cost Type = 3".
        ''' </summary>
        Public Overloads Property CostTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "CostTypeId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "CostTypeId", DbType.Int32, value, arithOperator, "Cost Type " & arithOperator & " " & Convert.ToString(value), "CostTypeId")
            End Set
        End Property


        ''' <summary>
        ''' Builds a new CostType object on mSysArgs per read and returns its combo list, or Nothing
        ''' when mSysArgs is unset.
        ''' </summary>
        Public ReadOnly Property CostType_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim dao As New CostType(mSysArgs)
                    Return dao.FetchListForComboControl
                End If
            End Get
        End Property


        ''' <summary>
        ''' List view of the CostTypeId entry, whether that entry was written as a single id or as a
        ''' list through CostTypeIds or SetCostTypeIds.
        ''' </summary>
        Public Property CostTypeIds() As List(Of Object)
            Get
                Dim fldr As FilterParameter = GetFilterParameter(ViewTableName, "CostTypeId")
                If fldr Is Nothing Then
                    Return New List(Of Object)
                Else

                    Dim ilst As New List(Of Object)
                    If TypeOf (fldr.FieldValue) Is IList Then
                        For Each val As Object In DirectCast(fldr.FieldValue, IList)
                            ilst.Add(val)
                        Next
                    Else
                        ilst.Add(fldr.FieldValue)
                    End If
                    Return ilst
                End If
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "CostTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"FRT"} give "Cost Type = (FRT)"; the ids in values are what SetFilter receives,
        ''' and the codes are never checked against them.
        ''' </summary>
        Public Sub SetCostTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim lstStr As String
            If codes IsNot Nothing Then
                lstStr = String.Join(", ", codes)
                If Len(lstStr) > 0 Then lstStr = "Cost Type = (" & lstStr & ")"
            Else
                lstStr = String.Empty
            End If
            SetFilter(ViewTableName, "CostTypeId", DbType.Int32, values, "=", lstStr, "CostTypeId")
        End Sub

        ''' <summary>
        ''' Code text filter for cost types; the description argument, not value, appears in the
        ''' text.
        ''' </summary>
        Public Sub SetCostTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CostTypeCode", DbType.String, value, arithOperator, "Cost Type Code" & arithOperator & " " & description, "CostTypeCode")
        End Sub

        ''' <summary>
        ''' Falls back to String.Empty when unset; the setter passes arithOperator through to
        ''' SetFilter unchanged.
        ''' </summary>
        Public Overloads Property CostTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CostTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CostTypeCode", DbType.String, value, arithOperator, "Cost Type Code " & arithOperator & " " & Convert.ToString(value), "CostTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' Description text filter for cost types with caller display text, stored under
        ''' CostTypeDescription.
        ''' </summary>
        Public Sub SetCostTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CostTypeDescription", DbType.String, value, arithOperator, "Cost Type Description" & arithOperator & " " & description, "CostTypeDescription")
        End Sub

        ''' <summary>
        ''' Reads and writes CostTypeDescription; the getter ignores its arithOperator argument.
        ''' </summary>
        Public Overloads Property CostTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CostTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CostTypeDescription", DbType.String, value, arithOperator, "Cost Type Description " & arithOperator & " " & Convert.ToString(value), "CostTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter with no list form; the operator is passed through, so SetQuantity(100D,
        ''' "100 kg", "&gt;=") stores 100 with "&gt;=" and shows "Quantity&gt;= 100 kg".
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when unset, so a filter on exactly zero reads the same as no
        ''' filter. The setter's Convert.ToString uses the current culture, so 2.5 may display as
        ''' "2,5" where a comma is the decimal separator.
        ''' </summary>
        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Quantity", 0)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property

        ''' <summary>
        ''' Rate filter with caller text; the value is stored as DbType.Decimal under the Rate
        ''' column.
        ''' </summary>
        Public Sub SetRate(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate" & arithOperator & " " & description, "Rate")
        End Sub

        ''' <summary>
        ''' Like Quantity, 0 is both the fallback and a possible stored rate, and the displayed
        ''' number follows the current culture.
        ''' </summary>
        Public Overloads Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Rate", 0)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate " & arithOperator & " " & Convert.ToString(value), "Rate")
            End Set
        End Property

        ''' <summary>
        ''' Total filter with caller text; SetTotal(500D, "500", "&lt;") shows "Total&lt; 500".
        ''' </summary>
        Public Sub SetTotal(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, "Total")
        End Sub

        ''' <summary>
        ''' Reads the Total entry with 0 as the fallback; the setter shows the operator and value
        ''' separated by spaces.
        ''' </summary>
        Public Overloads Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Total", 0)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), "Total")
            End Set
        End Property


        ''' <summary>
        ''' The charge method members use the key "ChargeMethodID" with an upper-case ID, unlike the
        ''' other id columns; every member in this group must keep that spelling to read back what
        ''' the others write.
        ''' </summary>
        Public Sub SetChargeMethodId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ChargeMethodID", DbType.Int32, value, arithOperator, "Charge Method" & arithOperator & " " & description, "ChargeMethodID")
        End Sub

        ''' <summary>
        ''' Getter returns 0 when unset; the setter writes the same ChargeMethodID key as
        ''' SetChargeMethodId.
        ''' </summary>
        Public Overloads Property ChargeMethodId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ChargeMethodID", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "ChargeMethodID", DbType.Int32, value, arithOperator, "Charge Method " & arithOperator & " " & Convert.ToString(value), "ChargeMethodID")
            End Set
        End Property


        ''' <summary>
        ''' List view of the ChargeMethodID entry: an IList value is copied item by item, a scalar
        ''' becomes one item, and an unset filter gives an empty list.
        ''' </summary>
        Public Property ChargeMethodIds() As List(Of Object)
            Get
                Dim fldr As FilterParameter = GetFilterParameter(ViewTableName, "ChargeMethodID")
                If fldr Is Nothing Then
                    Return New List(Of Object)
                Else

                    Dim ilst As New List(Of Object)
                    If TypeOf (fldr.FieldValue) Is IList Then
                        For Each val As Object In DirectCast(fldr.FieldValue, IList)
                            ilst.Add(val)
                        Next
                    Else
                        ilst.Add(fldr.FieldValue)
                    End If
                    Return ilst
                End If
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ChargeMethodID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"HR", "KG"} give "Charge Method = (HR, KG)"; empty or Nothing codes leave the
        ''' display text empty while the ids are still passed on.
        ''' </summary>
        Public Sub SetChargeMethodIds(values As List(Of Object), codes As List(Of Object))
            Dim lstStr As String
            If codes IsNot Nothing Then
                lstStr = String.Join(", ", codes)
                If Len(lstStr) > 0 Then lstStr = "Charge Method = (" & lstStr & ")"
            Else
                lstStr = String.Empty
            End If
            SetFilter(ViewTableName, "ChargeMethodID", DbType.Int32, values, "=", lstStr, "ChargeMethodID")
        End Sub

        ''' <summary>
        ''' Code text filter for charge methods, stored under ChargeMethodCode with the caller's
        ''' description as display text.
        ''' </summary>
        Public Sub SetChargeMethodCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ChargeMethodCode", DbType.String, value, arithOperator, "Charge Method Code" & arithOperator & " " & description, "ChargeMethodCode")
        End Sub

        ''' <summary>
        ''' Falls back to String.Empty when unset; the setter shows the value itself.
        ''' </summary>
        Public Overloads Property ChargeMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ChargeMethodCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ChargeMethodCode", DbType.String, value, arithOperator, "Charge Method Code " & arithOperator & " " & Convert.ToString(value), "ChargeMethodCode")
            End Set
        End Property

        ''' <summary>
        ''' Description text filter for charge methods with caller display text.
        ''' </summary>
        Public Sub SetChargeMethodDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ChargeMethodDescription", DbType.String, value, arithOperator, "Charge Method Description" & arithOperator & " " & description, "ChargeMethodDescription")
        End Sub

        ''' <summary>
        ''' Reads and writes ChargeMethodDescription; an unset filter reads as String.Empty.
        ''' </summary>
        Public Overloads Property ChargeMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ChargeMethodDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ChargeMethodDescription", DbType.String, value, arithOperator, "Charge Method Description " & arithOperator & " " & Convert.ToString(value), "ChargeMethodDescription")
            End Set
        End Property


        ''' <summary>
        ''' Product id with caller text; SetProductId(9, "Apples") stores 9 and shows "Product=
        ''' Apples".
        ''' </summary>
        Public Sub SetProductId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when unset; the setter shows the numeric id, for example "Product =
        ''' 9".
        ''' </summary>
        Public Overloads Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ProductId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property


        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset; otherwise each read builds a Product object and
        ''' fetches its combo list again.
        ''' </summary>
        Public ReadOnly Property Product_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim dao As New Product(mSysArgs)
                    Return dao.FetchListForComboControl
                End If
            End Get
        End Property


        ''' <summary>
        ''' Shares the ProductId key with ProductId and SetProductIds; after ProductId = 9 this
        ''' returns {9}.
        ''' </summary>
        Public Property ProductIds() As List(Of Object)
            Get
                Dim fldr As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
                If fldr Is Nothing Then
                    Return New List(Of Object)
                Else

                    Dim ilst As New List(Of Object)
                    If TypeOf (fldr.FieldValue) Is IList Then
                        For Each val As Object In DirectCast(fldr.FieldValue, IList)
                            ilst.Add(val)
                        Next
                    Else
                        ilst.Add(fldr.FieldValue)
                    End If
                    Return ilst
                End If
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"AP", "PE"} give "Product = (AP, PE)"; values, not codes, are what SetFilter
        ''' stores.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim lstStr As String
            If codes IsNot Nothing Then
                lstStr = String.Join(", ", codes)
                If Len(lstStr) > 0 Then lstStr = "Product = (" & lstStr & ")"
            Else
                lstStr = String.Empty
            End If
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", lstStr, "ProductId")
        End Sub

        ''' <summary>
        ''' Code text filter for products with caller display text, stored under ProductCode.
        ''' </summary>
        Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        ''' <summary>
        ''' Falls back to String.Empty when unset; a Nothing value shows as nothing after the
        ''' operator.
        ''' </summary>
        Public Overloads Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        ''' <summary>
        ''' Description text filter for products, stored under ProductDescription.
        ''' </summary>
        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        ''' <summary>
        ''' Reads and writes ProductDescription; the getter ignores arithOperator.
        ''' </summary>
        Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property


        ''' <summary>
        ''' Picking method id with caller text, stored as DbType.Int32 under PickingMethodId.
        ''' </summary>
        Public Sub SetPickingMethodId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method" & arithOperator & " " & description, "PickingMethodId")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when unset, so use PickingMethodIds to tell an unset filter from a
        ''' stored zero.
        ''' </summary>
        Public Overloads Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "PickingMethodId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method " & arithOperator & " " & Convert.ToString(value), "PickingMethodId")
            End Set
        End Property


        ''' <summary>
        ''' Builds a PickingMethod object on mSysArgs per read, or returns Nothing when mSysArgs is
        ''' unset.
        ''' </summary>
        Public ReadOnly Property PickingMethod_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim dao As New PickingMethod(mSysArgs)
                    Return dao.FetchListForComboControl
                End If
            End Get
        End Property


        ''' <summary>
        ''' List view of the PickingMethodId entry; a single stored id comes back as a one-item
        ''' list.
        ''' </summary>
        Public Property PickingMethodIds() As List(Of Object)
            Get
                Dim fldr As FilterParameter = GetFilterParameter(ViewTableName, "PickingMethodId")
                If fldr Is Nothing Then
                    Return New List(Of Object)
                Else

                    Dim ilst As New List(Of Object)
                    If TypeOf (fldr.FieldValue) Is IList Then
                        For Each val As Object In DirectCast(fldr.FieldValue, IList)
                            ilst.Add(val)
                        Next
                    Else
                        ilst.Add(fldr.FieldValue)
                    End If
                    Return ilst
                End If
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"HAND"} give "Picking Method = (HAND)"; empty or Nothing codes leave the text
        ''' empty.
        ''' </summary>
        Public Sub SetPickingMethodIds(values As List(Of Object), codes As List(Of Object))
            Dim lstStr As String
            If codes IsNot Nothing Then
                lstStr = String.Join(", ", codes)
                If Len(lstStr) > 0 Then lstStr = "Picking Method = (" & lstStr & ")"
            Else
                lstStr = String.Empty
            End If
            SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, values, "=", lstStr, "PickingMethodId")
        End Sub

        ''' <summary>
        ''' Code text filter for picking methods with caller display text, stored under
        ''' PickingMethodCode.
        ''' </summary>
        Public Sub SetPickingMethodCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickingMethodCode", DbType.String, value, arithOperator, "Picking Method Code" & arithOperator & " " & description, "PickingMethodCode")
        End Sub

        ''' <summary>
        ''' Falls back to String.Empty when unset; the setter shows the value itself.
        ''' </summary>
        Public Overloads Property PickingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PickingMethodCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PickingMethodCode", DbType.String, value, arithOperator, "Picking Method Code " & arithOperator & " " & Convert.ToString(value), "PickingMethodCode")
            End Set
        End Property

        ''' <summary>
        ''' Description text filter for picking methods, stored under PickingMethodDescription with
        ''' the caller's text shown.
        ''' </summary>
        Public Sub SetPickingMethodDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickingMethodDescription", DbType.String, value, arithOperator, "Picking Method Description" & arithOperator & " " & description, "PickingMethodDescription")
        End Sub

        ''' <summary>
        ''' Reads and writes PickingMethodDescription; an unset filter and an empty string look the
        ''' same through the getter.
        ''' </summary>
        Public Overloads Property PickingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PickingMethodDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PickingMethodDescription", DbType.String, value, arithOperator, "Picking Method Description " & arithOperator & " " & Convert.ToString(value), "PickingMethodDescription")
            End Set
        End Property

    End Class

End Class
