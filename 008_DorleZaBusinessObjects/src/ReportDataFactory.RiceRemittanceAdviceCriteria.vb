' Stores and reads report filter criteria for two nested argument classes of ReportDataFactory,
' both built on FilterArguments. Every criterion goes through SetFilter, keyed by the class's
' ViewTableName and a column name, with a DbType, value, operator and optional description.
' Criteria are read back through GetFilterValue for one value or GetFilterParameter for a list.
' Each column follows the same pattern: a Set method that takes a caller-supplied display
' description, a property whose setter builds the description from the value, and for most Id
' columns a list property plus a SetXxxIds method that joins display codes.
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class CustomerPlanVsActualCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Column-name constants for the customer plan versus actual criteria. The string values,
        ''' not the constant names, are what reach SetFilter, so a value must match the column
        ''' exactly as the view spells it.
        ''' </summary>
        Public Class FieldNames
            Public Const ProgrammeGroup As String = "ProgrammeGroup"
            Public Const RegionCode As String = "RegionCode"
            Public Const RegionDescription As String = "RegionDescription"
            Public Const PortCode As String = "PortCode"
            Public Const PortDescription As String = "PortDescription"
            Public Const LocationCode As String = "LocationCode"
            Public Const LocationDescription As String = "LocationDescription"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const DeliveryAddress As String = "DeliveryAddress"
            Public Const ConditionCode As String = "ConditionCode"
            Public Const ConditionDescription As String = "ConditionDescription"
            ''' <summary>
            ''' The value is "ISOYear" in capitals even though the constant is IsoYear; IsoWeek
            ''' below follows the same pattern.
            ''' </summary>
            Public Const IsoYear As String = "ISOYear"
            Public Const CustomerPlanCode As String = "CustomerPlanCode"
            Public Const CustomerPlanDescription As String = "CustomerPlanDescription"
            Public Const CustomerGroupCode As String = "CustomerGroupCode"
            Public Const CustomerGroupDesc As String = "CustomerGroupDesc"
            Public Const Customer As String = "Customer"
            Public Const CustomerName As String = "CustomerName"
            Public Const PlanType As String = "PlanType"
            Public Const StartDate As String = "StartDate"
            Public Const EndDate As String = "EndDate"
            Public Const Active As String = "Active"
            Public Const Version As String = "Version"
            Public Const ProgrammeCode As String = "ProgrammeCode"
            Public Const ProgrammeDescription As String = "ProgrammeDescription"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const GrowingMethodCode As String = "GrowingMethodCode"
            Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const ColourCode As String = "ColourCode"
            Public Const ColourDescription As String = "ColourDescription"
            Public Const BrandCode As String = "BrandCode"
            Public Const BrandDescription As String = "BrandDescription"
            Public Const IsoWeek As String = "ISOWeek"
            Public Const TraderCode As String = "TraderCode"
            Public Const TraderDescription As String = "TraderDescription"
            Public Const LotNo As String = "LotNo"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const OrderStatus As String = "OrderStatus"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const UnitsPlanned As String = "UnitsPlanned"
            Public Const UnitsShipped As String = "UnitsShipped"
            Public Const UnitsVariance As String = "UnitsVariance"
            Public Const UEsPlanned As String = "UEsPlanned"
            Public Const UEsShipped As String = "UEsShipped"
            Public Const UEsVariance As String = "UEsVariance"
            ''' <summary>
            ''' The spelling StockUnitEquivilant is part of the value, so it has to match the column
            ''' name as it stands.
            ''' </summary>
            Public Const StockUnitEquivilant As String = "StockUnitEquivilant"
            Public Const RegionId As String = "RegionId"
            Public Const PortId As String = "PortId"
            Public Const CustomerPlanId As String = "CustomerPlanId"

            Public Const ProgrammeId As String = "ProgrammeId"
            Public Const ProduceId As String = "ProduceId"

            Public Const VarietyId As String = "VarietyId"

        End Class

        ''' <summary>
        ''' Reads the VarietyId criterion back as a list, whether it was stored as a list or as one
        ''' value. Each read builds a new list, so adding to or removing from the result leaves the
        ''' stored filter unchanged; assign the property or call SetVarietyIds to change it.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim param As FilterParameter
                Dim retVar As List(Of Object)

                ' The lookup uses the view and the column only, with no operator, so it finds the
                ' VarietyId parameter however it was set.
                param = GetFilterParameter(ViewTableName, FieldNames.VarietyId)
                If param Is Nothing Then
                    ' When no VarietyId filter exists, callers get an empty list rather than
                    ' Nothing, so they can loop over the result without a null check.
                    Return New List(Of Object)
                Else
                    retVar = New List(Of Object)

                    ' A stored list, such as one written by the setter below or by SetVarietyIds,
                    ' is copied element by element into the new list.
                    If TypeOf param.FieldValue Is IList Then
                        For Each o In CType(param.FieldValue, IList)
                            retVar.Add(o)
                        Next
                    Else
                        ' A single stored value is wrapped in a one-item list; a stored 7 gives
                        ' {7}. A stored Nothing is not an IList, so it comes back as a one-item
                        ' list that holds Nothing.
                        retVar.Add(param.FieldValue)
                    End If

                    Return retVar
                End If
            End Get
            Set(value As List(Of Object))
                ' This setter passes no description and no trailing key. SetVarietyIds passes
                ' both, so use it when the criterion needs display text.
                SetFilter(ViewTableName, FieldNames.VarietyId, Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Sets the VarietyId list filter together with a readable description built from the
        ''' matching display codes. Values and codes are passed as they are; nothing checks that the
        ''' two lists have the same length or order.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            ' With codes {"V1", "V2"} the join gives "V1, V2", and the description becomes
            ' "Variety = (V1, V2)".
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)

                ' An empty codes list joins to an empty string, so the "Variety = (...)" wrapper
                ' is skipped and the description stays empty, the same as when codes is Nothing.
                If Len(description) > 0 Then description = "Variety = (" & description & ")"
            Else
                description = String.Empty
            End If

            ' The operator is always "=" here, whatever number of values is passed.
            SetFilter(ViewTableName, FieldNames.VarietyId, Global.System.Data.DbType.Int32, values, "=", description, FieldNames.VarietyId)
        End Sub

    End Class

    Partial Public Class RiceRemittanceAdviceCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter in this class is keyed to this view name. Its columns are written as string
        ''' literals in each member rather than as FieldNames constants, so a renamed column must be
        ''' changed in every literal that uses it.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PaymentPricingBinAdvanceInvoices"

        ''' <summary>
        ''' Starts with no criteria; each filter is added through the Set methods or property
        ''' setters.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(args As FilterArguments)
            ' Hands an existing FilterArguments to the base LoadFromBaseArgs, so criteria built
            ' elsewhere can be read and changed through this class's typed members.
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' The description the caller passes is shown after the label and operator. For example,
        ''' SetId(5, "Advice 5", "&gt;") gives "ID&gt; Advice 5".
        ''' </summary>
        Public Sub SetId(value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ID", Global.System.Data.DbType.Int32, value, arithOperator,
                      "ID" & arithOperator & " " & description, "ID")
        End Sub

        ''' <summary>
        ''' Of the properties in this class, this is the one that also carries RadPropertyKey, given
        ''' the view and the ID column; DisplayName supplies the "ID" label that UI components show.
        ''' </summary>
        <System.ComponentModel.DisplayName("ID"), RadPropertyKey(ViewTableName, "ID")>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The arithOperator argument plays no part in the read. The value is found by view
                ' and column alone, and 0 is passed as the fallback.
                Return GetFilterValue(ViewTableName, "ID", 0)
            End Get
            Set(value As Int32)
                ' Builds the description from the value itself, e.g. Id(">=") = 10 gives "ID >=
                ' 10".
                SetFilter(ViewTableName, "ID", Global.System.Data.DbType.Int32, value, arithOperator,
                          "ID " & arithOperator & " " & Convert.ToString(value), "ID")
            End Set
        End Property
        ''' <summary>
        ''' Supplier filter by numeric id with caller-supplied display text, e.g. SetSupplierId(12,
        ''' "Acme", "=") gives "Supplier= Acme".
        ''' </summary>
        Public Sub SetSupplierId(value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        <System.ComponentModel.DisplayName("Supplier")>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Reads the SupplierId criterion with 0 as the fallback. If the criterion was
                ' stored as a list through SupplierIds, use that property to read it.
                Return GetFilterValue(ViewTableName, "SupplierId", 0)
            End Get
            Set(value As Int32)
                ' Supplier 12 set through this property gives the description "Supplier = 12"; the
                ' id is shown rather than a name.
                SetFilter(ViewTableName, "SupplierId", Global.System.Data.DbType.Int32, value, arithOperator,
                          "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Returns the SupplierId criterion as a new list each time: empty when no filter is set,
        ''' copied when a list is stored, and a single item when one value is stored.
        ''' </summary>
        Public Property SupplierIds As List(Of Object)
            Get
                Dim param As FilterParameter
                Dim retVar As List(Of Object)

                param = GetFilterParameter(ViewTableName, "SupplierId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    retVar = New List(Of Object)

                    ' A value written by the scalar SupplierId property is not an IList, so it
                    ' takes the else branch and comes back as a one-item list.
                    If TypeOf param.FieldValue Is IList Then
                        For Each o In CType(param.FieldValue, IList)
                            retVar.Add(o)
                        Next
                    Else
                        retVar.Add(param.FieldValue)
                    End If

                    Return retVar
                End If
            End Get
            Set(value As List(Of Object))
                ' Passes only the values and "=", without a description; SetSupplierIds supplies
                ' the readable text.
                SetFilter(ViewTableName, "SupplierId", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes are the display labels for the ids in values; they are joined for the description
        ''' only and never reach the filter value.
        ''' </summary>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)

                ' Codes {"S01", "S02"} give "Supplier = (S01, S02)", while an empty codes list
                ' leaves the description empty.
                If Len(description) > 0 Then description = "Supplier = (" & description & ")"
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "SupplierId", Global.System.Data.DbType.Int32, values, "=", description, "SupplierId")
        End Sub
        ''' <summary>
        ''' Code columns are passed as DbType.AnsiString, not as String.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub

        <System.ComponentModel.DisplayName("Supplier Code")>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset code reads back as String.Empty through the fallback argument, so
                ' callers cannot tell an unset filter from one set to an empty string.
                Return GetFilterValue(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString turns a Nothing value into an empty string, so the description
                ' then ends with the operator and a space.
                SetFilter(ViewTableName, "SupplierCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property
        ''' <summary>
        ''' Matches on the supplier's description text using the given operator; the display text
        ''' comes from the description argument.
        ''' </summary>
        Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        <System.ComponentModel.DisplayName("Supplier Description")>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback when no SupplierDescription filter is stored.
                Return GetFilterValue(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierDescription", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property
        ''' <summary>
        ''' Payment note filter as an AnsiString column with caller-supplied display text.
        ''' </summary>
        Public Sub SetPaymentNote(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentNote", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Payment Note" & arithOperator & " " & description, "PaymentNote")
        End Sub

        <System.ComponentModel.DisplayName("Payment Note")>
        Public Property PaymentNote(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset note reads back as String.Empty.
                Return GetFilterValue(ViewTableName, "PaymentNote", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PaymentNote", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Payment Note " & arithOperator & " " & Convert.ToString(value), "PaymentNote")
            End Set
        End Property
        ''' <summary>
        ''' Supplier module filter by numeric id; its list form follows below, as with SupplierId.
        ''' </summary>
        Public Sub SetSupplierModuleId(value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
        End Sub

        <System.ComponentModel.DisplayName("Supplier Module")>
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Reads with 0 as the fallback; read a list-valued criterion through
                ' SupplierModuleIds instead.
                Return GetFilterValue(ViewTableName, "SupplierModuleId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "SupplierModuleId", Global.System.Data.DbType.Int32, value, arithOperator,
                          "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        ''' <summary>
        ''' The list view of SupplierModuleId, built fresh on each read, so changes to the result
        ''' are not stored.
        ''' </summary>
        Public Property SupplierModuleIds As List(Of Object)
            Get
                Dim param As FilterParameter
                Dim retVar As List(Of Object)

                param = GetFilterParameter(ViewTableName, "SupplierModuleId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    retVar = New List(Of Object)

                    ' A list stored by SetSupplierModuleIds or the setter below is copied item by
                    ' item.
                    If TypeOf param.FieldValue Is IList Then
                        For Each o In CType(param.FieldValue, IList)
                            retVar.Add(o)
                        Next
                    Else
                        retVar.Add(param.FieldValue)
                    End If

                    Return retVar
                End If
            End Get
            Set(value As List(Of Object))
                ' No description is passed from here, unlike SetSupplierModuleIds.
                SetFilter(ViewTableName, "SupplierModuleId", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores several supplier module ids under one "=" criterion, with a description built
        ''' from the codes.
        ''' </summary>
        Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)

                ' Codes {"M1"} give "Supplier Module = (M1)"; a codes list of Nothing or empty
                ' gives no description.
                If Len(description) > 0 Then description = "Supplier Module = (" & description & ")"
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "SupplierModuleId", Global.System.Data.DbType.Int32, values, "=", description, "SupplierModuleId")
        End Sub
        ''' <summary>
        ''' Supplier module code filter as an AnsiString column.
        ''' </summary>
        Public Sub SetSupplierModuleCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
        End Sub

        <System.ComponentModel.DisplayName("Supplier Module Code")>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset code reads back as String.Empty.
                Return GetFilterValue(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierModuleCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property
        ''' <summary>
        ''' Supplier module description filter; the label shown is "Supplier Module Description".
        ''' </summary>
        Public Sub SetSupplierModuleDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleDescription", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
        End Sub

        <System.ComponentModel.DisplayName("Supplier Module Description")>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback here as well.
                Return GetFilterValue(ViewTableName, "SupplierModuleDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SupplierModuleDescription", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "SupplierModuleDescription")
            End Set
        End Property
        ''' <summary>
        ''' Planting filter by numeric id with caller-supplied display text.
        ''' </summary>
        Public Sub SetPlantingId(value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PlantingId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Planting" & arithOperator & " " & description, "PlantingId")
        End Sub

        <System.ComponentModel.DisplayName("Planting")>
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' 0 comes back when no PlantingId filter is stored.
                Return GetFilterValue(ViewTableName, "PlantingId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "PlantingId", Global.System.Data.DbType.Int32, value, arithOperator,
                          "Planting " & arithOperator & " " & Convert.ToString(value), "PlantingId")
            End Set
        End Property

        ''' <summary>
        ''' The list view of PlantingId: empty when no filter is set, otherwise a fresh copy or a
        ''' one-item wrap of the stored value.
        ''' </summary>
        Public Property PlantingIds As List(Of Object)
            Get
                Dim param As FilterParameter
                Dim retVar As List(Of Object)

                param = GetFilterParameter(ViewTableName, "PlantingId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    retVar = New List(Of Object)

                    ' Whether the criterion was set as a list or as one id decides which branch
                    ' fills the result.
                    If TypeOf param.FieldValue Is IList Then
                        For Each o In CType(param.FieldValue, IList)
                            retVar.Add(o)
                        Next
                    Else
                        retVar.Add(param.FieldValue)
                    End If

                    Return retVar
                End If
            End Get
            Set(value As List(Of Object))
                ' The list setter gives no description; use SetPlantingIds when display text is
                ' needed.
                SetFilter(ViewTableName, "PlantingId", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores several planting ids with a description made from their codes.
        ''' </summary>
        Public Sub SetPlantingIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)

                ' Codes {"P1", "P2"} give "Planting = (P1, P2)".
                If Len(description) > 0 Then description = "Planting = (" & description & ")"
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "PlantingId", Global.System.Data.DbType.Int32, values, "=", description, "PlantingId")
        End Sub
        ''' <summary>
        ''' Planting code filter as an AnsiString column.
        ''' </summary>
        Public Sub SetPlantingCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PlantingCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Planting Code" & arithOperator & " " & description, "PlantingCode")
        End Sub

        <System.ComponentModel.DisplayName("Planting Code")>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset planting code reads back as String.Empty.
                Return GetFilterValue(ViewTableName, "PlantingCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PlantingCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Planting Code " & arithOperator & " " & Convert.ToString(value), "PlantingCode")
            End Set
        End Property
        ''' <summary>
        ''' Produce filter by numeric id with caller-supplied display text, e.g. SetProduceId(3,
        ''' "Rice") gives "Produce= Rice".
        ''' </summary>
        Public Sub SetProduceId(value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        <System.ComponentModel.DisplayName("Produce")>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Reads with 0 as the fallback; the operator argument does not affect the lookup.
                Return GetFilterValue(ViewTableName, "ProduceId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "ProduceId", Global.System.Data.DbType.Int32, value, arithOperator,
                          "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' The list view of ProduceId, following the same copy-or-wrap rule as the other Ids
        ''' properties.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim param As FilterParameter
                Dim retVar As List(Of Object)

                param = GetFilterParameter(ViewTableName, "ProduceId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    retVar = New List(Of Object)

                    ' A list value is copied item by item, so the caller's list and the stored one
                    ' are separate objects after this loop.
                    If TypeOf param.FieldValue Is IList Then
                        For Each o In CType(param.FieldValue, IList)
                            retVar.Add(o)
                        Next
                    Else
                        retVar.Add(param.FieldValue)
                    End If

                    Return retVar
                End If
            End Get
            Set(value As List(Of Object))
                ' Only "=" and the values are passed; no description is set.
                SetFilter(ViewTableName, "ProduceId", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores several produce ids under one criterion with a description made from their codes.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)

                ' An empty join result keeps the description empty rather than "Produce = ()".
                If Len(description) > 0 Then description = "Produce = (" & description & ")"
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "ProduceId", Global.System.Data.DbType.Int32, values, "=", description, "ProduceId")
        End Sub
        ''' <summary>
        ''' Produce code filter as an AnsiString column.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        <System.ComponentModel.DisplayName("Produce Code")>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback for an unset produce code.
                Return GetFilterValue(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property
        ''' <summary>
        ''' Produce description filter, labelled "Produce Description" in the built text.
        ''' </summary>
        Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceDescription", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        <System.ComponentModel.DisplayName("Produce Description")>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset description reads back as String.Empty.
                Return GetFilterValue(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceDescription", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property
        ''' <summary>
        ''' Variety filter by numeric id. It uses the same "VarietyId" column literal and "Variety"
        ''' label as the variety members of CustomerPlanVsActualCriteriaArguments, but is keyed to
        ''' this class's view.
        ''' </summary>
        Public Sub SetVarietyId(value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub

        <System.ComponentModel.DisplayName("Variety")>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Reads with 0 as the fallback.
                Return GetFilterValue(ViewTableName, "VarietyId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "VarietyId", Global.System.Data.DbType.Int32, value, arithOperator,
                          "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property

        ''' <summary>
        ''' The list view of VarietyId, rebuilt from the stored parameter on every read.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim param As FilterParameter
                Dim retVar As List(Of Object)

                param = GetFilterParameter(ViewTableName, "VarietyId")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    retVar = New List(Of Object)

                    ' A stored list is copied; any other stored value, including one written by
                    ' the scalar VarietyId property, is wrapped as a single item.
                    If TypeOf param.FieldValue Is IList Then
                        For Each o In CType(param.FieldValue, IList)
                            retVar.Add(o)
                        Next
                    Else
                        retVar.Add(param.FieldValue)
                    End If

                    Return retVar
                End If
            End Get
            Set(value As List(Of Object))
                ' The list setter gives no description; SetVarietyIds adds one.
                SetFilter(ViewTableName, "VarietyId", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores several variety ids with a description made from their codes.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)

                ' Codes {"V1"} give "Variety = (V1)", the same text the customer plan class
                ' builds.
                If Len(description) > 0 Then description = "Variety = (" & description & ")"
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "VarietyId", Global.System.Data.DbType.Int32, values, "=", description, "VarietyId")
        End Sub
        ''' <summary>
        ''' Variety code filter as an AnsiString column.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        <System.ComponentModel.DisplayName("Variety Code")>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset variety code reads back as String.Empty.
                Return GetFilterValue(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyCode", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property
        ''' <summary>
        ''' Variety description filter with caller-supplied display text.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyDescription", Global.System.Data.DbType.AnsiString, value, arithOperator,
                      "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub

        <System.ComponentModel.DisplayName("Variety Description")>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback here too.
                Return GetFilterValue(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyDescription", Global.System.Data.DbType.AnsiString, value, arithOperator,
                          "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property
        ''' <summary>
        ''' Sub variety filter by numeric id. Like ID, it has only the scalar Set method and
        ''' property, with no list property or SetSubVarietyIds.
        ''' </summary>
        Public Sub SetSubVarietyId(value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SubVarietyId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Sub Variety" & arithOperator & " " & description, "SubVarietyId")
        End Sub

        <System.ComponentModel.DisplayName("Sub Variety")>
        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' 0 comes back when no SubVarietyId filter is stored, the same result as a filter
                ' set to 0.
                Return GetFilterValue(ViewTableName, "SubVarietyId", 0)
            End Get
            Set(value As Int32)
                ' Sub variety 4 set with ">" gives the description "Sub Variety > 4".
                SetFilter(ViewTableName, "SubVarietyId", Global.System.Data.DbType.Int32, value, arithOperator,
                          "Sub Variety " & arithOperator & " " & Convert.ToString(value), "SubVarietyId")
            End Set
        End Property
    End Class

End Class
