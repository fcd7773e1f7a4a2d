' Typed filter criteria for two reports, an inwards pallet list and a despatch report, each a
' nested class that derives from FilterArguments. Every Set method and property setter passes the
' inherited SetFilter a view name, a field name, a DbType, the value, a comparison operator, a
' readable description and a parameter name. Every getter reads back through GetFilterValue with a
' default that depends on the type. Date fields also get range helpers, which store separate from
' and to parameters on the same field, and dynamic-parameter accessors. The _DataSource properties
' build combo lists and need mSysArgs to be set, and the despatch view name depends on
' ReportByCriteria, so that value must be settled before filters are stored or read.
Imports System.Data.Common
Imports System.Math
Imports System.Linq
Imports DorleZa.BusinessObjects.ReportDataFactory.CollectionAtWeightReportArguments.FieldNames
Imports DorleZa.BusinessObjects.ReportDataFactory.BackorderRunReportArguments.FieldNames
Imports DorleZa.BusinessObjects.ReportDataFactory.OrdersDetailedReportCriteria.FieldNames
Imports DorleZa.BusinessObjects.FruitChargeAgent
Imports DorleZa.BusinessObjects.InternalEmail
Imports DorleZa.BusinessObjects.InternalEmailRecipient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class InwardsPalletListReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Combo list of picking methods. It returns Nothing while mSysArgs is unset; otherwise
        ''' every read constructs a new PickingMethod on mSysArgs and fetches again, so a caller
        ''' binding it several times should keep the table it gets.
        ''' </summary>
        Public ReadOnly Property PickingMethod_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return (New PickingMethod(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        ''' The description is the label, then the operator with no space before it, then the
        ''' caller's text. For example, SetBinNumber(12, "twelve", "&gt;") describes itself as "Bin
        ''' Number&gt; twelve". The parameter name is the field name, the same one the BinNumber
        ''' property uses.
        ''' </summary>
        Public Sub SetBinNumber(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.BinNumber, DbType.Int32, value, arithOperator, "Bin Number" & arithOperator & " " & description, FieldNames.BinNumber)
        End Sub

        ''' <summary>
        ''' The operator argument only matters when setting. Setting BinNumber("&gt;=") = 10 stores
        ''' operator "&gt;=" with the description "Bin Number &gt;= 10", built from Convert.ToString
        ''' rather than caller text.
        ''' </summary>
        Public Overloads Property BinNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter passes no operator, so BinNumber(">") and BinNumber("=") read the
                ' same stored value, with 0 given as the fallback default.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.BinNumber, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.BinNumber, DbType.Int32, value, arithOperator, "Bin Number " & arithOperator & " " & Convert.ToString(value), FieldNames.BinNumber)
            End Set
        End Property


        Public Sub SetGradeId(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Value holds the integer grade id and description holds the text for the summary, so
            ' the two can differ, e.g. id 7 with "Class 1" gives "Grade= Class 1".
            SetFilter(ViewTableName, FieldNames.GradeId, DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, FieldNames.GradeId)
        End Sub

        Public Overloads Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' A zero result cannot tell "no grade filter" apart from a filter on id 0, because
                ' 0 is also the default.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.GradeId, DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeId)
            End Set
        End Property

        ''' <summary>
        ''' Grade combo list, built the same way as the picking method list: Nothing without
        ''' mSysArgs, and a new fetch on each read.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return (New Grade(mSysArgs).FetchListForComboControl)
            End Get
        End Property


        Public Sub SetInwardsReceiptId(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Inwards receipt filter by integer id, using the label "Inwards Receipt" and the
            ' field name as parameter name.
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, FieldNames.InwardsReceiptId)
        End Sub

        Public Overloads Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Setting InwardsReceiptId("<>") = 5 records operator "<>" and the description
                ' "Inwards Receipt <> 5".
                SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsReceiptId)
            End Set
        End Property


        Public Sub SetPackrunId(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Packrun filtered by integer id; the separate Packrun property further down filters
            ' the text column instead.
            SetFilter(ViewTableName, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, FieldNames.PackrunId)
        End Sub

        Public Overloads Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The getter further up returns 0 when no packrun id is held, so that value should
                ' be read as "no filter".
                SetFilter(ViewTableName, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), FieldNames.PackrunId)
            End Set
        End Property


        Public Sub SetSupplierId(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Supplier by integer id, separate from the Supplier text filter that targets a
            ' different column.
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, FieldNames.SupplierId)
        End Sub

        Public Overloads Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The description uses the numeric id, because the property setter has no access
                ' to a display name.
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierId)
            End Set
        End Property


        Public Sub SetSupplierModuleId(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Supplier module by id, with the label "Supplier Module".
            SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, FieldNames.SupplierModuleId)
        End Sub

        Public Overloads Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierModuleId)
            End Set
        End Property

        ''' <summary>
        ''' Supplier module combo list, the same pattern as the other _DataSource properties:
        ''' Nothing while mSysArgs is unset.
        ''' </summary>
        Public ReadOnly Property SupplierModule_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return (New SupplierModule(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        Public Sub SetHarvestDate(ByVal value As Date,
                                   ByVal description As String,
                                   Optional ByVal arithOperator As String = "=")
            ' A single harvest date comparison, sent as DbType.DateTime and using the field name
            ' as parameter name, so it does not collide with the from and to range parameters.
            SetFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & " " & description, FieldNames.HarvestDate)
        End Sub

        Public Overloads Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' This single-value getter falls back to Date.MinValue, while the range getters
                ' below fall back to Constants.EmptyDateValue, so each should be tested against
                ' its own sentinel.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date uses the current culture and includes the time part,
                ' unlike the range setters, which use ToShortDateString.
                SetFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator, "Harvest Date " & arithOperator & " " & Convert.ToString(value), FieldNames.HarvestDate)
            End Set
        End Property

        Public Function HasDynamicHarvestDate() As Boolean
            ' True when the base class holds a dynamic parameter for HarvestDate on the current
            ' view.
            Return HasDynamicParameter(ViewTableName, FieldNames.HarvestDate)
        End Function

        ''' <summary>
        ''' The getter returns String.Empty when no dynamic parameter exists, otherwise its
        ''' DynamicParameterTypeID. The setter registers the given id string through
        ''' SetDynamicFilter, with the field name as parameter name.
        ''' </summary>
        Public Property HarvestDateDynamicParameterTypeID() As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.HarvestDate)

                If param Is Nothing Then Return String.Empty

                Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, FieldNames.HarvestDate)
            End Set
        End Property

        Public Sub SetHarvestDateDateRange(ByVal fromDate As Date,
                               ByVal toDate As Date)
            ' Sets both bounds in one call, each with its own description, e.g. "Harvest Date >= "
            ' followed by the short date in the current culture, then the matching "<=" text.
            SetDateRange(ViewTableName, FieldNames.HarvestDate, fromDate, toDate, "Harvest Date" & " >= " & fromDate.ToShortDateString, "Harvest Date" & " <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The lower bound is kept under the parameter name from GetFromParameterName, which lets
        ''' it exist beside the upper bound on the same HarvestDate column.
        ''' </summary>
        Public Overloads Property FromHarvestDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.HarvestDate,
                                                   GetFromParameterName(FieldNames.HarvestDate),
                                                   Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at ">=", so this bound is always inclusive.
                SetFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, ">=", "Harvest Date" & " >= " & value.ToShortDateString,
                          GetFromParameterName(FieldNames.HarvestDate))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound, the mirror of FromHarvestDate: parameter name from GetToParameterName,
        ''' inclusive "&lt;=", and the same empty-date default.
        ''' </summary>
        Public Overloads Property ToHarvestDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.HarvestDate,
                                                   GetToParameterName(FieldNames.HarvestDate),
                                                   Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, "<=", "Harvest Date" & " <= " & value.ToShortDateString,
                          GetToParameterName(FieldNames.HarvestDate))
            End Set
        End Property

        Public Sub SetReceiptedDate(ByVal value As Date,
                                   ByVal description As String,
                                   Optional ByVal arithOperator As String = "=")
            ' Receipted date as a single comparison, sent as DbType.DateTime. The column text
            ' comes from FieldNames.ReceiptedDate, so code should refer to the constant rather
            ' than retype the name.
            SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, "Receiepted Date" & arithOperator & " " & description, FieldNames.ReceiptedDate)
        End Sub

        Public Overloads Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Falls back to Date.MinValue, like the single harvest date getter.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, "Receiepted Date " & arithOperator & " " & Convert.ToString(value), FieldNames.ReceiptedDate)
            End Set
        End Property

        Public Function HasDynamicReceiptedDate() As Boolean
            ' Reports whether a dynamic parameter is registered for the receipted date column on
            ' the current view.
            Return HasDynamicParameter(ViewTableName, FieldNames.ReceiptedDate)
        End Function

        ''' <summary>
        ''' Returns String.Empty when no dynamic parameter is held. The setter passes the literal
        ''' "ReceiptedDate" as the parameter name, so anything that looks up this dynamic parameter
        ''' by name must use that literal.
        ''' </summary>
        Public Property ReceiptedDateDynamicParameterTypeID() As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.ReceiptedDate)

                If param Is Nothing Then Return String.Empty

                Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, "ReceiptedDate")
            End Set
        End Property

        Public Sub SetReceiptedDateDateRange(ByVal fromDate As Date,
                               ByVal toDate As Date)
            ' Sets both receipted date bounds in one call, with descriptions built from
            ' ToShortDateString.
            SetDateRange(ViewTableName, FieldNames.ReceiptedDate, fromDate, toDate, "Receiepted Date" & " >= " & fromDate.ToShortDateString, "Receiepted Date" & " <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower receipted bound, stored under the from parameter name with a fixed "&gt;="
        ''' operator; the getter falls back to Constants.EmptyDateValue.
        ''' </summary>
        Public Overloads Property FromReceiptedDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate,
                                                   GetFromParameterName(FieldNames.ReceiptedDate),
                                                   Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, ">=", "Receiepted Date" & " >= " & value.ToShortDateString,
                          GetFromParameterName(FieldNames.ReceiptedDate))
            End Set
        End Property

        ''' <summary>
        ''' Upper receipted bound, stored under the to parameter name with a fixed "&lt;=" operator.
        ''' </summary>
        Public Overloads Property ToReceiptedDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate,
                                                   GetToParameterName(FieldNames.ReceiptedDate),
                                                   Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, "<=", "Receiepted Date" & " <= " & value.ToShortDateString,
                          GetToParameterName(FieldNames.ReceiptedDate))
            End Set
        End Property

        Public Sub SetQuantity(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Quantity comparison. With the optional operator, callers can ask for ranges such as
            ' SetQuantity(10, "10", ">=").
            SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, "Quantity" & arithOperator & " " & description, FieldNames.Quantity)
        End Sub

        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                ' Setting Quantity(">") = 0 gives the description "Quantity > 0" and stores 0 as a
                ' real filter value, even though 0 is also the getter's default.
                SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), FieldNames.Quantity)
            End Set
        End Property


        Public Sub SetPlantingId(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Planting by integer id, with the label "Planting".
            SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, FieldNames.PlantingId)
        End Sub

        Public Overloads Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PlantingId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & Convert.ToString(value), FieldNames.PlantingId)
            End Set
        End Property


        Public Sub SetInwardsBinId(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Inwards bin by id; its lines have their own InwardsBinLineId filter just below.
            SetFilter(ViewTableName, FieldNames.InwardsBinId, DbType.Int32, value, arithOperator, "Inwards Bin" & arithOperator & " " & description, FieldNames.InwardsBinId)
        End Sub

        Public Overloads Property InwardsBinId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.InwardsBinId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.InwardsBinId, DbType.Int32, value, arithOperator, "Inwards Bin " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsBinId)
            End Set
        End Property

        Public Sub SetInwardsBinLineId(ByVal value As Integer,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Inwards bin line by id, with the field name as parameter name.
            SetFilter(ViewTableName, FieldNames.InwardsBinLineId, DbType.Int32, value, arithOperator, "Inwards Bin Line" & arithOperator & " " & description, FieldNames.InwardsBinLineId)
        End Sub

        Public Overloads Property InwardsBinLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.InwardsBinLineId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.InwardsBinLineId, DbType.Int32, value, arithOperator, "Inwards Bin Line " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsBinLineId)
            End Set
        End Property

        Public Sub SetModule(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Module is a Visual Basic keyword, so the field constant and the property need square
            ' brackets. String filters are sent as DbType.String.
            SetFilter(ViewTableName, FieldNames.[Module], DbType.String, value, arithOperator, "Module" & arithOperator & " " & description, FieldNames.[Module])
        End Sub

        Public Overloads Property [Module](Optional ByVal arithOperator As String = "=") As String
            Get
                ' String getters fall back to String.Empty, so an empty result cannot be told
                ' apart from a filter on an empty string.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.[Module], String.Empty)
            End Get
            Set(ByVal value As String)
                ' If value is Nothing, Convert.ToString returns Nothing and the & operator treats
                ' it as empty, so the description ends in "Module = ".
                SetFilter(ViewTableName, FieldNames.[Module], DbType.String, value, arithOperator, "Module " & arithOperator & " " & Convert.ToString(value), FieldNames.[Module])
            End Set
        End Property

        Public Sub SetSupplier(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Filters the Supplier text column, as opposed to SupplierId, and is sent as
            ' DbType.String.
            SetFilter(ViewTableName, FieldNames.Supplier, DbType.String, value, arithOperator, "Supplier" & arithOperator & " " & description, FieldNames.Supplier)
        End Sub

        Public Overloads Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Supplier, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.Supplier, DbType.String, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), FieldNames.Supplier)
            End Set
        End Property

        Public Sub SetProductDescription(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Product description text filter; the operator is passed through unchanged to
            ' SetFilter.
            SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
        End Sub

        Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductDescription)
            End Set
        End Property

        Public Sub SetPackrun(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Packrun text column, as opposed to the integer PackrunId filter higher up.
            SetFilter(ViewTableName, FieldNames.Packrun, DbType.String, value, arithOperator, "Packrun" & arithOperator & " " & description, FieldNames.Packrun)
        End Sub

        Public Overloads Property Packrun(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Packrun, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.Packrun, DbType.String, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), FieldNames.Packrun)
            End Set
        End Property

        Public Sub SetProductStatusDescription(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Product status description text filter, labelled "Product Status Description".
            SetFilter(ViewTableName, FieldNames.ProductStatusDescription, DbType.String, value, arithOperator, "Product Status Description" & arithOperator & " " & description, FieldNames.ProductStatusDescription)
        End Sub

        Public Overloads Property ProductStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductStatusDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductStatusDescription, DbType.String, value, arithOperator, "Product Status Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductStatusDescription)
            End Set
        End Property

        Public Sub SetGradeCode(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Grade code text, separate from the GradeId filter and its combo list.
            SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, FieldNames.GradeCode)
        End Sub

        Public Overloads Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.GradeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeCode)
            End Set
        End Property

        Public Sub SetProductCode(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Product code text filter, following the same label-operator-description format.
            SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
        End Sub

        Public Overloads Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductCode)
            End Set
        End Property

        Public Sub SetReceipt(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' Receipt text column, as opposed to the integer InwardsReceiptId filter.
            SetFilter(ViewTableName, FieldNames.Receipt, DbType.String, value, arithOperator, "Receipt" & arithOperator & " " & description, FieldNames.Receipt)
        End Sub

        Public Overloads Property Receipt(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Receipt, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.Receipt, DbType.String, value, arithOperator, "Receipt " & arithOperator & " " & Convert.ToString(value), FieldNames.Receipt)
            End Set
        End Property

        Public Sub SetExternalReference(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' External reference text filter, the last pallet field; its parameter name is the
            ' field name.
            SetFilter(ViewTableName, FieldNames.ExternalReference, DbType.String, value, arithOperator, "External Reference" & arithOperator & " " & description, FieldNames.ExternalReference)
        End Sub

        Public Overloads Property ExternalReference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ExternalReference, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ExternalReference, DbType.String, value, arithOperator, "External Reference " & arithOperator & " " & Convert.ToString(value), FieldNames.ExternalReference)
            End Set
        End Property

        ''' <summary>
        ''' Column and parameter names used by the filters above. Inside this class, FieldNames
        ''' resolves to this nested class ahead of the FieldNames members imported at the top,
        ''' because Visual Basic searches containing types before imports. Each constant's text is
        ''' what gets sent, so editing a value changes which column is filtered. ReceiptedDate's
        ''' text, for example, is not spelled the same as its name.
        ''' </summary>
        Public Class FieldNames
            Public Const ProductStatusId As String = "ProductStatusId"
            Public Const ProductId As String = "ProductId"
            Public Const ProduceId As String = "ProduceId"
            Public Const VarietyId As String = "VarietyId"
            Public Const ProductColourId As String = "ProductColourId"
            Public Const PickingMethodId As String = "PickingMethodId"
            Public Const BinNumber As String = "BinNumber"
            Public Const GradeId As String = "GradeId"
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const PackrunId As String = "PackrunId"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const TippedDate As String = "TippedDate"
            Public Const ReceiptedDate As String = "ReceieptedDate"
            Public Const Quantity As String = "Quantity"
            Public Const PlantingId As String = "PlantingId"
            Public Const InwardsBinId As String = "InwardsBinId"
            Public Const InwardsBinLineId As String = "InwardsBinLineId"
            Public Const [Module] As String = "Module"
            Public Const Supplier As String = "Supplier"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const Image As String = "Image"
            Public Const Packrun As String = "Packrun"
            Public Const ProductStatusDescription As String = "ProductStatusDescription"
            Public Const GradeCode As String = "GradeCode"
            Public Const ProductCode As String = "ProductCode"
            Public Const Receipt As String = "Receipt"
            Public Const ExternalReference As String = "ExternalReference"
        End Class


    End Class

    Partial Public Class DespatchReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' The parameterless constructor has to be declared, because declaring the copying
        ''' constructor removes the implicit default one that Visual Basic would otherwise supply.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Hands an existing FilterArguments to LoadFromBaseArgs so that its contents can be used
        ''' through this typed class.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Chosen each time it is read: ReportByCriteria = 1 gives vw_DespatchDetailsReport, and
        ''' any other value, such as 0 or 2, gives vw_DespatchOrderedDetailsReport. Every filter
        ''' call passes the name current at that moment, so ReportByCriteria must not change between
        ''' setting a filter and reading it back.
        ''' </summary>
        Public ReadOnly Property ViewTableName As String
            Get
                If ReportByCriteria = 1 Then
                    Return "vw_DespatchDetailsReport"
                End If

                Return "vw_DespatchOrderedDetailsReport"
            End Get

        End Property

        Public Sub SetDespatchId(ByVal value As Integer,
                                          ByVal description As String,
                                          Optional ByVal arithOperator As String = "=")
            ' Despatch ids use the literal column name "DespatchID" as both field and parameter
            ' name; this class has no FieldNames constants.
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
        End Sub

        ''' <summary>
        ''' DisplayName gives the editor label "Despatch", and the UIHint names the
        ''' "MultiSelectDespatchIds" template, which matches the multi-value DespatchIds and
        ''' SetDespatchIds members below.
        ''' </summary>
        <System.ComponentModel.DisplayName("Despatch")>
        <System.ComponentModel.DataAnnotations.UIHintAttribute("MultiSelectDespatchIds")>
        <RadListFilterAttribute(True, 0)>
        Public Overloads Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer


            Get
                ' Single-id read with 0 as the default; when a list of ids was stored, DespatchIds
                ' is the accessor that handles it.
                Return GetFilterValue(Of Integer)(ViewTableName, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
            End Set
        End Property

        ''' <summary>
        ''' Despatch choices come from the view currently selected by ReportByCriteria, grouped on
        ''' the DespatchID and Despatch columns. It returns Nothing while mSysArgs is unset.
        ''' </summary>
        Public ReadOnly Property Despatch_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "DespatchID", "Despatch")
            End Get
        End Property

        Public Property DespatchIds As List(Of Object)
            Get
                ' The getter always returns a new list: empty when no DespatchID filter exists, a
                ' copy of the elements when the stored value is a list, and a one-element list
                ' otherwise.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "DespatchID")

                If param Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' A String does not implement IList, so a single text value is wrapped rather than
                ' split into characters. Changing the returned list does not change the stored
                ' filter's list, although the elements themselves are shared.
                If TypeOf param.FieldValue Is IList Then
                    For Each value As Object In CType(param.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If

                Return values
            End Get
            Set(ByVal values As List(Of Object))
                ' The setter passes only the values and "=", with no description, so
                ' SetDespatchIds should be used when summary text is needed.
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores several despatch ids under one "=" filter and builds the description from the
        ''' parallel codes list. For example, codes {"D1", "D2"} give "Despatch = (D1, D2)".
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim desc As String

            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so desc stays empty rather than
                ' becoming "Despatch = ()". A Nothing list also gives an empty description.
                If Len(desc) > 0 Then desc = "Despatch" & " = (" & desc & ")"
            Else
                desc = String.Empty
            End If

            SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", desc, "DespatchID")
        End Sub


        Public Sub SetDespatchRef(ByVal value As String,
                                 ByVal description As String,
                                 Optional ByVal arithOperator As String = "=")
            ' The despatch reference is sent as DbType.AnsiString, not DbType.String as the pallet
            ' text filters are.
            SetFilter(ViewTableName, "DespatchRef", DbType.AnsiString, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
        End Sub

        Public Overloads Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DespatchRef", DbType.AnsiString, value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
            End Set
        End Property

        Public Sub SetDespatchDate(ByVal value As Date,
                                   ByVal description As String,
                                   Optional ByVal arithOperator As String = "=")
            ' Despatch date as a single comparison. The caller's description follows the label
            ' directly, e.g. SetDespatchDate(d, "today", "<") gives "Despatch Date< today".
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub

        Public Overloads Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Falls back to Date.MinValue when no despatch date filter is held.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' The description formats the date with Convert.ToString in the current culture,
                ' including the time.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
            End Set
        End Property

        Public Function HasDynamicDespatchDate() As Boolean
            ' True when a dynamic parameter exists for DespatchDate on whichever view
            ' ReportByCriteria currently selects.
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function

    End Class


End Class
