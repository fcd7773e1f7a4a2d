' Defines the filter criteria a freight leg report accepts, along with a small criteria class for
' packrun throughput pivots. Both are nested inside ReportDataFactory and inherit FilterArguments.
' Each accessor passes a view name, a field name, a DbType, a value, an operator, a readable
' description and a parameter name to the inherited SetFilter. Getters read values back through
' GetFilterValue or GetFilterParameter under the same view and field key. Because of this, the
' single-id, multi-id and Set* members for one field all share one filter entry. The deleted date
' has extra members for dynamic parameters and for separate from/to bounds, which are stored under
' their own parameter names.
Imports Torvovia.Core


Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "FreightLeg for a freight leg report"
    Partial Public Class FreightLegReportCriteriaArguments
        Inherits FilterArguments

#Region "Field Names"
        ''' <summary>
        ''' These names match the string literals passed to SetFilter and GetFilterValue further
        ''' down, including the mixed casing of "DespatchID", "CustomerID" and "ChargeMethodID". The
        ''' accessors repeat the literals rather than referencing these constants, so if a column is
        ''' renamed, both places must change together.
        ''' </summary>
        Public Class FieldNames
            Public Const FreightLegId As String = "FreightLegId"
            Public Const DespatchId As String = "DespatchID"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const SourceFacilityId As String = "SourceFacilityId"
            Public Const SourceFacilityCode As String = "SourceFacilityCode"
            Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
            Public Const DestinationFacilityId As String = "DestinationFacilityId"
            Public Const DestinationFacilityCode As String = "DestinationFacilityCode"
            Public Const DestinationFacilityDescription As String = "DestinationFacilityDescription"
            Public Const CustomerId As String = "CustomerID"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const TransportCompanyId As String = "TransportCompanyId"
            Public Const TransportCompanyCode As String = "TransportCompanyCode"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
            Public Const Rate As String = "Rate"
            Public Const FuelLevy As String = "FuelLevy"
            Public Const ChargeMethodId As String = "ChargeMethodID"
            Public Const ChargeMethodCode As String = "ChargeMethodCode"
            Public Const ChargeMethodDescription As String = "ChargeMethodDescription"
            Public Const DeletedDate As String = "DeletedDate"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const Quantity As String = "Quantity"

        End Class
#End Region

        '*******************************************************
        'The following section defines the selection fields
        '*******************************************************
#Region "criteria accessor properties"

        ''' <summary>
        ''' Stores a multi-value filter on SourceFacilityId, using the codes only to build the
        ''' description. The values and codes lists are independent, so callers must keep them in
        ''' matching order for the description to be accurate.
        ''' </summary>
        Public Sub SetSourceFacilityIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' For example, codes {"A1", "B2"} join to "A1, B2", and the description becomes
                ' "Source Facility = (A1, B2)". If codes is Nothing or an empty list, the
                ' description stays empty.
                If Len(description) > 0 Then description = "Source Facility = (" & description & ")"
            Else
            End If
            ' The list itself is passed as the filter value with "=" as the operator. The Ids
            ' getters further down recognise a stored IList and expand it back into separate
            ' elements.
            SetFilter(ViewTableName, "SourceFacilityId", DbType.Int32, values, "=", description, "SourceFacilityId")
        End Sub

        ''' <summary>
        ''' This is the pattern for every Set&lt;Field&gt; method: the caller's own description text
        ''' replaces the raw value in the readable description. The parameter name passed last is
        ''' the same as the field name.
        ''' </summary>
        Public Sub SetSourceFacilityCode(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceFacilityCode", DbType.String, value, arithOperator, "Source Facility Code" & arithOperator & " " & description, "SourceFacilityCode")
        End Sub
        ''' <summary>
        ''' The arithOperator argument is used only by the setter. The getter ignores it and returns
        ''' the stored value whatever operator it was saved with.
        ''' </summary>
        Public Property SourceFacilityCode(Optional arithOperator As String = "=") As String
            Get
                ' If no filter exists for this field, String.Empty is returned. This means an
                ' unset filter looks the same as one set to an empty string.
                Return GetFilterValue(Of String)(ViewTableName, "SourceFacilityCode", String.Empty)
            End Get
            Set(value As String)
                ' The description is built from the raw value. VB's & operator treats a Nothing
                ' value as empty text, so a null value still produces a description.
                SetFilter(ViewTableName, "SourceFacilityCode", DbType.String, value, arithOperator, "Source Facility Code " & arithOperator & " " & Convert.ToString(value), "SourceFacilityCode")
            End Set
        End Property

        Public Sub SetSourceFacilityDescription(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceFacilityDescription", DbType.String, value, arithOperator, "Source Facility Description" & arithOperator & " " & description, "SourceFacilityDescription")
        End Sub
        Public Property SourceFacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceFacilityDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SourceFacilityDescription", DbType.String, value, arithOperator, "Source Facility Description " & arithOperator & " " & Convert.ToString(value), "SourceFacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' This writes to the same view and field key as DestinationFacilityIds and
        ''' SetDestinationFacilityIds. A single id stored here reads back through
        ''' DestinationFacilityIds as a one-element list.
        ''' </summary>
        Public Sub SetDestinationFacilityId(ByVal value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator, "Destination Facility" & arithOperator & " " & description, "DestinationFacilityId")
        End Sub
        Public Property DestinationFacilityId(Optional arithOperator As String = "=") As Int32
            Get
                ' Zero is the default when unset, so a filter on id 0 cannot be told apart from
                ' having no filter at all.
                Return GetFilterValue(Of Int32)(ViewTableName, "DestinationFacilityId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator, "Destination Facility " & arithOperator & " " & Convert.ToString(value), "DestinationFacilityId")
            End Set
        End Property
        ''' <summary>
        ''' Supplies the lookup rows for a destination facility picker. It returns Nothing until
        ''' mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property DestinationFacility_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                ' A new Facility object is created and FetchListForComboControl is called on every
                ' read, so callers should keep the result rather than reading the property
                ' repeatedly.
                Dim dao As New Facility(mSysArgs)
                Return dao.FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' Reads back whatever is stored under DestinationFacilityId, whether it was saved as a
        ''' list or a single value, and always returns a new List(Of Object).
        ''' </summary>
        Public Property DestinationFacilityIds As List(Of Object)
            Get
                ' If no filter exists, an empty list is returned rather than Nothing, so callers
                ' can iterate the result without a null check.
                Dim criteriaField = GetFilterParameter(ViewTableName, "DestinationFacilityId")
                If criteriaField Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' For a list value, each element is copied into a new list. Changing the returned
                ' list does not change the filter, so any change must be assigned back through the
                ' setter.
                If TypeOf criteriaField.FieldValue Is IList Then
                    For Each value As Object In DirectCast(criteriaField.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    ' A scalar stored by the single-id setter is wrapped. For example, a stored
                    ' value of 7 reads back as {7}.
                    values.Add(criteriaField.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' This overload passes no description or parameter name, unlike
                ' SetDestinationFacilityIds. Use that method when the filter needs readable text.
                SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Works like SetSourceFacilityIds, but for the destination facility field. The codes feed
        ''' only the description, and the values list is stored as the filter.
        ''' </summary>
        Public Sub SetDestinationFacilityIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' For example, codes {"DC1"} produce "Destination Facility = (DC1)". If codes is
                ' Nothing or an empty list, the description is left empty.
                If Len(description) > 0 Then description = "Destination Facility = (" & description & ")"
            Else
            End If
            SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, values, "=", description, "DestinationFacilityId")
        End Sub

        Public Sub SetDestinationFacilityCode(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationFacilityCode", DbType.String, value, arithOperator, "Destination Facility Code" & arithOperator & " " & description, "DestinationFacilityCode")
        End Sub
        Public Property DestinationFacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationFacilityCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationFacilityCode", DbType.String, value, arithOperator, "Destination Facility Code " & arithOperator & " " & Convert.ToString(value), "DestinationFacilityCode")
            End Set
        End Property

        Public Sub SetDestinationFacilityDescription(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationFacilityDescription", DbType.String, value, arithOperator, "Destination Facility Description" & arithOperator & " " & description, "DestinationFacilityDescription")
        End Sub
        Public Property DestinationFacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationFacilityDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationFacilityDescription", DbType.String, value, arithOperator, "Destination Facility Description " & arithOperator & " " & Convert.ToString(value), "DestinationFacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' The key is "CustomerID" with a capital D. CustomerId, CustomerIds and SetCustomerIds all
        ''' use this same spelling, so they share one filter entry.
        ''' </summary>
        Public Sub SetCustomerId(ByVal value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
        End Sub
        Public Property CustomerId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "CustomerID", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "CustomerID")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing when mSysArgs is unset. Otherwise it creates a fresh Customer object and
        ''' runs its combo list query on each read.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim dao As New Customer(mSysArgs)
                Return dao.FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' Has the same read-back rules as DestinationFacilityIds: an empty list when unset, the
        ''' list elements when a list was stored, and a one-element list when a single value was
        ''' stored.
        ''' </summary>
        Public Property CustomerIds As List(Of Object)
            Get
                Dim criteriaField = GetFilterParameter(ViewTableName, "CustomerID")
                If criteriaField Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf criteriaField.FieldValue Is IList Then
                    For Each value As Object In DirectCast(criteriaField.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(criteriaField.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"ACME", "BRX"} give the description "Customer = (ACME, BRX)". The
        ''' values list is stored as the CustomerID filter with "=".
        ''' </summary>
        Public Sub SetCustomerIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Customer = (" & description & ")"
            Else
            End If
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", description, "CustomerID")
        End Sub

        Public Sub SetCustomerCode(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")
        End Sub
        Public Property CustomerCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), "CustomerCode")
            End Set
        End Property

        Public Sub SetCustomerDescription(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
        End Sub
        Public Property CustomerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
            End Set
        End Property

        ''' <summary>
        ''' Shares the "TransportCompanyId" key with TransportCompanyIds and SetTransportCompanyIds.
        ''' Whichever of them writes last determines what the others read back.
        ''' </summary>
        Public Sub SetTransportCompanyId(ByVal value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, arithOperator, "Transport Company" & arithOperator & " " & description, "TransportCompanyId")
        End Sub
        Public Property TransportCompanyId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "TransportCompanyId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, arithOperator, "Transport Company " & arithOperator & " " & Convert.ToString(value), "TransportCompanyId")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing when mSysArgs is unset. Otherwise each read builds a new
        ''' TransportCompany object and fetches its combo list.
        ''' </summary>
        Public ReadOnly Property TransportCompany_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim dao As New TransportCompany(mSysArgs)
                Return dao.FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' Expands a stored IList into a fresh list, or wraps a single stored value. If nothing is
        ''' stored, it returns an empty list.
        ''' </summary>
        Public Property TransportCompanyIds As List(Of Object)
            Get
                Dim criteriaField = GetFilterParameter(ViewTableName, "TransportCompanyId")
                If criteriaField Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf criteriaField.FieldValue Is IList Then
                    For Each value As Object In DirectCast(criteriaField.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(criteriaField.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes only form the description text, for example "Transport Company = (T1, T2)".
        ''' Empty or Nothing codes leave the description blank.
        ''' </summary>
        Public Sub SetTransportCompanyIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Transport Company = (" & description & ")"
            Else
            End If
            SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, values, "=", description, "TransportCompanyId")
        End Sub

        Public Sub SetTransportCompanyCode(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, "Transport Company Code" & arithOperator & " " & description, "TransportCompanyCode")
        End Sub
        Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TransportCompanyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, "Transport Company Code " & arithOperator & " " & Convert.ToString(value), "TransportCompanyCode")
            End Set
        End Property

        Public Sub SetTransportCompanyDescription(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, "Transport Company Description" & arithOperator & " " & description, "TransportCompanyDescription")
        End Sub
        Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, "Transport Company Description " & arithOperator & " " & Convert.ToString(value), "TransportCompanyDescription")
            End Set
        End Property

        ''' <summary>
        ''' The value is sent as DbType.Decimal, so any operator supplied, such as "&gt;=", is
        ''' applied to a numeric value rather than to text.
        ''' </summary>
        Public Sub SetRate(ByVal value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate" & arithOperator & " " & description, "Rate")
        End Sub
        Public Property Rate(Optional arithOperator As String = "=") As Decimal
            Get
                ' An unset filter reads as 0, which cannot be distinguished from a rate filter of
                ' zero.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Rate", 0)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate " & arithOperator & " " & Convert.ToString(value), "Rate")
            End Set
        End Property

        Public Sub SetFuelLevy(ByVal value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "FuelLevy", DbType.Decimal, value, arithOperator, "Fuel Levy" & arithOperator & " " & description, "FuelLevy")
        End Sub
        ''' <summary>
        ''' Follows the same rules as Rate: a Decimal value whose getter returns 0 when unset and
        ''' ignores arithOperator.
        ''' </summary>
        Public Property FuelLevy(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "FuelLevy", 0)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "FuelLevy", DbType.Decimal, value, arithOperator, "Fuel Levy " & arithOperator & " " & Convert.ToString(value), "FuelLevy")
            End Set
        End Property

        ''' <summary>
        ''' The key is "ChargeMethodID" with a capital D. ChargeMethodId, ChargeMethodIds and
        ''' SetChargeMethodIds all read and write under it.
        ''' </summary>
        Public Sub SetChargeMethodId(ByVal value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ChargeMethodID", DbType.Int32, value, arithOperator, "Charge Method" & arithOperator & " " & description, "ChargeMethodID")
        End Sub
        Public Property ChargeMethodId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ChargeMethodID", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "ChargeMethodID", DbType.Int32, value, arithOperator, "Charge Method " & arithOperator & " " & Convert.ToString(value), "ChargeMethodID")
            End Set
        End Property
        Public ReadOnly Property ChargeMethod_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim dao As New ChargeMethod(mSysArgs)
                Return dao.FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' Returns an empty list when no filter exists. Otherwise it returns a new list holding
        ''' either the stored elements or the single stored value.
        ''' </summary>
        Public Property ChargeMethodIds As List(Of Object)
            Get
                Dim criteriaField = GetFilterParameter(ViewTableName, "ChargeMethodID")
                If criteriaField Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf criteriaField.FieldValue Is IList Then
                    For Each value As Object In DirectCast(criteriaField.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(criteriaField.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ChargeMethodID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"KG"} produce "Charge Method = (KG)". The values list becomes the
        ''' ChargeMethodID filter.
        ''' </summary>
        Public Sub SetChargeMethodIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Charge Method = (" & description & ")"
            Else
            End If
            SetFilter(ViewTableName, "ChargeMethodID", DbType.Int32, values, "=", description, "ChargeMethodID")
        End Sub

        Public Sub SetChargeMethodCode(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ChargeMethodCode", DbType.String, value, arithOperator, "Charge Method Code" & arithOperator & " " & description, "ChargeMethodCode")
        End Sub
        Public Property ChargeMethodCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ChargeMethodCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ChargeMethodCode", DbType.String, value, arithOperator, "Charge Method Code " & arithOperator & " " & Convert.ToString(value), "ChargeMethodCode")
            End Set
        End Property

        Public Sub SetChargeMethodDescription(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ChargeMethodDescription", DbType.String, value, arithOperator, "Charge Method Description" & arithOperator & " " & description, "ChargeMethodDescription")
        End Sub
        Public Property ChargeMethodDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ChargeMethodDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ChargeMethodDescription", DbType.String, value, arithOperator, "Charge Method Description " & arithOperator & " " & Convert.ToString(value), "ChargeMethodDescription")
            End Set
        End Property

        ''' <summary>
        ''' Stores a fixed DeletedDate filter under the parameter name "DeletedDate". This is
        ''' separate from the from/to bound parameters and from any dynamic parameter on the same
        ''' field.
        ''' </summary>
        Public Sub SetDeletedDate(ByVal value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, arithOperator, "Deleted Date" & arithOperator & " " & description, "DeletedDate")
        End Sub
        ''' <summary>
        ''' The getter returns Date.MinValue when unset, while FromDeletedDate and ToDeletedDate use
        ''' Torvovia.Interfaces.Constants.EmptyDateValue. An "unset" check must compare against the
        ''' sentinel that matches the property.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, arithOperator, "Deleted Date " & arithOperator & " " & Convert.ToString(value), "DeletedDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether DeletedDate is driven by a dynamic parameter instead of a fixed date, as
        ''' set through DeletedDateDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicDeletedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DeletedDate")
        End Function

        ''' <summary>
        ''' Holds the type id of a dynamic DeletedDate parameter. The getter returns an empty string
        ''' when none is set.
        ''' </summary>
        Public Property DeletedDateDynamicParameterTypeID As String
            Get
                ' The dynamic parameter is looked up separately from the fixed filter value, so
                ' reading this property does not touch DeletedDate, FromDeletedDate or
                ' ToDeletedDate.
                Dim deletedDateParameter = GetDynamicFilterParameter(ViewTableName, "DeletedDate")
                If deletedDateParameter Is Nothing Then Return String.Empty
                Return deletedDateParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the type id with DbType.DateTime and the parameter name "DeletedDate".
                SetDynamicFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "DeletedDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call. The descriptions use ToShortDateString, so their text
        ''' follows the current culture's short date format.
        ''' </summary>
        Public Sub SetDeletedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' For example, a fromDate of the first of a month and a toDate of the last day produce
            ' ">=" and "<=" descriptions, so both end dates are included in the range.
            SetDateRange(ViewTableName, "DeletedDate", fromDate, toDate, "Deleted Date >= " & fromDate.ToShortDateString, "Deleted Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Reads the lower bound stored under the parameter name from
        ''' GetFromParameterName("DeletedDate"). This name differs from the plain "DeletedDate"
        ''' parameter, so the bound and the fixed value do not share an entry.
        ''' </summary>
        Public Property FromDeletedDate() As Date
            Get
                ' This four-argument GetFilterValue selects the value by parameter name within the
                ' DeletedDate field. It returns EmptyDateValue when no lower bound is stored.
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", GetFromParameterName("DeletedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at ">=". The description uses the short date form and does
                ' not include the time of day.
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, ">=", "Deleted Date >= " & value.ToShortDateString, GetFromParameterName("DeletedDate"))
            End Set
        End Property
        ''' <summary>
        ''' This is the upper bound, stored under the parameter name from
        ''' GetToParameterName("DeletedDate"). It returns EmptyDateValue when unset.
        ''' </summary>
        Public Property ToDeletedDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", GetToParameterName("DeletedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at "<=". A value carrying a time portion bounds the range
                ' at that exact instant, even though the description shows only the date.
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "<=", "Deleted Date <= " & value.ToShortDateString, GetToParameterName("DeletedDate"))
            End Set
        End Property

        ''' <summary>
        ''' PalletNumber is filtered as DbType.String even though it is a number by name, so
        ''' operators such as "&gt;=" compare it as text.
        ''' </summary>
        Public Sub SetPalletNumber(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub
        ''' <summary>
        ''' The getter returns String.Empty when no pallet filter exists and ignores arithOperator.
        ''' </summary>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property

        ''' <summary>
        ''' Quantity is sent as DbType.Int32, so any operator passed compares it numerically.
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub
        ''' <summary>
        ''' The getter returns 0 when unset, so a quantity filter of zero reads the same as no
        ''' filter.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "Quantity", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property

#End Region

    End Class
#End Region

#Region " Packrun Throughput pivot criteria "
    Partial Public Class PackrunThroughputComponentsPivotCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Creates an empty criteria set with no filters loaded.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Builds the pivot criteria from another FilterArguments, so filters collected elsewhere
        ''' can be reused for this view.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.New()
            ' LoadFromBaseArgs runs after the base constructor has set up an empty state, and the
            ' copied filters are applied on top of it.
            LoadFromBaseArgs(args)
        End Sub
        ''' <summary>
        ''' Every filter in this class is keyed under this view name. A filter copied in by
        ''' LoadFromBaseArgs under a different view name would not be reached by SetPackrunId's key.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PackrunThroughputComponents"
        Private _ShowActualInvoicedAmounts As Boolean

        ''' <summary>
        ''' Filters the pivot by packrun id, using the caller's description text in the readable
        ''' description. The parameter name is "PackrunId".
        ''' </summary>
        Public Sub SetPackrunId(ByVal value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunId")
        End Sub
    End Class
#End Region

End Class
