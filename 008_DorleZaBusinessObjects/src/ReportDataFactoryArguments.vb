' Nested filter-argument classes for two report views: pallet treatment criteria and the pack
' period summary criteria. They sit on top of FilterArguments and turn typed values into filter
' entries. Every property and Set method passes ViewTableName, a field name, a DbType, an
' operator, a display text and a parameter name to the inherited SetFilter, GetFilterValue,
' SetDateRange or SetDynamicFilter members, so all state lives in the base class's filter store.
' Date fields can be filtered by an exact value, a From/To range with separate parameter names, or
' a dynamic parameter type. Id fields can also hold a list of values. The _DataSource properties
' need mSysArgs to be set before they can build lookup tables.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces_And_Enums
Imports DorleZa.Models
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "ViewArguments"
    Partial Public Class PalletTreatmentsCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Parameter and column names for the treatment view. Of these, only TreatmentStartDate,
        ''' TreatmentEndDate and Reference are passed to the filter calls in this class.
        ''' </summary>
        Public Class FieldNames
            Public Const PalletId As String = "PalletId"
            Public Const PackId As String = "PackID"
            Public Const PalletTreatmentTypeId As String = "PalletTreatmentTypeId"
            Public Const SupplierId As String = "SupplierId"
            Public Const ProduceId As String = "ProduceId"
            Public Const VarietyId As String = "VarietyId"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const GradeId As String = "GradeId"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const PalletNumber As String = "PalletNumber"
            ''' <summary>
            ''' The bracketed values hold spaces, so they use SQL Server's square-bracket quoting to
            ''' be readable as identifiers; the unbracketed names are plain column names.
            ''' </summary>
            Public Const PalletProduct As String = "[Pallet Product]"
            Public Const PackProduct As String = "[Pack Product]"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const HandlingUnit As String = "[Handling Unit]"
            Public Const Grade As String = "Grade"
            Public Const Brand As String = "Brand"
            Public Const ProductSize As String = "[Product Size]"
            Public Const PackStatusId As String = "PackStatusID"
            Public Const Supplier As String = "Supplier"
            Public Const Produce As String = "Produce"
            Public Const PackedOnDate As String = "PackedOnDate"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const PalletTreatment As String = "[Pallet Treatment]"
            Public Const TreatmentStartDate As String = "TreatmentStartDate"
            Public Const Reference As String = "Reference"
            Public Const TreatmentEndDate As String = "TreatmentEndDate"
        End Class

        ''' <summary>
        ''' Lower bound of a treatment start date range. It shares the TreatmentStartDate field with
        ''' ToTreatmentStartDate but uses the From parameter name, so both bounds can be stored on
        ''' one field.
        ''' </summary>
        Public Property FromTreatmentStartDate As Date
            Get
                ' When no lower bound has been set, the getter returns Constants.EmptyDateValue
                ' rather than a Date default, so callers must compare against that constant to
                ' detect "not set".
                Return Me.GetFilterValue(ViewTableName, "TreatmentStartDate", Me.GetFromParameterName(FieldNames.TreatmentStartDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The display text uses ToShortDateString, so the time part is dropped from the
                ' criteria caption and the date follows the current culture's short format.
                Me.SetFilter(ViewTableName, "TreatmentStartDate", DbType.DateTime, value, ">=", "Treatment Start Date >= " & value.ToShortDateString, Me.GetFromParameterName(FieldNames.TreatmentStartDate))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound of the treatment start date range; the getter reads it under the parameter
        ''' name from GetToParameterName.
        ''' </summary>
        Public Property ToTreatmentStartDate As Date
            Get
                Return Me.GetFilterValue(ViewTableName, "TreatmentStartDate", Me.GetToParameterName(FieldNames.TreatmentStartDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "TreatmentStartDate", DbType.DateTime, value, "<=", "Treatment Start Date <= " & value.ToShortDateString, Me.GetFromParameterName(FieldNames.TreatmentStartDate))
            End Set
        End Property

        ''' <summary>
        ''' The description argument goes into the caption in place of the raw value. There is no
        ''' space before the operator, so SetReference("R1", "Batch R1") gives "Reference= Batch
        ''' R1", while the property setter gives "Reference = R1".
        ''' </summary>
        Public Sub SetReference(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Reference", DbType.String, value, arithOperator, "Reference" & arithOperator & " " & description, FieldNames.Reference)
        End Sub

        ''' <summary>
        ''' The arithOperator argument only affects the setter. The getter looks the value up by
        ''' table and field alone and returns String.Empty when no Reference filter exists.
        ''' </summary>
        Public Property Reference(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "Reference", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString turns a Nothing value into an empty string, so the caption
                ' becomes "Reference = " rather than throwing.
                Me.SetFilter(ViewTableName, "Reference", DbType.String, value, arithOperator, "Reference " & arithOperator & " " & Convert.ToString(value), FieldNames.Reference)
            End Set
        End Property

        ''' <summary>
        ''' Exact-match setter for the end date that uses a caller-supplied description for display,
        ''' for example a formatted date or a named period.
        ''' </summary>
        Public Sub SetTreatmentEndDate(value As Date, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TreatmentEndDate", DbType.DateTime, value, arithOperator, "Treatment End Date" & arithOperator & " " & description, FieldNames.TreatmentEndDate)
        End Sub

        ''' <summary>
        ''' For Date, Nothing in VB means the default value, 1/1/0001 00:00:00. A missing end date
        ''' filter therefore reads as Date.MinValue, not as Constants.EmptyDateValue like the
        ''' From/To properties.
        ''' </summary>
        Public Property TreatmentEndDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "TreatmentEndDate", Nothing)
            End Get
            Set(value As Date)
                ' Convert.ToString on a Date includes the time portion, unlike the
                ' ToShortDateString captions used by the range properties.
                Me.SetFilter(ViewTableName, "TreatmentEndDate", DbType.DateTime, value, arithOperator, "Treatment End Date " & arithOperator & " " & Convert.ToString(value), FieldNames.TreatmentEndDate)
            End Set
        End Property

        ''' <summary>
        ''' True when a dynamic parameter is held for TreatmentEndDate, so callers can tell a
        ''' computed date from a fixed one.
        ''' </summary>
        Public Function HasDynamicTreatmentEndDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "TreatmentEndDate")
        End Function

        ''' <summary>
        ''' Gets or sets the dynamic parameter type for the end date. Setting it stores a dynamic
        ''' filter through SetDynamicFilter instead of a fixed value.
        ''' </summary>
        Public Property TreatmentEndDateDynamicParameterTypeID As String
            Get
                Dim dynamicParam As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, FieldNames.TreatmentEndDate)
                ' With no dynamic parameter the getter returns String.Empty, never Nothing, so
                ' callers can test with String.IsNullOrEmpty or a length check.
                If dynamicParam Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParam.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "TreatmentEndDate", DbType.DateTime, value, FieldNames.TreatmentEndDate)
            End Set
        End Property

        ''' <summary>
        ''' Sets both end-date bounds in one call. The &gt;= caption is built from fromDate and the
        ''' &lt;= caption from toDate, each with the culture's short date format.
        ''' </summary>
        Public Sub SetTreatmentEndDateDateRange(fromDate As Date, toDate As Date)
            ' SetDateRange receives FieldNames.TreatmentEndDate, and the single-bound properties
            ' below read under the From/To names derived from that same field.
            Me.SetDateRange(ViewTableName, FieldNames.TreatmentEndDate, fromDate, toDate, "Treatment End Date >= " & fromDate.ToShortDateString, "Treatment End Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower end-date bound on its own; unset reads as Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromTreatmentEndDate As Date
            Get
                Return Me.GetFilterValue(ViewTableName, "TreatmentEndDate", Me.GetFromParameterName(FieldNames.TreatmentEndDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "TreatmentEndDate", DbType.DateTime, value, ">=", "Treatment End Date >= " & value.ToShortDateString, Me.GetFromParameterName(FieldNames.TreatmentEndDate))
            End Set
        End Property

        ''' <summary>
        ''' Upper end-date bound; the getter uses GetToParameterName, so it reads the value stored
        ''' for the &lt;= side.
        ''' </summary>
        Public Property ToTreatmentEndDate As Date
            Get
                Return Me.GetFilterValue(ViewTableName, "TreatmentEndDate", Me.GetToParameterName(FieldNames.TreatmentEndDate), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "TreatmentEndDate", DbType.DateTime, value, "<=", "Treatment End Date <= " & value.ToShortDateString, Me.GetFromParameterName(FieldNames.TreatmentEndDate))
            End Set
        End Property

    End Class


    Partial Public Class PackPeriodSummayCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Empty criteria; filters are added afterwards through the properties and Set methods.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Builds typed criteria from a general FilterArguments instance. MyBase.New runs first so
        ''' the base store exists before LoadFromBaseArgs fills it from args.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.New()
            Me.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Single-value packrun filter with a caller-supplied display description. The Int32 DbType
        ''' means the value is bound as an integer.
        ''' </summary>
        Public Sub SetPackrunId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunId")
        End Sub

        ''' <summary>
        ''' DisplayName supplies the label "Packrun" through System.ComponentModel. RadPropertyKey
        ''' carries the same table and field pair that the getter and setter pass to the filter
        ''' methods.
        ''' </summary>
        <DisplayName("Packrun")>
        <RadPropertyKey(ViewTableName, "PackrunId")>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no packrun filter exists, so 0 stands for "not filtered" to
                ' callers reading this property.
                Return Me.GetFilterValue(ViewTableName, "PackrunId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property

        ''' <summary>
        ''' Multi-select view of the packrun filter. It reads the same stored entry as PackrunId, so
        ''' setting either one affects the other.
        ''' </summary>
        Public Property PackrunIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackrunId")
                If filterParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    ' A stored list is copied item by item into a new List, so changes to the
                    ' returned list are not written back to the filter; assign PackrunIds or call
                    ' SetPackrunIds instead.
                    If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                        For Each item In CType(filterParam.FieldValue, System.Collections.IList)
                            result.Add(item)
                        Next
                    Else
                        ' A single value becomes a one-item list. If FieldValue is Nothing, TypeOf
                        ' fails and the result is a list holding one Nothing.
                        result.Add(filterParam.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(value As List(Of Object))
                ' Note that the "Ids" include codes and as a workaround will re-use SetFilter() to render the field values for display
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores several packrun ids and builds the caption from a parallel list of codes.
        ''' </summary>
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim displayExp As String
            If codes IsNot Nothing Then
                ' String.Join over codes {"P1", "P2"} gives "P1, P2", which then becomes "Packrun
                ' = (P1, P2)". An empty codes list joins to "", stays empty and gets no prefix.
                displayExp = String.Join(", ", codes)
                ' Optionally add the prefix for the filter criteria
                If Len(displayExp) > 0 Then displayExp = "Packrun = (" & displayExp & ")"
            Else
                displayExp = String.Empty
            End If
            ' The values list is passed whole as the field value with the "=" operator, and the
            ' empty caption is used when codes is Nothing or empty.
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, "=", displayExp, "PackrunId")
        End Sub

        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        ''' <summary>
        ''' Returns 0 when no supplier filter is stored. SupplierIds reads the same entry as a list.
        ''' </summary>
        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "SupplierId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Lookup table for a supplier picker. It returns Nothing until mSysArgs is available,
        ''' because the Supplier business object is built from it.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Each read creates a new Supplier object and calls FetchListForComboControl
                ' again; nothing is cached here.
                Dim bo As New Supplier(mSysArgs)
                Return bo.FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' Same list-conversion rules as PackrunIds, applied to the SupplierId entry.
        ''' </summary>
        Public Property SupplierIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "SupplierId")
                If filterParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                        For Each item In CType(filterParam.FieldValue, System.Collections.IList)
                            result.Add(item)
                        Next
                    Else
                        result.Add(filterParam.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(value As List(Of Object))
                ' Note that the "Ids" include codes and as a workaround will re-use SetFilter() to render the field values for display
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Same caption rules as SetPackrunIds, with the prefix "Supplier = (". Null or empty codes
        ''' give an empty caption.
        ''' </summary>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim displayExp As String
            If codes IsNot Nothing Then
                displayExp = String.Join(", ", codes)
                ' Optionally add the prefix for the filter criteria
                If Len(displayExp) > 0 Then displayExp = "Supplier = (" & displayExp & ")"
            Else
                displayExp = String.Empty
            End If
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", displayExp, "SupplierId")
        End Sub

        ''' <summary>
        ''' Text filter on the supplier code column. It is a separate field from SupplierId, so both
        ''' can be set at once.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the supplier description. The operator string is placed into the caption
        ''' as given.
        ''' </summary>
        Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on the tipped bin count. The getter's default of 0 cannot be told apart
        ''' from a real filter of 0.
        ''' </summary>
        Public Sub SetTippedBins(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TippedBins", DbType.Int32, value, arithOperator, "Tipped Bins" & arithOperator & " " & description, "TippedBins")
        End Sub

        Public Property TippedBins(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "TippedBins", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "TippedBins", DbType.Int32, value, arithOperator, "Tipped Bins " & arithOperator & " " & Convert.ToString(value), "TippedBins")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on tipped weight, bound with DbType.Decimal so fractional weights are not
        ''' rounded by the parameter type.
        ''' </summary>
        Public Sub SetTippedWeight(value As Decimal, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TippedWeight", DbType.Decimal, value, arithOperator, "Tipped Weight" & arithOperator & " " & description, "TippedWeight")
        End Sub

        ''' <summary>
        ''' Unset reads as 0D. The caption uses Convert.ToString, so the decimal separator follows
        ''' the current culture.
        ''' </summary>
        Public Property TippedWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(ViewTableName, "TippedWeight", 0D)
            End Get
            Set(value As Decimal)
                Me.SetFilter(ViewTableName, "TippedWeight", DbType.Decimal, value, arithOperator, "Tipped Weight " & arithOperator & " " & Convert.ToString(value), "TippedWeight")
            End Set
        End Property

        ''' <summary>
        ''' Exact start time filter with a caller-supplied caption.
        ''' </summary>
        Public Sub SetStartDateTime(value As Date, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time" & arithOperator & " " & description, "StartDateTime")
        End Sub

        ''' <summary>
        ''' Unset reads as Date.MinValue, because Nothing for a Date is its default value.
        ''' </summary>
        Public Property StartDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "StartDateTime", Nothing)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time " & arithOperator & " " & Convert.ToString(value), "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' True when StartDateTime is held as a dynamic parameter rather than a fixed date.
        ''' </summary>
        Public Function HasDynamicStartDateTime() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "StartDateTime")
        End Function

        ''' <summary>
        ''' Gets or sets the start time dynamic parameter type. The getter returns String.Empty when
        ''' none is stored.
        ''' </summary>
        Public Property StartDateTimeDynamicParameterTypeID As String
            Get
                Dim dynamicParam As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "StartDateTime")
                If dynamicParam Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParam.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Sets both start-time bounds at once. The captions show only the date part even though
        ''' the field holds a time.
        ''' </summary>
        Public Sub SetStartDateTimeDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName, "StartDateTime", fromDate, toDate, "Start Date Time >= " & fromDate.ToShortDateString, "Start Date Time <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower start-time bound, stored under the From parameter name; unset reads as
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromStartDateTime As Date
            Get
                Return Me.GetFilterValue(ViewTableName, "StartDateTime", Me.GetFromParameterName("StartDateTime"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, ">=", "Start Date Time >= " & value.ToShortDateString, Me.GetFromParameterName("StartDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Upper start-time bound; the getter reads the value stored under the To parameter name.
        ''' </summary>
        Public Property ToStartDateTime As Date
            Get
                Return Me.GetFilterValue(ViewTableName, "StartDateTime", Me.GetToParameterName("StartDateTime"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, "<=", "Start Date Time <= " & value.ToShortDateString, Me.GetFromParameterName("StartDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Trays is a Decimal, so partial tray counts can be filtered; it defaults to 0D when
        ''' unset.
        ''' </summary>
        Public Sub SetTrays(value As Decimal, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Trays", DbType.Decimal, value, arithOperator, "Trays" & arithOperator & " " & description, "Trays")
        End Sub

        Public Property Trays(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(ViewTableName, "Trays", 0D)
            End Get
            Set(value As Decimal)
                Me.SetFilter(ViewTableName, "Trays", DbType.Decimal, value, arithOperator, "Trays " & arithOperator & " " & Convert.ToString(value), "Trays")
            End Set
        End Property

        ''' <summary>
        ''' Single grade filter with a caller-supplied caption.
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "GradeId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property

        ''' <summary>
        ''' List form of the GradeId entry. The conversion matches PackrunIds: a list is copied, and
        ''' a single value is wrapped in a one-item list.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "GradeId")
                If filterParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                        For Each item In CType(filterParam.FieldValue, System.Collections.IList)
                            result.Add(item)
                        Next
                    Else
                        result.Add(filterParam.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(value As List(Of Object))
                ' Note that the "Ids" include codes and as a workaround will re-use SetFilter() to render the field values for display
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Joins the codes into "Grade = (…)". For example, codes {"A", "B"} give "Grade = (A, B)".
        ''' Nothing or an empty list gives no caption.
        ''' </summary>
        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim displayExp As String
            If codes IsNot Nothing Then
                displayExp = String.Join(", ", codes)
                ' Optionally add the prefix for the filter criteria
                If Len(displayExp) > 0 Then displayExp = "Grade = (" & displayExp & ")"
            Else
                displayExp = String.Empty
            End If
            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", displayExp, "GradeId")
        End Sub

        ''' <summary>
        ''' Single product size id filter; it shares its stored entry with ProductSizeIds.
        ''' </summary>
        Public Sub SetProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub

        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Product size lookup table. It returns Nothing without mSysArgs and builds a new
        ''' ProductSize object on every read.
        ''' </summary>
        Public ReadOnly Property ProductSize_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim bo As New ProductSize(mSysArgs)
                Return bo.FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' List form of the ProductSizeId entry, following the same single-value and list rules as
        ''' the other Ids properties.
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductSizeId")
                If filterParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                        For Each item In CType(filterParam.FieldValue, System.Collections.IList)
                            result.Add(item)
                        Next
                    Else
                        result.Add(filterParam.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(value As List(Of Object))
                ' Note that the "Ids" include codes and as a workaround will re-use SetFilter() to render the field values for display
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds the "Product Size = (…)" caption from the codes and stores the values list under
        ''' ProductSizeId.
        ''' </summary>
        Public Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))
            Dim displayExp As String
            If codes IsNot Nothing Then
                displayExp = String.Join(", ", codes)
                ' Optionally add the prefix for the filter criteria
                If Len(displayExp) > 0 Then displayExp = "Product Size = (" & displayExp & ")"
            Else
                displayExp = String.Empty
            End If
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", displayExp, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' Text filter on the product size code, kept separate from the numeric ProductSizeId
        ''' filter.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the product size description; unset reads as String.Empty.
        ''' </summary>
        Public Sub SetProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property

        ''' <summary>
        ''' The property is named MmCount but the field and parameter name are "MMCount". The value
        ''' is stored as a string, so comparisons follow string rules rather than numeric ones.
        ''' </summary>
        Public Sub SetMmCount(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "MMCount", DbType.String, value, arithOperator, "MMCount" & arithOperator & " " & description, "MMCount")
        End Sub

        Public Property MmCount(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "MMCount", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "MMCount", DbType.String, value, arithOperator, "MMCount " & arithOperator & " " & Convert.ToString(value), "MMCount")
            End Set
        End Property

        ''' <summary>
        ''' Double filter on average size, bound with DbType.Double.
        ''' </summary>
        Public Sub SetAverageSize(value As Double, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "AverageSize", DbType.Double, value, arithOperator, "Average Size" & arithOperator & " " & description, "AverageSize")
        End Sub

        Public Property AverageSize(Optional arithOperator As String = "=") As Double
            Get
                ' The default is written as 0.0 so the generic lookup returns a Double; unset
                ' reads as 0.
                Return Me.GetFilterValue(ViewTableName, "AverageSize", 0.0)
            End Get
            Set(value As Double)
                Me.SetFilter(ViewTableName, "AverageSize", DbType.Double, value, arithOperator, "Average Size " & arithOperator & " " & Convert.ToString(value), "AverageSize")
            End Set
        End Property

        ''' <summary>
        ''' Single variety filter; 0 is returned by the getter when unset.
        ''' </summary>
        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub

        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "VarietyId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Variety lookup table for a picker. It returns Nothing until mSysArgs is set, then
        ''' fetches a new list through the Variety object on each read.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim bo As New Variety(mSysArgs)
                Return bo.FetchListForComboControl
            End Get
        End Property
    End Class


#End Region

End Class
