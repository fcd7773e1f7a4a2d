' Stores typed filter criteria for report queries over the view named by ViewTableName, as a
' nested class of ReportDataFactory built on FilterArguments. Each criterion has a Set method and
' a parameterized property, and both pass the inherited SetFilter the same arguments in the same
' order: view, column, DbType.AnsiString, value, comparison operator, readable description and
' parameter name. Set methods build the description from text the caller supplies, while property
' setters build it from the value itself. Getters read the value back through GetFilterValue using
' the same view and column strings, with an empty string as the fallback. Values and operators
' pass through here without any checks.
Imports System.Data
Imports System.ComponentModel
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
Implements IReportDataFactory

    ''' <summary>
    ''' Used to specify search criteria for viewing packing downtime records
    ''' </summary>
    ''' <remarks>Derived from FilterArguments, which provides much of the filter logic required</remarks>
    Partial Public Class PackingDowntimeCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Starts with whatever empty criteria the base constructor sets up, so no filter is stored
        ''' until a setter runs.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Copies the criteria of an existing FilterArguments into this instance through
        ''' LoadFromBaseArgs, after the base constructor has run.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            ' The base constructor must run first, so the base state exists before
            ' LoadFromBaseArgs writes the copied criteria into it.
            MyBase.New()

            LoadFromBaseArgs(args)
        End Sub

#Region "Build filtering collections"

        ''' <summary>
        ''' Field names in this class are string literals, not constants. A setter and its getter
        ''' must spell the name identically, or the getter returns its default. Descriptions follow
        ''' the pattern "Packrun Code= " plus the caller's text.
        ''' </summary>
        Public Sub SetPackrunCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Set methods put no space between the label and the operator. With "<>", the
            ' description reads "Packrun Code<> text".
            SetFilter(ViewTableName, "PackrunCode", DbType.AnsiString, value, arithOperator, "Packrun Code" & arithOperator & " " & description, "PackrunCode")
        End Sub

        ''' <summary>
        ''' The attribute's view and field strings duplicate ViewTableName and "PackrunCode".
        ''' DisplayName gives the label shown for this property.
        ''' </summary>
        <RadPropertyKey("vw_PackrunDowntimePivot", "PackrunCode"), DisplayName("Packrun Code")> _
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The operator argument is ignored when reading. An empty string means no filter
                ' is stored, the same as for every string getter here.
                Return GetFilterValue(Of String)(ViewTableName, "PackrunCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Example: PackrunCode("<>") = "P12" stores "P12" with "<>" and describes it as
                ' "Packrun Code <> P12", with a space on each side of the operator.
                SetFilter(ViewTableName, "PackrunCode", DbType.AnsiString, value, arithOperator, "Packrun Code " & arithOperator & " " & Convert.ToString(value), "PackrunCode")
            End Set
        End Property
        ''' <summary>
        ''' The column name contains a space, so the field is stored in brackets as "[Packrun
        ''' Type]". The parameter name "PackrunType" has neither. The getter and both setters must
        ''' use the bracketed field form.
        ''' </summary>
        Public Sub SetPackrunType(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Among the criteria in this class, only PackrunType passes a field string that
            ' differs from its parameter name.
            SetFilter(ViewTableName, "[Packrun Type]", DbType.AnsiString, value, arithOperator, "[ Packrun  Type]" & arithOperator & " " & description, "PackrunType")
        End Sub

        Public Property PackrunType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Packrun Type]", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Example: PackrunType = "Bulk" produces the description "[ Packrun  Type] = Bulk"
                ' alongside the field "[Packrun Type]".
                SetFilter(ViewTableName, "[Packrun Type]", DbType.AnsiString, value, arithOperator, "[ Packrun  Type] " & arithOperator & " " & Convert.ToString(value), "PackrunType")
            End Set
        End Property
        ''' <summary>
        ''' With operator "=", SetFacilityCode("F01", "Main site") stores "F01" under "FacilityCode"
        ''' but shows "Facility Code= Main site". The shown text need not match the stored value.
        ''' </summary>
        Public Sub SetFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FacilityCode", DbType.AnsiString, value, arithOperator, "Facility Code" & arithOperator & " " & description, "FacilityCode")
        End Sub

        ''' <summary>
        ''' The optional operator lets callers write FacilityCode("&gt;") = x. On reads,
        ''' FacilityCode and FacilityCode("&gt;") return the same stored value.
        ''' </summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "FacilityCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString on a String returns it unchanged. If the value is Nothing, &
                ' treats it as empty, so the description ends as "Facility Code = ".
                SetFilter(ViewTableName, "FacilityCode", DbType.AnsiString, value, arithOperator, "Facility Code " & arithOperator & " " & Convert.ToString(value), "FacilityCode")
            End Set
        End Property

        ''' <summary>
        ''' The operator string goes straight into both the filter and the description. For example,
        ''' "LIKE" yields the description "Facility DescriptionLIKE text".
        ''' </summary>
        Public Sub SetFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FacilityDescription", DbType.AnsiString, value, arithOperator, "Facility Description" & arithOperator & " " & description, "FacilityDescription")
        End Sub

        ''' <summary>
        ''' Only the value comes back, not the operator it was stored with. A caller needing the
        ''' operator cannot get it from this getter.
        ''' </summary>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "FacilityDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "FacilityDescription", DbType.AnsiString, value, arithOperator, "Facility Description " & arithOperator & " " & Convert.ToString(value), "FacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' The description comes from the caller, not from the code. For example,
        ''' SetDowntimeReasonCode("BRK", "Breakdown") stores "BRK" and describes it as "Downtime
        ''' Reason Code= Breakdown".
        ''' </summary>
        Public Sub SetDowntimeReasonCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The value and its description are separate arguments, so a code can be stored while
            ' a friendlier name is shown.
            SetFilter(ViewTableName, "DowntimeReasonCode", DbType.AnsiString, value, arithOperator, "Downtime Reason Code" & arithOperator & " " & description, "DowntimeReasonCode")
        End Sub

        ''' <summary>
        ''' Code and description are separate fields. Setting DowntimeReasonCode leaves
        ''' DowntimeReasonDescription as it was, and the reverse holds too.
        ''' </summary>
        Public Property DowntimeReasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DowntimeReasonCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The label is typed by hand for each criterion rather than derived from the field
                ' name. Renaming a column means editing the field, parameter name and both labels
                ' here.
                SetFilter(ViewTableName, "DowntimeReasonCode", DbType.AnsiString, value, arithOperator, "Downtime Reason Code " & arithOperator & " " & Convert.ToString(value), "DowntimeReasonCode")
            End Set
        End Property

        ''' <summary>
        ''' The field string and parameter name are the same literal, so this one string must match
        ''' the view's column name exactly.
        ''' </summary>
        Public Sub SetDowntimeReasonDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DowntimeReasonDescription", DbType.AnsiString, value, arithOperator, "Downtime Reason Description" & arithOperator & " " & description, "DowntimeReasonDescription")
        End Sub

        ''' <summary>
        ''' The getter's field string has to equal the one both setters pass, or reads fall back to
        ''' the empty string.
        ''' </summary>
        Public Property DowntimeReasonDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DowntimeReasonDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DowntimeReasonDescription", DbType.AnsiString, value, arithOperator, "Downtime Reason Description " & arithOperator & " " & Convert.ToString(value), "DowntimeReasonDescription")
            End Set
        End Property

        ''' <summary>
        ''' Supplier criteria follow the same pattern as the facility ones: a Set method whose
        ''' description comes from the caller and a property whose description comes from the value.
        ''' </summary>
        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", DbType.AnsiString, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub

        ''' <summary>
        ''' Unlike PackrunCode, this property carries no RadPropertyKey or DisplayName attribute.
        ''' </summary>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The same column can be set through either path. Only the description differs
                ' between the two for a given value and operator.
                SetFilter(ViewTableName, "SupplierCode", DbType.AnsiString, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property
        ''' <summary>
        ''' With operator "&lt;&gt;", SetSupplierDescription("Acme", "Acme Ltd") describes the
        ''' filter as "Supplier Description&lt;&gt; Acme Ltd".
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", DbType.AnsiString, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub


        ''' <summary>
        ''' An empty result cannot tell "no filter" apart from a filter whose stored value is itself
        ''' an empty string.
        ''' </summary>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierDescription", DbType.AnsiString, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property
        ''' <summary>
        ''' Module code and supplier code are separate fields. Filtering by module code sets nothing
        ''' on SupplierCode.
        ''' </summary>
        Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleCode", DbType.AnsiString, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
        End Sub

        ''' <summary>
        ''' The read uses the literal "SupplierModuleCode", the same string both setters above pass.
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierModuleCode", DbType.AnsiString, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property
        ''' <summary>
        ''' Each module description filter is stored as DbType.AnsiString, like every other
        ''' criterion in this class.
        ''' </summary>
        Public Sub SetSupplierModuleDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
        End Sub

        ''' <summary>
        ''' The getter passes the view name as well as the field, so a value stored under another
        ''' view name would not be returned here.
        ''' </summary>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "SupplierModuleDescription")
            End Set
        End Property

        ''' <summary>
        ''' This method passes the literal "PlantingCode" as both field and parameter name, matching
        ''' the getter below.
        ''' </summary>
        Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PlantingCode", DbType.AnsiString, value, arithOperator, "Planting Code" & arithOperator & " " & description, "PlantingCode")
        End Sub

        ''' <summary>
        ''' SetPlantingCode also sets a planting filter, with a description.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PlantingCode", String.Empty)
            End Get
            Set(value As String)
                ' This setter takes its field and parameter names from FieldNames.PlantingCode,
                ' while SetPlantingCode and the getter use the literal. The two must stay equal
                ' for the getter to find what this setter stores.
                SetFilter(ViewTableName, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PlantingCode)
            End Set
        End Property

#End Region

    End Class

End Class
