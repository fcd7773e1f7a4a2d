' Holds the filter criteria for a customer plan-versus-actual report as string filters in the
' inherited FilterArguments store. Each criterion comes as a pair of members. A Set method takes a
' separate description for the readable label. A property has an optional operator that only its
' setter uses, and that setter labels the filter with the value itself. Every write goes through
' SetFilter against ViewTableName with DbType.AnsiString, and every read goes through
' GetFilterValue with String.Empty as the fallback, so the inherited store is the only state. The
' class attribute names ProgrammeGroup as the default member.
Imports System.ComponentModel


Partial Public Class ReportDataFactory

    <System.Reflection.DefaultMember("ProgrammeGroup")>
    Partial Public Class CustomerPlanVsActualCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Creates an empty criteria set. Filters are added afterwards through the Set methods or
        ''' the property setters.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds this typed criteria set from a general FilterArguments instance, so criteria
        ''' gathered elsewhere can be read through the properties below.
        ''' </summary>
        Sub New(args As Torvovia.Core.FilterArguments)
            MyBase.New()

            ' Base construction finishes first and the filters carried by args are loaded
            ' afterwards. What gets copied is decided by LoadFromBaseArgs.
            LoadFromBaseArgs(args)

        End Sub

        ''' <summary>
        ''' Use this instead of the property when value is a code and the label should show its
        ''' readable name. The operator goes to SetFilter and also into the label text.
        ''' </summary>
        Public Sub SetProgrammeGroup(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field name is passed twice: once as the filtered column and once as the last
            ' SetFilter argument.
            SetFilter(ViewTableName, FieldNames.ProgrammeGroup, DbType.AnsiString, value, arithOperator,
             "Programme Group" & arithOperator & " " & description, FieldNames.ProgrammeGroup)
        End Sub

        ''' <summary>
        ''' Only this property carries a RadPropertyKey tying it to the
        ''' vw_CustomerPlanVsActualCustomerPlan view and a DisplayName of "Programme Group". The
        ''' other criteria have neither attribute.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey("vw_CustomerPlanVsActualCustomerPlan", FieldNames.ProgrammeGroup)>
        <DisplayName("Programme Group")>
        Public Property ProgrammeGroup(Optional arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator, so reading with any operator returns the same
                ' stored value. String.Empty is supplied for the case where nothing is stored.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProgrammeGroup, String.Empty)
            End Get
            Set(value As String)
                ' The label uses the value itself, so assigning "PG1" with the default operator
                ' gives "Programme Group = PG1". A Nothing value adds no text, because VB
                ' concatenation treats Nothing as empty.
                SetFilter(ViewTableName, FieldNames.ProgrammeGroup, DbType.AnsiString, value, arithOperator,
                 "Programme Group " & arithOperator & " " & Convert.ToString(value), FieldNames.ProgrammeGroup)
            End Set
        End Property

        ''' <summary>
        ''' Region Code follows the Programme Group pattern. This method labels the filter with
        ''' description, while the property labels it with the value.
        ''' </summary>
        Public Sub SetRegionCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.RegionCode, DbType.AnsiString, value, arithOperator,
             "Region Code" & arithOperator & " " & description, FieldNames.RegionCode)
        End Sub
        ''' <summary>
        ''' As with every getter in this class, arithOperator only matters when setting. A read with
        ''' "&lt;&gt;" returns the same value as a read with "=".
        ''' </summary>
        Public Property RegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.RegionCode, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Assigning "R1" with operator "<>" stores that operator with the filter and
                ' labels it "Region Code <> R1".
                SetFilter(ViewTableName, FieldNames.RegionCode, DbType.AnsiString, value, arithOperator,
                 "Region Code " & arithOperator & " " & Convert.ToString(value), FieldNames.RegionCode)
            End Set
        End Property

        ''' <summary>
        ''' Region description is a separate column from region code, so both can be filtered at
        ''' once, each with its own operator.
        ''' </summary>
        Public Sub SetRegionDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.RegionDescription, DbType.AnsiString, value, arithOperator,
             "Region Description" & arithOperator & " " & description, FieldNames.RegionDescription)
        End Sub
        Public Property RegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.RegionDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.RegionDescription, DbType.AnsiString, value, arithOperator,
                 "Region Description " & arithOperator & " " & Convert.ToString(value), FieldNames.RegionDescription)
            End Set
        End Property

        ''' <summary>
        ''' Port Code is filtered as AnsiString text. A numeric-looking code is therefore compared
        ''' as a string, not as a number.
        ''' </summary>
        Public Sub SetPortCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PortCode, DbType.AnsiString, value, arithOperator,
             "Port Code" & arithOperator & " " & description, FieldNames.PortCode)
        End Sub
        ''' <summary>
        ''' Property form of the port code filter. The value doubles as its own label.
        ''' </summary>
        Public Property PortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PortCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PortCode, DbType.AnsiString, value, arithOperator,
                 "Port Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PortCode)
            End Set
        End Property

        ''' <summary>
        ''' Sets the port description filter and labels it with the caller's description text.
        ''' </summary>
        Public Sub SetPortDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PortDescription, DbType.AnsiString, value, arithOperator,
             "Port Description" & arithOperator & " " & description, FieldNames.PortDescription)
        End Sub
        Public Property PortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PortDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PortDescription, DbType.AnsiString, value, arithOperator,
                 "Port Description " & arithOperator & " " & Convert.ToString(value), FieldNames.PortDescription)
            End Set
        End Property

        ''' <summary>
        ''' Location code filter, same pattern as the region and port codes.
        ''' </summary>
        Public Sub SetLocationCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.LocationCode, DbType.AnsiString, value, arithOperator,
             "Location Code" & arithOperator & " " & description, FieldNames.LocationCode)
        End Sub
        ''' <summary>
        ''' Returns String.Empty when no location code filter is stored, never Nothing, as far as
        ''' the fallback passed here decides.
        ''' </summary>
        Public Property LocationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.LocationCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.LocationCode, DbType.AnsiString, value, arithOperator,
                 "Location Code " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationCode)
            End Set
        End Property

        ''' <summary>
        ''' Location description filter. The description argument only shapes the label, while value
        ''' alone decides which rows match.
        ''' </summary>
        Public Sub SetLocationDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.LocationDescription, DbType.AnsiString, value, arithOperator,
             "Location Description" & arithOperator & " " & description, FieldNames.LocationDescription)
        End Sub
        Public Property LocationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.LocationDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.LocationDescription, DbType.AnsiString, value, arithOperator,
                 "Location Description " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationDescription)
            End Set
        End Property

        ''' <summary>
        ''' Supplier code filter, labelled with the caller's description rather than the code.
        ''' </summary>
        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator,
             "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
        End Sub
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator,
                 "Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierCode)
            End Set
        End Property
        ''' <summary>
        ''' Supplier description filter, with the operator defaulting to "=".
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator,
             "Supplier Description" & arithOperator & " " & description, FieldNames.SupplierDescription)
        End Sub
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator,
                 "Supplier Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierDescription)
            End Set
        End Property

#Region "Customer-Code / Delivery Address - Code / Condition"

        ''' <summary>
        ''' Delivery address filter. The value is passed as AnsiString with the chosen operator.
        ''' </summary>
        Public Sub SetDeliveryAddress(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DeliveryAddress, DbType.AnsiString, value, arithOperator,
             "Delivery Address" & arithOperator & " " & description, FieldNames.DeliveryAddress)
        End Sub
        ''' <summary>
        ''' Reads back the stored delivery address, or String.Empty when none is set.
        ''' </summary>
        Public Property DeliveryAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.DeliveryAddress, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.DeliveryAddress, DbType.AnsiString, value, arithOperator,
                 "Delivery Address " & arithOperator & " " & Convert.ToString(value), FieldNames.DeliveryAddress)
            End Set
        End Property

        ''' <summary>
        ''' Condition code filter, labelled with description.
        ''' </summary>
        Public Sub SetConditionCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ConditionCode, DbType.AnsiString, value, arithOperator,
             "Condition Code" & arithOperator & " " & description, FieldNames.ConditionCode)
        End Sub
        Public Property ConditionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ConditionCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ConditionCode, DbType.AnsiString, value, arithOperator,
                 "Condition Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ConditionCode)
            End Set
        End Property
        ''' <summary>
        ''' Condition description filter. Its property form below labels with the value instead.
        ''' </summary>
        Public Sub SetConditionDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ConditionDescription, DbType.AnsiString, value, arithOperator,
             "Condition Description" & arithOperator & " " & description, FieldNames.ConditionDescription)
        End Sub
        Public Property ConditionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ConditionDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ConditionDescription, DbType.AnsiString, value, arithOperator,
                 "Condition Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ConditionDescription)
            End Set
        End Property

#End Region

#Region "Iso-Year"

        ''' <summary>
        ''' ISO year is written only through this method, with description as the label. It is typed
        ''' as AnsiString like the other criteria, so the year travels as text.
        ''' </summary>
        Public Sub SetIsoYear(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ISOYear, DbType.AnsiString, value, arithOperator,
             "ISOYear" & arithOperator & " " & description, FieldNames.ISOYear)
        End Sub

#End Region


    End Class

End Class
