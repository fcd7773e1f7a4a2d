' Holds report filter criteria as typed filter parameters on a view, stored and read back through
' the base FilterArguments members. Two nested argument classes are defined, one for packrun
' reports and one for payment summary reports. Most columns get a pair of members: a SetX method
' that takes a caller-written description, and an X property whose setter writes the description
' from the raw value. Setters and getters find a filter by view name plus column string, so the
' two must use the same spelling. Combo lookup lists are fetched only once mSysArgs is set, and
' the direct-supply criterion reads a grader from the application registry through mSysArgs.
#Region " Imports "

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers


#End Region


Partial Public Class ReportDataFactory
    Implements IReportDataFactory


#Region " Criteria Arguments "

    Partial Public Class PackrunReportCriteriaArguments
        Inherits FilterArguments



        ''' <summary>
        ''' Adds a Supplier filter using the given operator. The display text is built from the
        ''' caller's description, not from the value, so the text shown can differ from the value
        ''' actually filtered on.
        ''' </summary>
        Public Sub SetSupplier(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Supplier", DbType.String, value, arithOperator, "Supplier" + arithOperator + " " + description, FieldNames.Supplier)
        End Sub
        <RadListFilter>
        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The arithOperator argument plays no part when reading. The stored value comes
                ' back whatever operator it was saved with, and a missing filter reads as
                ' String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "Supplier", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the value itself. For example, value A with the
                ' default operator gives "Supplier = A".
                SetFilter(ViewTableName, "Supplier", DbType.String, value, arithOperator, "Supplier " + arithOperator + " " + Convert.ToString(value), FieldNames.Supplier)
            End Set
        End Property


        ''' <summary>
        ''' Same pattern as SetSupplier, applied to the Packrun column.
        ''' </summary>
        Public Sub SetPackrun(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Packrun", DbType.String, value, arithOperator, "Packrun" + arithOperator + " " + description, FieldNames.Packrun)
        End Sub
        <RadListFilter>
        Public Property Packrun(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Packrun", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Packrun", DbType.String, value, arithOperator, "Packrun " + arithOperator + " " + Convert.ToString(value), FieldNames.Packrun)
            End Set
        End Property



        ''' <summary>
        ''' Integer variant: the value is sent as DbType.Int32 on column PaymentRunID, and the
        ''' description still comes from the caller.
        ''' </summary>
        Public Sub SetPaymentRunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" + arithOperator + " " + description, FieldNames.PaymentRunId)
        End Sub
        <RadListFilter>
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Nothing passed as the Integer default becomes 0, so a missing filter reads as 0
                ' and looks the same as a stored 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " + arithOperator + " " + Convert.ToString(value), FieldNames.PaymentRunId)
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing without querying while mSysArgs is unset. Otherwise it creates a new
        ''' PaymentRun business object on every read and returns its combo list.
        ''' </summary>
        ReadOnly Property PaymentRun_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New BusinessObjects.PaymentRun(mSysArgs)).FetchListForComboControl
                End If
            End Get
        End Property

        ''' <summary>
        ''' Grader filter by Int32 id on column GraderId. The description comes from the caller, so
        ''' it can carry a grader name instead of the number.
        ''' </summary>
        Public Sub SetGraderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GraderId", DbType.Int32, value, arithOperator, "Grader" + arithOperator + " " + description, FieldNames.GraderId)
        End Sub
        <RadListFilter>
        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads 0 when no GraderId filter is stored, because Nothing converts to the
                ' Integer default.
                Return GetFilterValue(Of Integer)(ViewTableName, "GraderId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "GraderId", DbType.Int32, value, arithOperator, "Grader " + arithOperator + " " + Convert.ToString(value), FieldNames.GraderId)
            End Set
        End Property
        ''' <summary>
        ''' Same lazy pattern as PaymentRun_DataSource: Nothing until mSysArgs is set, then a fresh
        ''' Grader list on each read.
        ''' </summary>
        ReadOnly Property Grader_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New BusinessObjects.Grader(mSysArgs)).FetchListForComboControl
                End If
            End Get
        End Property


        ''' <summary>
        ''' Single-value date filter on EndDateTime, stored under the FieldNames.EndDateTime
        ''' parameter name. The From/To properties below use their own parameter names on the same
        ''' column.
        ''' </summary>
        Public Sub SetEndDateTime(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, arithOperator, "End Date Time" + arithOperator + " " + description, FieldNames.EndDateTime)
        End Sub
        ''' <summary>
        ''' RadPropertyKey ties this property to the EndDateTime column of the view.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "EndDateTime")>
        <RadListFilter>
        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing converts to Date.MinValue here. FromEndDateTime and ToEndDateTime fall
                ' back to Constants.EmptyDateValue instead.
                Return GetFilterValue(Of Date)(ViewTableName, "EndDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, arithOperator, "End Date Time " + arithOperator + " " + Convert.ToString(value), FieldNames.EndDateTime)
            End Set
        End Property
        ''' <summary>
        ''' True when the EndDateTime column carries a dynamic parameter rather than a fixed date;
        ''' such a parameter is set through EndDateTimeDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicEndDateTime() As Boolean
            Return HasDynamicParameter(ViewTableName, "EndDateTime")
        End Function 'HasDynamicEndDateTime

        ''' <summary>
        ''' Reading gives the dynamic parameter's type ID, or String.Empty when none is stored.
        ''' Assigning stores a dynamic DateTime filter with the given type ID.
        ''' </summary>
        Public Property EndDateTimeDynamicParameterTypeID() As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "EndDateTime")
                If param Is Nothing Then
                    Return String.Empty
                Else
                    Return param.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, FieldNames.EndDateTime)
            End Set
        End Property


        ''' <summary>
        ''' Stores both bounds on EndDateTime in one call, with one description per bound.
        ''' ToShortDateString follows the current culture, so the day/month order in the text varies
        ''' by machine.
        ''' </summary>
        Public Sub SetEndDateTimeDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "EndDateTime", fromDate, toDate, "End Date Time >= " + fromDate.ToShortDateString(), "End Date Time <= " + toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Lower bound on the same EndDateTime column. GetFromParameterName gives it a separate
        ''' parameter name so it can sit beside ToEndDateTime. The operator is always &gt;=, and a
        ''' missing bound reads as Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromEndDateTime As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EndDateTime", GetFromParameterName("EndDateTime"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, ">=", "End Date Time >= " +
                          value.ToShortDateString(), GetFromParameterName("EndDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound counterpart of FromEndDateTime, fixed to &lt;= and stored under the name
        ''' from GetToParameterName.
        ''' </summary>
        Public Property ToEndDateTime As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EndDateTime", GetToParameterName("EndDateTime"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, "<=", "End Date Time <= " +
                          value.ToShortDateString(), GetToParameterName("EndDateTime"))
            End Set
        End Property


        ''' <summary>
        ''' String filter on GraderCode. Unlike GraderId it matches on the code text, with
        ''' String.Empty returned when no filter is stored.
        ''' </summary>
        Public Sub SetGraderCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GraderCode", DbType.String, value, arithOperator, "Grader Code" + arithOperator + " " + description, FieldNames.GraderCode)
        End Sub
        <RadListFilter>
        Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GraderCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GraderCode", DbType.String, value, arithOperator, "Grader Code " + arithOperator + " " + Convert.ToString(value), FieldNames.GraderCode)
            End Set
        End Property

        ''' <summary>
        ''' String filter on PlantingCode. The caller's description is used for display.
        ''' </summary>
        Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code" + arithOperator + " " + description, FieldNames.PlantingCode)
        End Sub
        <RadListFilter>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PlantingCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code " + arithOperator + " " + Convert.ToString(value), FieldNames.PlantingCode)
            End Set
        End Property


        ''' <summary>
        ''' String filter on ProductOwnerCode, following the same Set/property pair as the other
        ''' text columns.
        ''' </summary>
        Public Sub SetProductOwnerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductOwnerCode", DbType.String, value, arithOperator, "Product Owner Code" + arithOperator + " " + description, FieldNames.ProductOwnerCode)
        End Sub
        <RadListFilter>
        Public Property ProductOwnerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductOwnerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductOwnerCode", DbType.String, value, arithOperator, "Product Owner Code " + arithOperator + " " + Convert.ToString(value), FieldNames.ProductOwnerCode)
            End Set
        End Property


        ''' <summary>
        ''' Filters on the packrun type's description text rather than on an id.
        ''' </summary>
        Public Sub SetPackrunTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunTypeDescription", DbType.String, value, arithOperator, "Packrun Type Description" + arithOperator + " " + description, FieldNames.PackrunTypeDescription)
        End Sub
        <RadListFilter>
        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackrunTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackrunTypeDescription", DbType.String, value, arithOperator, "Packrun Type Description " + arithOperator + " " + Convert.ToString(value), FieldNames.PackrunTypeDescription)
            End Set
        End Property


        ''' <summary>
        ''' InWeight is declared as a String and sent as DbType.String, so the value passes through
        ''' as text and is not converted to a number here.
        ''' </summary>
        Public Sub SetInWeight(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "InWeight", DbType.String, value, arithOperator, "In Weight" + arithOperator + " " + description, FieldNames.InWeight)
        End Sub
        <RadListFilter>
        Public Property InWeight(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "InWeight", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "InWeight", DbType.String, value, arithOperator, "In Weight " + arithOperator + " " + Convert.ToString(value), FieldNames.InWeight)
            End Set
        End Property


        ''' <summary>
        ''' Decimal filter sent as DbType.Decimal. A missing filter reads as 0 because Nothing
        ''' converts to the Decimal default.
        ''' </summary>
        Public Sub SetLostKgs(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "LostKgs", DbType.Decimal, value, arithOperator, "Lost Kgs" + arithOperator + " " + description, FieldNames.LostKgs)
        End Sub
        <RadListFilter>
        Public Property LostKgs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "LostKgs", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "LostKgs", DbType.Decimal, value, arithOperator, "Lost Kgs " + arithOperator + " " + Convert.ToString(value), FieldNames.LostKgs)
            End Set
        End Property


        ''' <summary>
        ''' Filters on the status description text. PackrunStatusId below filters on the numeric
        ''' status instead.
        ''' </summary>
        Public Sub SetPackrunStatusDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunStatusDescription", DbType.String, value, arithOperator, "Packrun Status Description" + arithOperator + " " + description, FieldNames.PackrunStatusDescription)
        End Sub
        <RadListFilter>
        Public Property PackrunStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackrunStatusDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackrunStatusDescription", DbType.String, value, arithOperator, "Packrun Status Description " + arithOperator + " " + Convert.ToString(value), FieldNames.PackrunStatusDescription)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on GraderDescription, separate from the GraderId and GraderCode filters.
        ''' </summary>
        Public Sub SetGraderDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GraderDescription", DbType.String, value, arithOperator, "Grader Description" + arithOperator + " " + description, FieldNames.GraderDescription)
        End Sub
        <RadListFilter>
        Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GraderDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GraderDescription", DbType.String, value, arithOperator, "Grader Description " + arithOperator + " " + Convert.ToString(value), FieldNames.GraderDescription)
            End Set
        End Property


        ''' <summary>
        ''' Filters on the PaymentRunNumber column, which is not the same column as PaymentRunID
        ''' used by PaymentRunId.
        ''' </summary>
        Public Sub SetPaymentRunNumber(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" + arithOperator + " " + description, FieldNames.PaymentRunNumber)
        End Sub
        <RadListFilter>
        Public Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number " + arithOperator + " " + Convert.ToString(value), FieldNames.PaymentRunNumber)
            End Set
        End Property

        ''' <summary>
        ''' The column and the FieldNames value are both spelled PackrunStatusID, and the getter
        ''' uses that same spelling to find the stored value.
        ''' </summary>
        Public Sub SetPackrunStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunStatusID", DbType.Int32, value, arithOperator, "Packrun Status" + arithOperator + " " + description, FieldNames.PackrunStatusId)
        End Sub
        <RadListFilter>
        Public Property PackrunStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunStatusID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackrunStatusID", DbType.Int32, value, arithOperator, "Packrun Status " + arithOperator + " " + Convert.ToString(value), FieldNames.PackrunStatusId)
            End Set
        End Property
        ''' <summary>
        ''' Nothing until mSysArgs is set. After that, each read builds a PackrunStatus object and
        ''' returns its combo list.
        ''' </summary>
        ReadOnly Property PackrunStatus_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New BusinessObjects.PackrunStatus(mSysArgs)).FetchListForComboControl
                End If
            End Get
        End Property

        ''' <summary>
        ''' Int32 filter on EntityAddressId. A missing filter reads back as 0.
        ''' </summary>
        Public Sub SetEntityAddressId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "EntityAddressId", DbType.Int32, value, arithOperator, "Entity Address" + arithOperator + " " + description, FieldNames.EntityAddressId)
        End Sub
        <RadListFilter>
        Public Property EntityAddressId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "EntityAddressId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "EntityAddressId", DbType.Int32, value, arithOperator, "Entity Address " + arithOperator + " " + Convert.ToString(value), FieldNames.EntityAddressId)
            End Set
        End Property


        ''' <summary>
        ''' Tri-state filter on ExternalSupplier. Reads give Any when no filter is stored.
        ''' </summary>
        <RadListFilter>
        Public Property ExternalSupplier(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "ExternalSupplier", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Assigning Any adds nothing, so an ExternalSupplier filter stored earlier stays
                ' in place. Yes or No go through SetYesNoAnyStateFilter with the given operator.
                If value <> YesNoAnyState.Any Then
                    SetYesNoAnyStateFilter(ViewTableName, "ExternalSupplier", value, arithOperator, "External Supplier" + arithOperator + " " + Convert.ToString(value))
                End If
            End Set
        End Property


        ''' <summary>
        ''' Int32 filter on FruitTipped. The caller's description is used for display.
        ''' </summary>
        Public Sub SetFruitTipped(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FruitTipped", DbType.Int32, value, arithOperator, "Fruit Tipped" + arithOperator + " " + description, FieldNames.FruitTipped)
        End Sub
        <RadListFilter>
        Public Property FruitTipped(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "FruitTipped", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "FruitTipped", DbType.Int32, value, arithOperator, "Fruit Tipped " + arithOperator + " " + Convert.ToString(value), FieldNames.FruitTipped)
            End Set
        End Property


        ''' <summary>
        ''' The getter looks up the key DirectSupplyGraderID and gives Any when it finds nothing.
        ''' </summary>
        <RadListFilter>
        Public Property ShowDirectSupply(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "DirectSupplyGraderID", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Any, and a raw value of -1, add no filter at all.
                If value <> YesNoAnyState.Any AndAlso CInt(value) <> -1 Then
                    ' Yes keeps rows whose GraderID equals the registry's DirectSupplyGrader; any
                    ' other value keeps rows where GraderID differs from it. The grader is read
                    ' from Registry.AppReg(mSysArgs) at the moment of assignment.
                    If value = YesNoAnyState.Yes Then
                        ' Appends straight to FilterParameters instead of calling SetFilter, so
                        ' each assignment adds a new parameter entry.
                        FilterParameters.Add(New FilterParameter(ViewTableName, "GraderID", DbType.Int32, Registry.AppReg(mSysArgs).DirectSupplyGrader, "=", "DirectSupplyGraderID"))
                    Else
                        FilterParameters.Add(New FilterParameter(ViewTableName, "GraderID", DbType.Int32, Registry.AppReg(mSysArgs).DirectSupplyGrader, "<>", "DirectSupplyGraderID"))
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' Parameter-name constants passed as the last SetFilter argument. Each value matches the
        ''' column string used by the corresponding setter, including the capitalisation of
        ''' PaymentRunID and PackrunStatusID.
        ''' </summary>
        Public Class FieldNames

            Public Const StartDateTime As String = "StartDateTime"
            Public Const PackrunId As String = "PackrunId"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const PackrunTypeId As String = "PackrunTypeID"
            ''' <summary>
            ''' Brackets are needed because Module is a reserved word in Visual Basic.
            ''' </summary>
            Public Const [Module] As String = "Module"
            Public Const Supplier As String = "Supplier"
            Public Const Packrun As String = "Packrun"
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const GraderId As String = "GraderId"
            Public Const EndDateTime As String = "EndDateTime"
            Public Const GraderCode As String = "GraderCode"
            Public Const PlantingCode As String = "PlantingCode"
            Public Const ProductOwnerCode As String = "ProductOwnerCode"
            Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
            Public Const InWeight As String = "InWeight"
            Public Const LostKgs As String = "LostKgs"
            Public Const PackrunStatusDescription As String = "PackrunStatusDescription"
            Public Const GraderDescription As String = "GraderDescription"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const PackrunStatusId As String = "PackrunStatusID"
            Public Const EntityAddressId As String = "EntityAddressId"
            Public Const ExternalSupplier As String = "ExternalSupplier"
            Public Const FruitTipped As String = "FruitTipped"

        End Class 'FieldNames

    End Class 'PackrunReportCriteriaArguments

    Partial Public Class PaymentSummaryReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Declared Const so it can be passed as an attribute argument, as in RadPropertyKey on
        ''' PaymentRunId. It also keys every filter in this class.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PaymentSummaryReport"

        ''' <summary>
        ''' Starts with no filters stored.
        ''' </summary>
        Public Sub New()

        End Sub 'New

        ''' <summary>
        ''' Copies the criteria of an existing FilterArguments through LoadFromBaseArgs, so generic
        ''' arguments can be read back through this class's typed properties.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub 'New

        Public Sub SetPaymentRunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" + arithOperator + " " + description, FieldNames.PaymentRunId)
        End Sub
        ''' <summary>
        ''' DisplayName supplies the "Payment Run" label and UIHint names the MultiSelectPaymentRuns
        ''' editor template. RadPropertyKey binds the property to PaymentRunID on
        ''' vw_PaymentSummaryReport.
        ''' </summary>
        <RadListFilter(True, 0)>
        <RadPropertyKey(ViewTableName, "PaymentRunID")>
        <UIHint("MultiSelectPaymentRuns")>
        <DisplayName("Payment Run")>
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " + arithOperator + " " + Convert.ToString(value), FieldNames.PaymentRunId)
            End Set
        End Property
        ''' <summary>
        ''' Nothing while mSysArgs is unset. Otherwise a new PaymentRun object supplies the combo
        ''' list on each read.
        ''' </summary>
        ReadOnly Property PaymentRun_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New BusinessObjects.PaymentRun(mSysArgs)).FetchListForComboControl
                End If
            End Get
        End Property
        ''' <summary>
        ''' List view of the same PaymentRunID filter that PaymentRunId and SetPaymentRunIds write,
        ''' so all three share one stored parameter.
        ''' </summary>
        Property PaymentRunIds As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "PaymentRunID") ' use first one as data type is /should be the same for all values
                ' With no parameter stored the result is an empty list, never Nothing.
                If fp Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    ' A stored list is copied item by item into a new list, and a single value is
                    ' wrapped. For example, FieldValue {3, 7} gives [3, 7] and FieldValue 5 gives
                    ' [5].
                    If (TypeOf (fp.FieldValue) Is IList) Then
                        For Each item As Object In CType(fp.FieldValue, IList)
                            ids.Add(item)
                        Next
                    Else
                        ids.Add(fp.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list as the value with "=" and without a description or
                ' FieldNames entry, unlike SetPaymentRunIds.
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' codes holds display labels alongside values. For example, codes A and B give the
        ''' description "Payment Run = (A, B)" while the filter uses values.
        ''' </summary>
        Sub SetPaymentRunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, which is kept without the prefix.
                ' A Nothing codes list also gives an empty description.
                If Len(desc) > 0 Then
                    desc = "Payment Run = (" + desc + ")"
                End If
            Else
                desc = String.Empty
            End If
            ' The whole values list becomes a single filter value on PaymentRunID, read back later
            ' by PaymentRunIds.
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, values, "=", desc, FieldNames.PaymentRunId)
        End Sub
        ''' <summary>
        ''' Int32 filter on SupplierId. The description comes from the caller, typically so a
        ''' supplier name can be shown instead of the id.
        ''' </summary>
        Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" + arithOperator + " " + description, FieldNames.SupplierId)
        End Sub
        <RadListFilter>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " + arithOperator + " " + Convert.ToString(value), FieldNames.SupplierId)
            End Set
        End Property
        ''' <summary>
        ''' Nothing until mSysArgs is set. After that, a new Supplier object supplies the combo list
        ''' on each read.
        ''' </summary>
        ReadOnly Property Supplier_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New BusinessObjects.Supplier(mSysArgs)).FetchListForComboControl
                End If
            End Get
        End Property
        ''' <summary>
        ''' Same list view as PaymentRunIds, but over the SupplierId filter: a list value is copied,
        ''' a single value is wrapped, and a missing filter gives an empty list.
        ''' </summary>
        Property SupplierIds As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId") ' use first one as data type is /should be the same for all values
                If fp Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim ids As New List(Of Object)
                    If (TypeOf (fp.FieldValue) Is IList) Then
                        For Each item As Object In CType(fp.FieldValue, IList)
                            ids.Add(item)
                        Next
                    Else
                        ids.Add(fp.FieldValue)
                    End If
                    Return ids
                End If
            End Get
            Set(value As List(Of Object))
                ' Writes the list with "=" and no description, sharing its key with SupplierId and
                ' SetSupplierIds.
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Supplier = (X, Y)" from codes X and Y, keeps an empty description when codes is
        ''' Nothing or joins to nothing, then stores values as one filter.
        ''' </summary>
        Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then
                    desc = "Supplier = (" + desc + ")"
                End If
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", desc, FieldNames.SupplierId)
        End Sub

        ''' <summary>
        ''' Int32 filter on SupplierModuleId, with the caller's description used for display.
        ''' </summary>
        Public Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" + arithOperator + " " + description, FieldNames.SupplierModuleId)
        End Sub
        <RadListFilter>
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierModuleId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " + arithOperator + " " + Convert.ToString(value), FieldNames.SupplierModuleId)
            End Set
        End Property
        ''' <summary>
        ''' Nothing while mSysArgs is unset. Otherwise a SupplierModule object supplies the combo
        ''' list on each read.
        ''' </summary>
        ReadOnly Property SupplierModule_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return (New BusinessObjects.SupplierModule(mSysArgs)).FetchListForComboControl
                End If
            End Get
        End Property


    End Class 'PaymentSummaryReportCriteriaArguments

#End Region


End Class
