' Typed filter arguments for rows of vw_CustomPalletCardData. Each filterable column gets a
' private constant that holds the exact column name, plus a property whose getter and setter pass
' that name and the enclosing class's TABLE_NAME to the inherited GetFilterValue and SetFilter. No
' field here stores a filter value; whatever is kept is held behind those BaseFilterArguments
' methods. Setters record a value together with a DbType and an operator string, which comes from
' the property's optional argument and defaults to "=". Date columns also have a from/to method
' that calls SetDateRange, and the two integer id columns have write-only setters that take a
' List(Of Integer).
Imports Torvovia.Core
Imports System.Data.SqlTypes
Imports Torvovia.Interfaces
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Data

Partial Public Class vw_CustomPalletCardData
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The string in this constant, not the property name, is what reaches SetFilter and
        ''' GetFilterValue, so it must match the column's name exactly. Every property below follows
        ''' the same pattern. Renaming a property leaves the filtered column unchanged, and editing
        ''' a constant silently retargets both the getter and the setter.
        ''' </summary>
        Private Const PARAMETER_VarietyCode As String = "VarietyCode"
        ''' <summary>
        ''' This is a parameterised property. The optional arithOperator argument is read only by
        ''' the setter: args.VarietyCode = "X" records the value with "=", while
        ''' args.VarietyCode(op) = "X" records it with whatever operator string op holds. The getter
        ''' ignores the argument and looks the value up by table name and column name alone.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' "" is the default argument handed to GetFilterValue for this String column. The
                ' Date properties below pass Nothing instead, and the Integer ones also pass
                ' Nothing, which VB converts to 0 for an Integer.
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_VarietyCode, "")
            End Get
            Set(ByVal value As String)
                ' DbType.AnsiString marks the value as a non-Unicode string parameter. Every
                ' String property in this class uses it, including ones such as BlockDate whose
                ' names suggest another type.
                SetFilter(TABLE_NAME, PARAMETER_VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_ProduceCode As String = "ProduceCode"
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_ProduceCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_ProduceCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_GradeDescription As String = "GradeDescription"
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_GradeCode As String = "GradeCode"
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_ProductSizeDescription As String = "ProductSizeDescription"
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_ProductSizeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_ProductSizeCode As String = "ProductSizeCode"
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_ProduceDescription As String = "ProduceDescription"
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_ProduceDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_CustomerProductDescription As String = "CustomerProductDescription"
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_CustomerProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_CustomerProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_CustomerProductNumber As String = "CustomerProductNumber"
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_CustomerProductNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_CustomerProductNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_DespatchRef As String = "DespatchRef"
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_DespatchRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_DespatchRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_ConsignmentNo As String = "ConsignmentNo"
        Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_ConsignmentNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_ConsignmentNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_EstimatedArrivalDate As String = "EstimatedArrivalDate"
        ''' <summary>
        ''' The property type is Date and its setter uses DbType.DateTime, unlike the String-typed
        ''' columns around it. It also has a companion range method directly below.
        ''' </summary>
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing converted to a Date is Date.MinValue, so that is the default this getter
                ' passes to GetFilterValue for the column.
                Return GetFilterValue(Of Date)(TABLE_NAME, PARAMETER_EstimatedArrivalDate, Nothing)
            End Get
            Set(ByVal value As Date)
                ' The arithOperator given in the property's argument lets a caller record a single
                ' comparison on this date column. For a bounded interval, the range method below
                ' is the alternative.
                SetFilter(TABLE_NAME, PARAMETER_EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Passes fromDate and then toDate to SetDateRange under the same column key the
        ''' EstimatedArrivalDate property uses. A two-sided condition on the column can therefore be
        ''' set in one call instead of through the single-value setter.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, PARAMETER_EstimatedArrivalDate, fromDate, toDate)
        End Sub

        Private Const PARAMETER_OrderNumber As String = "OrderNumber"
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_OrderNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_OrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column key is "PONumber" while the property is spelled PoNumber. The constant's
        ''' casing is what SetFilter and GetFilterValue receive.
        ''' </summary>
        Private Const PARAMETER_PoNumber As String = "PONumber"
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_PoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key is spelled "GTINCode" in capitals, not like the property name GtinCode. Any
        ''' change must keep the constant's spelling in step with the column.
        ''' </summary>
        Private Const PARAMETER_GtinCode As String = "GTINCode"
        Public Property GtinCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_GtinCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_GtinCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_FullPalletNumber As String = "FullPalletNumber"
        Public Property FullPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_FullPalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_FullPalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_TrimPalletNumber As String = "TrimPalletNumber"
        Public Property TrimPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_TrimPalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_TrimPalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_CustomerCode As String = "CustomerCode"
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_CustomerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_CustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_CustomerDescription As String = "CustomerDescription"
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_CustomerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_CustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_SupplierModuleDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_SupplierModuleDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_SupplierModuleCode As String = "SupplierModuleCode"
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_SupplierModuleCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key is "SupplierModuleHPin", with a capital P, unlike the "Planting Hpin" and
        ''' "Supplier Hpin" keys further down. Each constant must be kept exactly as written.
        ''' </summary>
        Private Const PARAMETER_SupplierModuleHPin As String = "SupplierModuleHPin"
        Public Property SupplierModuleHPin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_SupplierModuleHPin, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_SupplierModuleHPin, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BlockDate is declared as a String and filtered with DbType.AnsiString, not
        ''' DbType.DateTime. It has no range method, and the value passed is whatever text the
        ''' caller supplies, compared with the chosen operator.
        ''' </summary>
        Private Const PARAMETER_BlockDate As String = "BlockDate"
        Public Property BlockDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_BlockDate, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_BlockDate, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' As with GtinCode, the key is the all-capitals "GTINRaw" while the property is GtinRaw.
        ''' </summary>
        Private Const PARAMETER_GtinRaw As String = "GTINRaw"
        Public Property GtinRaw(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_GtinRaw, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_GtinRaw, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_SupplierCode As String = "SupplierCode"
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This column key contains a space, "Planting Hpin", whereas the neighbouring PlantingCode
        ''' key does not. The space is part of the name handed to SetFilter and GetFilterValue and
        ''' must not be removed.
        ''' </summary>
        Private Const PARAMETER_PlantingHpin As String = "Planting Hpin"
        Public Property PlantingHpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_PlantingHpin, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_PlantingHpin, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_PlantingCode As String = "PlantingCode"
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_PlantingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_SupplierDescription As String = "SupplierDescription"
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key "Supplier Hpin" also contains a space, while SupplierCode, SupplierDescription
        ''' and SupplierAlias do not.
        ''' </summary>
        Private Const PARAMETER_SupplierHpin As String = "Supplier Hpin"
        Public Property SupplierHpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_SupplierHpin, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_SupplierHpin, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_MarketerCode As String = "MarketerCode"
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_MarketerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_MarketerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_MarketerDescription As String = "MarketerDescription"
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_MarketerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_MarketerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_MarketerAddress As String = "MarketerAddress"
        Public Property MarketerAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_MarketerAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_MarketerAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_SupplierModuleAddress As String = "SupplierModuleAddress"
        Public Property SupplierModuleAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_SupplierModuleAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_SupplierModuleAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_ReceiptedDate As String = "ReceiptedDate"
        ''' <summary>
        ''' ReceiptedDate follows the same Date pattern as EstimatedArrivalDate. Its getter default
        ''' is Date.MinValue, its setter uses DbType.DateTime, and a range method follows.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, PARAMETER_ReceiptedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, PARAMETER_ReceiptedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Hands fromDate and toDate to SetDateRange under the PARAMETER_ReceiptedDate key, the
        ''' same key the single-value property above uses.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, PARAMETER_ReceiptedDate, fromDate, toDate)
        End Sub

        Private Const PARAMETER_InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_InwardsReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_InwardsReceiptNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_ExternalLoadNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_ExternalLoadNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_ExternalLoadRef As String = "ExternalLoadRef"
        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_ExternalLoadRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_ExternalLoadRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_PackrunCode As String = "PackrunCode"
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_PackrunCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_DespatchDocComment As String = "DespatchDocComment"
        Public Property DespatchDocComment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_DespatchDocComment, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_DespatchDocComment, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_PropertyNumber As String = "PropertyNumber"
        Public Property PropertyNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_PropertyNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_PropertyNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_SupplierAlias As String = "SupplierAlias"
        Public Property SupplierAlias(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_SupplierAlias, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_SupplierAlias, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_AddressSingleLine As String = "AddressSingleLine"
        Public Property AddressSingleLine(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_AddressSingleLine, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_AddressSingleLine, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_DespatchDate As String = "DespatchDate"
        ''' <summary>
        ''' DespatchDate is the third Date column. Its key is shared by the property and by
        ''' DespatchDateRangeSet below.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, PARAMETER_DespatchDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, PARAMETER_DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The range form for DespatchDate passes both bounds, fromDate first, to SetDateRange on
        ''' the same column key.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, PARAMETER_DespatchDate, fromDate, toDate)
        End Sub

        Private Const PARAMETER_ScientificName As String = "ScientificName"
        Public Property ScientificName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_ScientificName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_ScientificName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_DespatchPalletId As String = "DespatchPalletId"
        ''' <summary>
        ''' An Integer column. Its getter passes Nothing, which becomes 0, as the default to
        ''' GetFilterValue, and its setter uses DbType.Int32.
        ''' </summary>
        Public Property DespatchPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, PARAMETER_DespatchPalletId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, PARAMETER_DespatchPalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is declared WriteOnly and has no getter. Reading back goes only through the
        ''' single-value DespatchPalletId property, which uses the same column key.
        ''' </summary>
        Public WriteOnly Property DespatchPalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Calls a SetFilter overload that takes the whole list, using the same column key,
                ' DbType.Int32 and operator as the single-value setter. It also passes
                ' "DespatchPalletIds" as each of two extra arguments. PackrunIds below repeats
                ' this shape with its own name.
                SetFilter(TABLE_NAME, PARAMETER_DespatchPalletId, DbType.Int32, value, arithOperator, "DespatchPalletIds", "DespatchPalletIds")
            End Set
        End Property

        Private Const PARAMETER_PackrunId As String = "PackrunId"
        ''' <summary>
        ''' PackrunId mirrors DespatchPalletId: it has an Integer getter with a default of 0, a
        ''' DbType.Int32 setter, and a list setter that follows.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, PARAMETER_PackrunId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, PARAMETER_PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Passes the list of ids under PARAMETER_PackrunId, together with "PackrunIds"
                ' twice as the extra arguments, matching the DespatchPalletIds call above.
                SetFilter(TABLE_NAME, PARAMETER_PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Private Const PARAMETER_ExcludedMarkets As String = "ExcludedMarkets"
        ''' <summary>
        ''' ExcludedMarkets is filtered like the other String columns: AnsiString, default operator
        ''' "=", and "" as the default when read.
        ''' </summary>
        Public Property ExcludedMarkets(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PARAMETER_ExcludedMarkets, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PARAMETER_ExcludedMarkets, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Private Const PARAMETER_WeightOrQuantity As String = "WeightOrQuantity"

    End Class

End Class
