Imports Torvovia.Core
Imports OrganicField.BusinessObjects
Imports DorleZa.Interfaces
Imports FreshPack.Common
Imports Torvovia.Interfaces
Imports DorleZa.Models.SupplyChain
Imports System.Windows.Forms
Imports DorleZa.BusinessObjects.KMS
Imports DorleZa.BusinessObjects.QA
Imports DorleZa.Models.QualityAssurance
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class OrderMarshallingSummaryReportCriteriaArguments
        Inherits FilterArguments

        'Grid column names may differ between sites, so they are kept in a nested class
        Public Class FieldNames
            ''' <summary>
            ''' Names containing spaces carry their square brackets inside the constant value,
            ''' while the others are bare. Code matching these against grid or data column names
            ''' must handle both forms.
            ''' </summary>
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "[Order Number]"
            Public Const LineNumber As String = "[Line Number]"
            Public Const OrderDate As String = "OrderDate"
            Public Const NoOfPacks As String = "[No Of Packs]"
            Public Const HandlingUnit As String = "[Handling Unit]"
            Public Const Weight As String = "Weight"
            Public Const Count As String = "Count"
            Public Const Customer As String = "Customer"
            Public Const Comment As String = "Comment"
            Public Const RequiredDate As String = "RequiredDate"
            Public Const CustomerId As String = "CustomerID"
            Public Const ProductId As String = "ProductId"
            Public Const OrderTypeId As String = "OrderTypeID"
            Public Const OrderStatusId As String = "OrderStatusID"
            Public Const CustomerGroupId As String = "CustomerGroupID"
            Public Const ItemNo As String = "[Item No]"
            Public Const ItemDescription As String = "[Item Description]"
            Public Const ProductDescription As String = "[Product Description]"
            Public Const ProductCode As String = "[Product Code]"
            Public Const Product As String = "Product"
            Public Const DeliverySuburb As String = "[Delivery Suburb]"
            Public Const DeliveryCity As String = "[Delivery City]"
            Public Const PalletSpaces As String = "[Pallet Spaces]"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const ArrivalDate As String = "[Arrival Date]"
            Public Const Produce As String = "Produce"
            Public Const ProduceDescription As String = "[Produce Description]"
            Public Const Size As String = "Size"
            Public Const SizeDescription As String = "[Size Description]"
        End Class

    End Class

    Partial Public Class CombinedPackoutReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter in this class is keyed on this view name plus a column name. Renaming
        ''' the view or a column means changing the matching string in the setter, getter and
        ''' list property of each filter.
        ''' </summary>
        Public Const ViewTableName As String = "vw_CombinedPackoutReportPackrunFilters"

        Sub New()
        End Sub

        Sub New(args As FilterArguments)
            ' This builds the criteria from an existing FilterArguments rather than starting
            ' with no filters.
            LoadFromBaseArgs(args)
        End Sub
        ''' <summary>
        ''' Set Planting filter. The selected value is a Key Field named PlantingId, as specified in the View code of tfn_SupplierPackoutSummary
        ''' </summary>
        Public Sub SetPlantingId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The caller's description is appended after the operator, so it should already be
            ' the readable text for the selected planting.
            SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, "PlantingId")
        End Sub

        ''' <summary>
        ''' Gets the selected Planting id value
        ''' </summary>
        <RadListFilter(True, 0)>
        <RadPropertyKey(ViewTableName, "PlantingId")>
        <DisplayName("Planting")>
        <UIHint("MultiSelectPlantings")>
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The operator argument only affects the setter. Reading returns the stored
                ' value whatever operator is passed.
                Return GetFilterValue(Of Integer)(ViewTableName, "PlantingId", Nothing)
            End Get
            Set(value As Integer)
                ' This description shows the raw id, not a name. Use SetPlantingId when a
                ' readable planting description is needed.
                SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & System.Convert.ToString(value), "PlantingId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the data source to be used to fill the combo control.
        ''' </summary>
        Public ReadOnly Property Planting_DataSource() As DataTable
            Get
                ' Without system arguments no lookup can be made, so the combo gets Nothing
                ' instead of a table. Code binding this property must allow for that.
                If mSysArgs Is Nothing Then Return Nothing

                Return New Planting(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Gets and sets the selected filter value(s)
        ''' </summary>
        Public Property PlantingIds As List(Of Object)
            Get
                Dim field As FilterParameter = GetFilterParameter(ViewTableName, "PlantingId")
                If field Is Nothing Then Return New List(Of Object)

                ' The stored items are copied into a new list, so editing the returned list
                ' does not change the filter. Assign PlantingIds again to apply any change.
                Dim items As New List(Of Object)
                ' A Nothing FieldValue is not an IList, so it comes back as a one-item list
                ' holding Nothing, not an empty list. Only a missing parameter gives an empty
                ' list.
                If TypeOf (field.FieldValue) Is IList Then
                    For Each item In CType(field.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    ' A single value set through SetPlantingId or the PlantingId setter is
                    ' returned here as a one-item list.
                    items.Add(field.FieldValue)
                End If

                Return items
            End Get
            Set(value As List(Of Object))
                ' This setter passes no description or parameter name. Call SetPlantingIds
                ' when the report must show a readable criterion.
                SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter value(s) and description
        ''' </summary>
        ''' <param name="values">Values</param>
        ''' <param name="codes">Codes</param>
        Public Sub SetPlantingIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                ' Codes are joined only for the description and are never checked against
                ' values, so their count and order need not match. For codes A1 and B2 the
                ' description becomes "Planting = (A1, B2)".
                description = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, and Len gives 0, so no prefix
                ' is added and the description stays empty, the same as when codes is Nothing.
                If Len(description) > 0 Then description = "Planting = (" & description & ")"
            Else
                description = String.Empty
            End If

            ' This is stored under the same view field and parameter name as SetPlantingId, so
            ' PlantingId and PlantingIds both read this filter back.
            SetFilter(ViewTableName, "PlantingId", DbType.Int32, values, "=", description, "PlantingId")
        End Sub


        Public Sub SetStartDateTime(value As System.DateTime, description As String, Optional arithOperator As String = "=")
            ' The value is compared with its time of day. The caller's description is only
            ' text and does not have to show that time.
            SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time" & arithOperator & " " & description, "StartDateTime")
        End Sub

        ''' <summary>
        ''' Gets the selected filters value
        ''' </summary>
        Public Overloads Property StartDateTime(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                ' As with the id getters, the operator argument does not affect what is read.
                Return GetFilterValue(Of DateTime)(ViewTableName, "StartDateTime", Nothing)
            End Get
            Set(value As System.DateTime)
                ' Convert.ToString gives the full value here, including time of day. The range
                ' descriptions show only the date.
                SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time " & arithOperator & " " & System.Convert.ToString(value), "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Checks whether dynamic filtering has been selected or not
        ''' </summary>
        Public Function HasDynamicStartDateTime() As Boolean
            ' Use this to decide whether to read StartDateTimeDynamicParameterTypeID or the
            ' fixed StartDateTime and range values.
            Return HasDynamicParameter(ViewTableName, "StartDateTime")
        End Function

        ''' <summary>
        ''' Gets and sets the selected dynamic filtering type
        ''' </summary>
        Public Property StartDateTimeDynamicParameterTypeID() As String
            Get
                ' An empty string, not Nothing, is returned when no dynamic filter is set.
                ' Test the length or use String.IsNullOrEmpty.
                Dim field As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "StartDateTime")
                If field Is Nothing Then Return String.Empty

                Return field.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Only the dynamic type id is stored here. No date value or description is
                ' passed.
                SetDynamicFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Sets the Start DateTime value
        ''' </summary>
        ''' <param name="fromDate">From Date Value</param>
        ''' <param name="toDate">To Date Value</param>
        Public Sub SetStartDateTimeDateRange(fromDate As DateTime, toDate As DateTime)

            ' Both bounds go to the one StartDateTime field under separate from and to
            ' parameter names. The descriptions use ToShortDateString, so any time of day in
            ' fromDate or toDate is applied to the filter but not shown. The date format
            ' follows the current culture.
            SetDateRange(ViewTableName, "StartDateTime", fromDate, toDate, "Start Date Time >= " & fromDate.ToShortDateString, "Start Date Time <= " & toDate.ToShortDateString)

        End Sub

        ''' <summary>
        ''' Gets and sets the FromStartDateTime value
        ''' </summary>
        Public Property FromStartDateTime() As System.DateTime
            Get
                ' This returns Constants.EmptyDateValue when no lower bound is set. Compare
                ' against that constant to tell an unset bound from a real date.
                Return GetFilterValue(Of DateTime)(ViewTableName, "StartDateTime", GetFromParameterName("StartDateTime"), Constants.EmptyDateValue)
            End Get
            Set(value As System.DateTime)
                ' This is kept under the from parameter name, which is the same name the
                ' getter above reads. The To bound uses its own name.
                SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, ">=", "Start Date Time >= " & value.ToShortDateString, GetFromParameterName("StartDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Gets and sets the ToStartDateTime value
        ''' </summary>
        Public Property ToStartDateTime() As System.DateTime
            Get
                ' As with FromStartDateTime, Constants.EmptyDateValue means no upper bound has
                ' been set.
                Return GetFilterValue(Of DateTime)(ViewTableName, "StartDateTime", GetToParameterName("StartDateTime"), Constants.EmptyDateValue)
            End Get
            Set(value As System.DateTime)
                ' The upper bound includes the exact instant given. If value is at midnight,
                ' rows later on that day fall outside the range.
                SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, "<=", "Start Date Time <= " & value.ToShortDateString, GetToParameterName("StartDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Sets Packrun  filter. The selected value is a Key Field named PackrunID, as specified in the View code of tfn_SupplierPackoutSummary
        ''' </summary>
        Public Sub SetPackrunId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Column names are matched exactly as written. This one ends in "ID", while
            ' Planting uses "Id". Keep the same spelling in every call for a filter, or its
            ' getter and list property will not find the value set here.
            SetFilter(ViewTableName, "PackrunID", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunID")
        End Sub

        ''' <summary>
        ''' Gets the selected Packrun  id value
        ''' </summary>
        Public Overloads Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunID", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackrunID", DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & System.Convert.ToString(value), "PackrunID")
            End Set
        End Property

        ''' <summary>
        ''' Gets the data source to be used to fill the combo control.
        ''' </summary>
        Public ReadOnly Property Packrun_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                ' This returns Nothing without system arguments, as Planting_DataSource does.
                Return New Packrun(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Gets and sets the selected filter value(s)
        ''' </summary>
        Public Property PackrunIds As List(Of Object)
            Get
                ' This uses the same normalisation as PlantingIds. A single stored value comes
                ' back as a one-item list, and no filter gives an empty list.
                Dim field As FilterParameter = GetFilterParameter(ViewTableName, "PackrunID")
                If field Is Nothing Then Return New List(Of Object)

                Dim items As New List(Of Object)
                If TypeOf (field.FieldValue) Is IList Then
                    For Each item In CType(field.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    items.Add(field.FieldValue)
                End If

                Return items
            End Get
            Set(value As List(Of Object))
                ' Like PlantingIds, this passes no description. Use SetPackrunIds to get a
                ' readable "Packrun = (...)" text.
                SetFilter(ViewTableName, "PackrunID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter value(s) and description
        ''' </summary>
        ''' <param name="values">Values</param>
        ''' <param name="codes">Codes</param>
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' For codes 12 and 15 the description becomes "Packrun = (12, 15)". An empty
                ' or Nothing codes list leaves it empty.
                If Len(description) > 0 Then description = "Packrun = (" & description & ")"
            Else
                description = String.Empty
            End If

            ' The field and parameter name "PackrunID" match the single-value setter, so
            ' PackrunIds reads back either form.
            SetFilter(ViewTableName, "PackrunID", DbType.Int32, values, "=", description, "PackrunID")
        End Sub

        ''' <summary>
        ''' Sets Supplier  filter. The selected value is a Key Field named SupplierID, as specified in the View code of tfn_SupplierPackoutSummary
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' This column is spelled "SupplierId", so the getter, list property and
            ' multi-select setter must use the same spelling.
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        ''' <summary>
        ''' Gets the selected Supplier  id value
        ''' </summary>
        Public Overloads Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & System.Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the data source to be used to fill the combo control.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New Supplier(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Gets and sets the selected filter value(s)
        ''' </summary>
        Public Property SupplierIds As List(Of Object)
            Get
                Dim field As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId")
                If field Is Nothing Then Return New List(Of Object)

                Dim items As New List(Of Object)
                If TypeOf (field.FieldValue) Is IList Then
                    For Each item In CType(field.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    items.Add(field.FieldValue)
                End If

                Return items
            End Get
            Set(value As List(Of Object))
                ' No description is passed here. SetSupplierIds builds one from the codes.
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter value(s) and description
        ''' </summary>
        ''' <param name="values">Values</param>
        ''' <param name="codes">Codes</param>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' Only the prefix wording differs between these multi-select setters. Empty or
                ' Nothing codes leave the description empty in each one.
                If Len(description) > 0 Then description = "Supplier = (" & description & ")"
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", description, "SupplierId")
        End Sub

        ''' <summary>
        ''' Sets Produce filter. The selected value is a Key Field named ProduceID, as specified in the View code of tfn_CustomerSalesSummary
        ''' </summary>
        Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Produce follows the same pattern as Planting and Supplier: a single value with
            ' an operator, a raw-id setter, a combo source and a multi-select list.
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        ''' <summary>
        ''' Gets the selected Produce id value
        ''' </summary>
        Public Overloads Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & System.Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the data source to be used to fill the combo control.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New Produce(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Gets and sets the selected filter value(s)
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                ' "ProduceId" here must match the spelling used by SetProduceId and
                ' SetProduceIds, or a set filter reads back as an empty list.
                Dim field As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
                If field Is Nothing Then Return New List(Of Object)

                Dim items As New List(Of Object)
                If TypeOf (field.FieldValue) Is IList Then
                    For Each item In CType(field.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    items.Add(field.FieldValue)
                End If

                Return items
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter value(s) and description
        ''' </summary>
        ''' <param name="values">Values</param>
        ''' <param name="codes">Codes</param>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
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
        ''' Sets Variety filter. The selected value is a Key Field named VarietyID, as specified in the View code of tfn_CustomerSalesSummary
        ''' </summary>
        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Variety follows the same pattern. Its column is "VarietyId" throughout.
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub

        ''' <summary>
        ''' Gets the selected Variety id value
        ''' </summary>
        Public Overloads Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & System.Convert.ToString(value), "VarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the data source to be used to fill the combo control.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New Variety(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Gets and sets the selected filter value(s)
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim field As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
                If field Is Nothing Then Return New List(Of Object)

                Dim items As New List(Of Object)
                If TypeOf (field.FieldValue) Is IList Then
                    For Each item In CType(field.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    items.Add(field.FieldValue)
                End If

                Return items
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter value(s) and description
        ''' </summary>
        ''' <param name="values">Values</param>
        ''' <param name="codes">Codes</param>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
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
        ''' Sets Packrun Type filter. The selected value is a Key Field named PackrunTypeID, as specified in the View code of tfn_SupplierPackoutSummary
        ''' </summary>
        Public Sub SetPackrunTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The view column is PackrunTypeID with a capital "ID". The getter, list property
            ' and multi-select setter all use that spelling.
            SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, value, arithOperator, "Packrun Type" & arithOperator & " " & description, "PackrunTypeID")
        End Sub

        ''' <summary>
        ''' Gets the selected Packrun Type id value
        ''' </summary>
        Public Overloads Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunTypeID", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, value, arithOperator, "Packrun Type " & arithOperator & " " & System.Convert.ToString(value), "PackrunTypeID")
            End Set
        End Property

        ''' <summary>
        ''' Gets the data source to be used to fill the combo control.
        ''' </summary>
        Public ReadOnly Property PackrunType_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New PackrunType(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Gets and sets the selected filter value(s)
        ''' </summary>
        Public Property PackrunTypeIds As List(Of Object)
            Get
                Dim field As FilterParameter = GetFilterParameter(ViewTableName, "PackrunTypeID")
                If field Is Nothing Then Return New List(Of Object)

                Dim items As New List(Of Object)
                If TypeOf (field.FieldValue) Is IList Then
                    For Each item In CType(field.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    items.Add(field.FieldValue)
                End If

                Return items
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter value(s) and description
        ''' </summary>
        ''' <param name="values">Values</param>
        ''' <param name="codes">Codes</param>
        Public Sub SetPackrunTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Packrun Type = (" & description & ")"
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, values, "=", description, "PackrunTypeID")
        End Sub

        ''' <summary>
        ''' Sets Packrun Charge Type filter. The selected value is a Key Field named PackrunChargeTypeId, as specified in the View code of tfn_CustomerSalesSummary
        ''' </summary>
        Public Sub SetPackrunChargeTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The column is "PackrunChargeTypeId" with "Id". Keep this spelling consistent
            ' across all of this filter's members.
            SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "Packrun Charge Type" & arithOperator & " " & description, "PackrunChargeTypeId")
        End Sub

        ''' <summary>
        ''' Gets the selected Packrun Charge Type id value
        ''' </summary>
        Public Overloads Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunChargeTypeId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "Packrun Charge Type " & arithOperator & " " & System.Convert.ToString(value), "PackrunChargeTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the data source to be used to fill the combo control.
        ''' </summary>
        Public ReadOnly Property PackrunChargeType_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New PackrunChargeType(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Gets and sets the selected filter value(s)
        ''' </summary>
        Public Property PackrunChargeTypeIds As List(Of Object)
            Get
                Dim field As FilterParameter = GetFilterParameter(ViewTableName, "PackrunChargeTypeId")
                If field Is Nothing Then Return New List(Of Object)

                Dim items As New List(Of Object)
                If TypeOf (field.FieldValue) Is IList Then
                    For Each item In CType(field.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    items.Add(field.FieldValue)
                End If

                Return items
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter value(s) and description
        ''' </summary>
        ''' <param name="values">Values</param>
        ''' <param name="codes">Codes</param>
        Public Sub SetPackrunChargeTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Packrun Charge Type = (" & description & ")"
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, values, "=", description, "PackrunChargeTypeId")
        End Sub

        ''' <summary>
        ''' Sets Supplier Module filter. The selected value is a Key Field named SuppllierModuleId, as specified in the View code of vw_OrganicFieldSelectionByOwner
        ''' </summary>
        Public Sub SetSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' This filter is applied to the view in ViewTableName, like every other filter in
            ' this class, using the column "SupplierModuleId".
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
        End Sub

        ''' <summary>
        ''' Gets the selected Supplier Module id value
        ''' </summary>
        Public Overloads Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierModuleId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & System.Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the data source to be used to fill the combo control.
        ''' </summary>
        Public ReadOnly Property SupplierModule_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New SupplierModule(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Gets and sets the selected filter value(s)
        ''' </summary>
        Public Property SupplierModuleIds As List(Of Object)
            Get
                Dim field As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleId")
                If field Is Nothing Then Return New List(Of Object)

                Dim items As New List(Of Object)
                If TypeOf (field.FieldValue) Is IList Then
                    For Each item In CType(field.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    items.Add(field.FieldValue)
                End If

                Return items
            End Get
            Set(value As List(Of Object))
                ' No description is passed here. SetSupplierModuleIds builds "Supplier Module
                ' = (...)" from the codes.
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter value(s) and description
        ''' </summary>
        ''' <param name="values">Values</param>
        ''' <param name="codes">Codes</param>
        Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Supplier Module = (" & description & ")"
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, values, "=", description, "SupplierModuleId")
        End Sub

        ''' <summary>
        ''' Sets Grade filter. The selected value is a Key Field named GradeId, as specified in the View code of tfn_SupplierPackoutSummary()
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub

        ''' <summary>
        ''' Gets the selected Grade id value
        ''' </summary>
        Public Overloads Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", Nothing)
            End Get
            Set(value As Integer)
                ' This description shows the raw grade id. SetGradeId takes readable text
                ' instead.
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & System.Convert.ToString(value), "GradeId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the data source to be used to fill the combo control.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource() As DataTable
            Get
                ' As with the other combo sources, this returns Nothing without system
                ' arguments.
                If mSysArgs Is Nothing Then Return Nothing

                Return New Grade(mSysArgs).FetchListForComboControl
            End Get
        End Property

    End Class
End Class
