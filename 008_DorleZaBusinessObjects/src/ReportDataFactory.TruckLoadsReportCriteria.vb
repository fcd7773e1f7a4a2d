' Builds typed report filter criteria for two report views on top of the inherited FilterArguments
' store. Each column gets a property whose setter passes the view name, a FieldNames key, a
' DbType, the value, a comparison operator and a readable text such as "Supplier Code = ABC" to
' the inherited SetFilter, and whose getter reads the value back through GetFilterValue with a
' default. A matching SetX method does the same but takes a caller-supplied description for the
' display text. Id columns also have list forms that hold several values under one field. Invoice
' dates support an exact value, a from/to range and a dynamic parameter type.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
#Region " Class SupplierPaymentInvoiceCriteriaArguments "
    ''' <summary>
    ''' SupplierPaymentInvoiceCriteriaArguments
    ''' </summary>
    ''' <remarks>
    ''' This class inherits from FilterArguments in Torvovia.Core
    ''' </remarks>
    Partial Public Class SupplierPaymentInvoiceCriteriaArguments
        Inherits FilterArguments

        ' ViewTableName 
#Region " FieldName Constants "
        ' Field Name Constants 
        Public Class FieldNames
            ''' <summary>
            ''' Column keys used by every setter and getter below. The string value, not the
            ''' constant name, is what reaches SetFilter and GetFilterValue, so PaymentRunId keys on
            ''' "PaymentRunID" with a capital D.
            ''' </summary>
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const PaymentPoolId As String = "PaymentPoolId"
            Public Const SupplierId As String = "SupplierId"
            Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const PaymentPoolCode As String = "PaymentPoolCode"
            Public Const PaymentPoolDescription As String = "PaymentPoolDescription"
            ''' <summary>
            ''' The PoolBy keys are written and read through YesNoAnyState properties rather than as
            ''' strings, as PoolByHandlingUnit and PoolByProductSize show.
            ''' </summary>
            Public Const PoolByVariety As String = "PoolByVariety"
            Public Const PoolByGrade As String = "PoolByGrade"
            Public Const PoolByHandlingUnit As String = "PoolByHandlingUnit"
            Public Const PoolByProductSize As String = "PoolByProductSize"
            Public Const InvoiceNumber As String = "InvoiceNumber"
            Public Const InvoiceDate As String = "InvoiceDate"
            Public Const EntityCode As String = "EntityCode"
            Public Const EntityName As String = "EntityName"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        End Class
#End Region

#Region " Property PoolByGrade As YesNoAnyState "
#End Region
#Region " Property PoolByHandlingUnit As YesNoAnyState "
        ''' <summary>
        ''' Used as criteria.PoolByHandlingUnit(op) = value. The operator only affects the setter;
        ''' the getter ignores it, reads whatever is stored for the field and passes
        ''' YesNoAnyState.Any as the default.
        ''' </summary>
        Public Property PoolByHandlingUnit(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.PoolByHandlingUnit, YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Goes through SetYesNoAnyStateFilter instead of SetFilter and passes no DbType.
                ' With value Any and the default operator, the text is "Pool By Handling Unit=
                ' Any", because no space is put before the operator and Convert.ToString on an
                ' enum yields its member name.
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.PoolByHandlingUnit, value, arithOperator, "Pool By Handling Unit" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
#End Region
#Region " Property PoolByProductSize As YesNoAnyState "
        ''' <summary>
        ''' Same pattern as PoolByHandlingUnit on the product size key, with YesNoAnyState.Any as
        ''' the getter's default.
        ''' </summary>
        Public Property PoolByProductSize(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.PoolByProductSize, YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Display text for value Any and operator "=" is "Pool By Handling Unit" style:
                ' "Pool By Product Size= Any".
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.PoolByProductSize, value, arithOperator, "Pool By Product Size" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
#End Region
#Region " Property InvoiceNumber As String "
        ''' <summary>
        ''' Takes an explicit description for the display text instead of the raw value, so a caller
        ''' can show a looked-up label. With value "INV1", description "Invoice 1" and the default
        ''' operator, the text is "Invoice Number= Invoice 1" while the filter value stays "INV1".
        ''' </summary>
        Public Sub SetInvoiceNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "Invoice Number" & arithOperator & " " & description, FieldNames.InvoiceNumber)
        End Sub
        ''' <summary>
        ''' The indexed operator lets one call choose the comparison, e.g.
        ''' criteria.InvoiceNumber("&lt;&gt;") = "INV1". The getter ignores the operator and uses
        ''' String.Empty as its default.
        ''' </summary>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.InvoiceNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Builds the text from the value itself, giving "Invoice Number = INV1" for the
                ' example above. The last argument is the parameter name, here the plain field
                ' key, which the getter's lookup also relies on.
                SetFilter(ViewTableName, FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "Invoice Number " & arithOperator & " " & Convert.ToString(value), FieldNames.InvoiceNumber)
            End Set
        End Property
#End Region
#Region " Property InvoiceDate As DateTime "
        ''' <summary>
        ''' Like SetInvoiceNumber: the description replaces the formatted date in the display text.
        ''' The value itself is stored as DbType.DateTime.
        ''' </summary>
        Public Sub SetInvoiceDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator, "Invoice Date" & arithOperator & " " & description, FieldNames.InvoiceDate)
        End Sub
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Default here is DateTime.MinValue, while FromInvoiceDate and ToInvoiceDate
                ' default to Constants.EmptyDateValue. Compare each property against its own
                ' default.
                Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.InvoiceDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' Convert.ToString on a DateTime uses the current culture and includes the time of
                ' day. The range setters below use ToShortDateString instead.
                SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator, "Invoice Date " & arithOperator & " " & Convert.ToString(value), FieldNames.InvoiceDate)
            End Set
        End Property
        ''' <summary>
        ''' Asks the base store whether a dynamic parameter exists for the invoice date field. It
        ''' pairs with InvoiceDateDynamicParameterTypeID, which writes and reads that parameter.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.InvoiceDate)
        End Function
        ''' <summary>
        ''' Holds a string type ID for the invoice date's dynamic parameter. An absent parameter
        ''' reads back as String.Empty, not Nothing.
        ''' </summary>
        Public Property InvoiceDateDynamicParameterTypeID As String
            Get
                Dim dynamicFilterParameter As Torvovia.Core.DynamicFilterParameter
                dynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.InvoiceDate)
                ' When the lookup returns Nothing, the empty string is returned instead of reading
                ' DynamicParameterTypeID from a null reference.
                If (dynamicFilterParameter Is Nothing) 
                    Return String.Empty
                Else
                    Return dynamicFilterParameter.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
            ' Stores the type ID against the same field and parameter name the plain InvoiceDate
            ' filter uses, tagged as DbType.DateTime.
            SetDynamicFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, FieldNames.InvoiceDate)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call, each with its own text, such as "Invoice Date &gt;= "
        ''' followed by fromDate.ToShortDateString, whose format follows the current culture. A
        ''' fromDate later than toDate is passed on unchanged.
        ''' </summary>
        Public Sub SetInvoiceDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, FieldNames.InvoiceDate, fromDate, toDate, "Invoice Date >= " & fromDate.ToShortDateString, "Invoice Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound on its own. It is stored on the InvoiceDate field under the parameter name
        ''' from GetFromParameterName, and the getter must use that same name to read it back. The
        ''' getter uses Constants.EmptyDateValue as its default.
        ''' </summary>
        Public Property FromInvoiceDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.InvoiceDate, GetFromParameterName(FieldNames.InvoiceDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                ' The operator is fixed at ">=", so there is no arithOperator index on this
                ' property, unlike the others.
                SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, ">=", "Invoice Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.InvoiceDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound, mirroring FromInvoiceDate, under the name from GetToParameterName.
        ''' </summary>
        Public Property ToInvoiceDate As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.InvoiceDate, GetToParameterName(FieldNames.InvoiceDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                ' The fixed "<=" and the GetToParameterName key must match the getter above.
                ' Changing one without the other breaks the round trip.
                SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, "<=", "Invoice Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.InvoiceDate))
            End Set
        End Property
#End Region
#Region " Property EntityCode As String "
        ''' <summary>
        ''' Description-taking form. For description "Head office", the text reads "Entity Code=
        ''' Head office".
        ''' </summary>
        Public Sub SetEntityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.EntityCode, DbType.String, value, arithOperator, "Entity Code" & arithOperator & " " & description, FieldNames.EntityCode)
        End Sub
        ''' <summary>
        ''' The getter ignores the operator and uses String.Empty as its default.
        ''' </summary>
        Public Property EntityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.EntityCode, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Text is built from the value, e.g. "Entity Code = E01" for value "E01" and the
                ' default operator.
                SetFilter(ViewTableName, FieldNames.EntityCode, DbType.String, value, arithOperator, "Entity Code " & arithOperator & " " & Convert.ToString(value), FieldNames.EntityCode)
            End Set
        End Property
#End Region
#Region " Property EntityName As String "
        ''' <summary>
        ''' Same pattern on the entity name column. A LIKE-style operator is only as valid as the
        ''' base SetFilter accepts.
        ''' </summary>
        Public Sub SetEntityName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.EntityName, DbType.String, value, arithOperator, "Entity Name" & arithOperator & " " & description, FieldNames.EntityName)
        End Sub
        Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.EntityName, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString of a Nothing value yields an empty string, so the text would
                ' end after the operator.
                SetFilter(ViewTableName, FieldNames.EntityName, DbType.String, value, arithOperator, "Entity Name " & arithOperator & " " & Convert.ToString(value), FieldNames.EntityName)
            End Set
        End Property
#End Region
#Region " Property SupplierCode As String "
        ''' <summary>
        ''' Supplier code filter with caller text, e.g. "Supplier Code= Acme" for description
        ''' "Acme".
        ''' </summary>
        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
        End Sub
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierCode, String.Empty)
            End Get
            Set(ByVal value As String)
                ' The same key serves as the field and the parameter name, so the getter's
                ' two-argument lookup finds it.
                SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierCode)
            End Set
        End Property
#End Region
#Region " Property SupplierDescription As String "
        ''' <summary>
        ''' Supplier description filter. The description argument is separate from the value being
        ''' filtered on.
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, FieldNames.SupplierDescription)
        End Sub
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierDescription)
            End Set
        End Property
#End Region
#Region " Property VarietyCode As String "
        ''' <summary>
        ''' Variety code filter for the payment invoice view. The truck loads class below has its
        ''' own VarietyCode on vw_TruckLoadsReport.
        ''' </summary>
        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, FieldNames.VarietyCode)
        End Sub
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyCode)
            End Set
        End Property
#End Region
#Region " Property VarietyDescription As String "
        ''' <summary>
        ''' Variety description filter with caller-supplied display text.
        ''' </summary>
        Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, FieldNames.VarietyDescription)
        End Sub
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyDescription)
            End Set
        End Property
#End Region
#Region " Property GradeCode As String "
        ''' <summary>
        ''' Grade code filter. The property below is the same filter without a separate description.
        ''' </summary>
        Public Sub SetGradeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, FieldNames.GradeCode)
        End Sub
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.GradeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeCode)
            End Set
        End Property
#End Region
#Region " Property GradeDescription As String "
        ''' <summary>
        ''' Grade description filter with caller-supplied display text.
        ''' </summary>
        Public Sub SetGradeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, FieldNames.GradeDescription)
        End Sub
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.GradeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeDescription)
            End Set
        End Property
#End Region
#Region " Property HandlingUnitCode As String "
        ''' <summary>
        ''' Handling unit code filter. The PoolByHandlingUnit flag above is a separate key on the
        ''' same view.
        ''' </summary>
        Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, FieldNames.HandlingUnitCode)
        End Sub
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.HandlingUnitCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), FieldNames.HandlingUnitCode)
            End Set
        End Property
#End Region
#Region " Property HandlingUnitDescription As String "
        ''' <summary>
        ''' Handling unit description filter with caller-supplied display text.
        ''' </summary>
        Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, FieldNames.HandlingUnitDescription)
        End Sub
        ''' <summary>
        ''' Last column property of this class. The getter ignores the operator and uses
        ''' String.Empty as its default.
        ''' </summary>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.HandlingUnitDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), FieldNames.HandlingUnitDescription)
            End Set
        End Property
#End Region

    End Class
#End Region
#Region " Class TruckLoadsReportCriteriaArguments "
    ''' <summary>
    ''' TruckLoadsReportCriteriaArguments
    ''' </summary>
    ''' <remarks>
    ''' This class inherits from FilterArguments in Torvovia.Core
    ''' </remarks>
    Partial Public Class TruckLoadsReportCriteriaArguments
        Inherits FilterArguments

        ' ViewTableName 
        Public Const ViewTableName As String = "vw_TruckLoadsReport"
#Region " Constructor "
        ''' <summary>
        ''' Creates an empty criteria set for the truck loads view.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Wraps an existing FilterArguments, e.g. one built generically by a report screen, in
        ''' this typed class. MyBase.New runs before LoadFromBaseArgs so the copy lands in an
        ''' initialised instance.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.new()
            LoadFromBaseArgs(args)
        End Sub
#End Region

#Region " Property PalletNumber As String "
        Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PalletNumber, DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, FieldNames.PalletNumber)
        End Sub
        ''' <summary>
        ''' DisplayName supplies the "Pallet Number" label that System.ComponentModel consumers such
        ''' as property grids show. RadPropertyKey ties the property to the view and the column key.
        ''' </summary>
        <DisplayName("Pallet Number")>
        <RadPropertyKey(ViewTableName, FieldNames.PalletNumber)>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PalletNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PalletNumber, DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletNumber)
            End Set
        End Property
#End Region
#Region " Property DriverId As Integer "
        ''' <summary>
        ''' Display text uses "Driver" rather than "Driver Id", e.g. "Driver= Smith" when the
        ''' description is a driver name and the value is the numeric id.
        ''' </summary>
        Public Sub SetDriverId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DriverId, DbType.Int32, value, arithOperator, "Driver" & arithOperator & " " & description, FieldNames.DriverId)
        End Sub
        ''' <summary>
        ''' Scalar view of the DriverId filter, using 0 as its default. The list property below
        ''' reads and writes the same field.
        ''' </summary>
        Public Property DriverId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.DriverId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.DriverId, DbType.Int32, value, arithOperator, "Driver " & arithOperator & " " & Convert.ToString(value), FieldNames.DriverId)
            End Set
        End Property
        ''' <summary>
        ''' List view of the DriverId field. It shares the key with the scalar DriverId property, so
        ''' both address one filter entry.
        ''' </summary>
        Public Property DriverIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter
                Dim list As List(Of Object)
                Dim parameterValue As Object

                filterParameter = GetFilterParameter(ViewTableName, FieldNames.DriverId)
                ' With no stored filter, a new empty list is returned rather than Nothing, so
                ' callers can enumerate without a null check.
                If (filterParameter Is Nothing) Then
                    Return New List(Of Object)
                Else
                    list = New List(Of Object)
                    ' A multi-value filter is copied element by element into a fresh list. A
                    ' single stored value, including Nothing, becomes a one-item list. Editing the
                    ' returned list does not change the stored filter; assign it back through the
                    ' setter or SetDriverIds.
                    If (TypeOf (filterParameter.FieldValue) Is IList) Then
                        For Each parameterValue In DirectCast(filterParameter.FieldValue, IList)
                            list.Add(parameterValue)
                        Next
                    Else
                        list.Add(filterParameter.FieldValue)
                    End If
                    Return list
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Uses the shorter SetFilter overload with a fixed "=" and no description or
                ' parameter name. Use SetDriverIds to attach display text as well.
                SetFilter(ViewTableName, FieldNames.DriverId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Pairs the selected ids with their display codes. Codes {"D1","D2"} give "Driver = (D1,
        ''' D2)". An empty codes list joins to "" and stays empty, and Nothing gives String.Empty.
        ''' The counts of values and codes are not compared.
        ''' </summary>
        Public Sub SetDriverIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                ' Len of an empty string is 0, so the parentheses are added only when the join
                ' produced text.
                If (Len(description) > 0) Then
                    description = "Driver = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.DriverId, DbType.Int32, values, "=", description, FieldNames.DriverId)
        End Sub
#End Region
#Region " Property DriverCode As String "
        ''' <summary>
        ''' Driver code text filter, separate from the numeric DriverId key.
        ''' </summary>
        Public Sub SetDriverCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DriverCode, DbType.String, value, arithOperator, "Driver Code" & arithOperator & " " & description, FieldNames.DriverCode)
        End Sub
        Public Property DriverCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.DriverCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.DriverCode, DbType.String, value, arithOperator, "Driver Code " & arithOperator & " " & Convert.ToString(value), FieldNames.DriverCode)
            End Set
        End Property
#End Region
#Region " Property Quantity As Integer "
        ''' <summary>
        ''' Quantity filter where the operator matters, e.g. "&gt;" with value 10 and description
        ''' "10" gives "Quantity&gt; 10".
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, "Quantity" & arithOperator & " " & description, FieldNames.Quantity)
        End Sub
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores the operator and uses 0 as its default.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), FieldNames.Quantity)
            End Set
        End Property
#End Region
#Region " Property ProductId As Integer "
        ''' <summary>
        ''' Single product id filter. The display text says "Product", and the description usually
        ''' carries the readable name.
        ''' </summary>
        Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, FieldNames.ProductId)
        End Sub
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductId)
            End Set
        End Property
        ''' <summary>
        ''' Same copy-out logic as DriverIds, on the ProductId key shared with the scalar ProductId
        ''' property.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter
                Dim list As List(Of Object)
                Dim parameterValue As Object

                filterParameter = GetFilterParameter(ViewTableName, FieldNames.ProductId)
                If (filterParameter Is Nothing) Then
                    Return New List(Of Object)
                Else
                    list = New List(Of Object)
                    ' An IList value is flattened into a new list, and any other stored value is
                    ' wrapped as one item.
                    If (TypeOf (filterParameter.FieldValue) Is IList) Then
                        For Each parameterValue In DirectCast(filterParameter.FieldValue, IList)
                            list.Add(parameterValue)
                        Next
                    Else
                        list.Add(filterParameter.FieldValue)
                    End If
                    Return list
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Fixed "=" with no description. SetProductIds supplies the text.
                SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"P1"} produce "Product = (P1)". An empty or Nothing codes list leaves the
        ''' description empty while the ids are still stored.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Product = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, values, "=", description, FieldNames.ProductId)
        End Sub
#End Region
#Region " Property ProductDescription As String "
        ''' <summary>
        ''' Product description filter with caller-supplied display text.
        ''' </summary>
        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
        End Sub
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductDescription)
            End Set
        End Property
#End Region
#Region " Property VarietyCode As String "
        ''' <summary>
        ''' Variety code filter on vw_TruckLoadsReport, independent of the payment invoice class's
        ''' filter with the same name.
        ''' </summary>
        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, FieldNames.VarietyCode)
        End Sub
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyCode)
            End Set
        End Property
#End Region
#Region " Property VarietyDescription As String "
        ''' <summary>
        ''' Variety description filter with caller-supplied display text.
        ''' </summary>
        Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, FieldNames.VarietyDescription)
        End Sub
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyDescription)
            End Set
        End Property
#End Region
#Region " Property ProduceId As Integer "
        ''' <summary>
        ''' Single produce id filter, displayed as "Produce" plus operator and description.
        ''' </summary>
        Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, FieldNames.ProduceId)
        End Sub
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceId)
            End Set
        End Property
        ''' <summary>
        ''' List form of the ProduceId filter, built the same way as DriverIds and ProductIds.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter
                Dim list As List(Of Object)
                Dim parameterValue As Object

                filterParameter = GetFilterParameter(ViewTableName, FieldNames.ProduceId)
                If (filterParameter Is Nothing) Then
                    Return New List(Of Object)
                Else
                    list = New List(Of Object)
                    ' Multi-value storage is copied out item by item, and a scalar becomes a
                    ' one-item list.
                    If (TypeOf (filterParameter.FieldValue) Is IList) Then
                        For Each parameterValue In DirectCast(filterParameter.FieldValue, IList)
                            list.Add(parameterValue)
                        Next
                    Else
                        list.Add(filterParameter.FieldValue)
                    End If
                    Return list
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"C1","C2"} give "Produce = (C1, C2)". A Nothing codes list gives String.Empty.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                ' The wrapper is skipped when the joined codes are empty, so no bare "Produce =
                ' ()" text is produced.
                If (Len(description) > 0) Then
                    description = "Produce = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, values, "=", description, FieldNames.ProduceId)
        End Sub
#End Region
#Region " Property ProduceCode As String "
        ''' <summary>
        ''' Produce code text filter, separate from the numeric ProduceId key.
        ''' </summary>
        Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProduceCode, DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, FieldNames.ProduceCode)
        End Sub
        ''' <summary>
        ''' The getter ignores the operator and uses String.Empty as its default.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProduceCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProduceCode, DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceCode)
            End Set
        End Property
#End Region
    End Class
#End Region
End Class
