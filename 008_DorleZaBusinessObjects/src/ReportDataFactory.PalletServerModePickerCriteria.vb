' Holds the filter criteria for a pallet and picker report view: each criterion is stored in the
' inherited FilterArguments store, keyed by ViewTableName plus a column name, and read back
' through GetFilterValue or GetFilterParameter. Every column gets a typed property that takes an
' optional comparison operator and builds its own display text, and a SetX method that takes the
' display text from the caller. Integer Id columns also get an XIds list property and a SetXIds
' method for matching several values with "=". For any one column, all of these members pass the
' same table and column name to the base, so they read and write one shared entry.
Imports System.Web
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Core.Data
Imports System.Web.HttpContext
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.MYOBApiCommunication
Imports System.Windows.Forms
Imports Torvovia.Core.File

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region "Report Data"

    Partial Public Class PalletReportServerModeCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        '[[START FILTERS]]

        Public Sub SetPackTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Stores a filter on PackTypeId using the caller's description rather than the number.
            ' For example, SetPackTypeId(7, "Crate") produces the display text "Pack Type= Crate",
            ' with no space before the operator, unlike the property setter below. The last
            ' argument repeats the column name that the base is given alongside the display text.
            SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type" & arithOperator & " " & description, "PackTypeId")
        End Sub
        ''' <summary>
        ''' Both attributes carry the same label as the literal inside the display strings, so keep
        ''' all three in step when relabelling a column.
        ''' </summary>
        <Description("Pack Type")>
        <FilterDescription("Pack Type")>
        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' arithOperator has no effect when reading; it only matters on assignment. The
                ' default Nothing becomes 0 for Integer, so an unset filter and a filter on 0 both
                ' read as 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackTypeId", Nothing)
            End Get
            Set(value As Integer)
                ' Builds the display text from the number itself. For example, PackTypeId(">") = 5
                ' gives "Pack Type > 5", with a space on both sides of the operator.
                SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type " & arithOperator & " " & Convert.ToString(value), "PackTypeId")
            End Set
        End Property
        ''' <summary>
        ''' Reads and writes the same PackTypeId entry as the single-value property, exposing it as
        ''' a list so that multi-value and single-value filters look alike to callers.
        ''' </summary>
        Public Property PackTypeIds As List(Of Object)
            Get
                Dim p As FilterParameter = GetFilterParameter(ViewTableName, "PackTypeId")
                ' A column with no filter yields an empty list rather than Nothing, so callers can
                ' loop over the result without a null check.
                If p Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim ids As New List(Of Object)
                ' A stored list is copied item by item into a new list, so changing the returned
                ' list does not change the stored filter. A single stored value is wrapped: after
                ' PackTypeId = 5, this returns {5}. A stored Nothing is not an IList, so it comes
                ' back as a one-item list holding Nothing.
                If TypeOf p.FieldValue Is IList Then
                    For Each v In CType(p.FieldValue, IList)
                        ids.Add(v)
                    Next
                Else
                    ids.Add(p.FieldValue)
                End If
                Return ids
            End Get
            Set(value As List(Of Object))
                ' Always uses "=", and calls the shorter SetFilter overload that takes neither
                ' display text nor the trailing column name; use SetPackTypeIds when readable text
                ' is wanted.
                Me.SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values holds the ids that are filtered on, and codes only supplies the display text; the
        ''' two lists are never compared, so their lengths and order need not match.
        ''' </summary>
        Public Sub SetPackTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim strcodes As String
            If Not codes Is Nothing Then
                ' Joins the code entries with ", ". For example, codes {"CR", "BX"} gives "CR,
                ' BX", which then becomes "Pack Type = (CR, BX)".
                strcodes = String.Join(", ", codes)
                ' An empty codes list joins to "", which stays empty here instead of becoming
                ' "Pack Type = ()".
                If Len(strcodes) > 0 Then
                    strcodes = "Pack Type = (" & strcodes & ")"
                End If
            Else
                ' A missing codes list gives empty display text, just like an empty one, while the
                ' id filter itself is still stored.
                strcodes = String.Empty
            End If
            ' The operator is fixed at "="; filtering on several ids with another comparison needs
            ' a different call.
            SetFilter(ViewTableName, "PackTypeId", DbType.Int32, values, "=", strcodes, "PackTypeId")
        End Sub

        ''' <summary>
        ''' Text columns are passed as DbType.AnsiString, a non-Unicode string parameter type,
        ''' unlike the Int32 used for the Id columns.
        ''' </summary>
        Public Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, "PackTypeCode")
        End Sub
        <Description("Pack Type Code")>
        <FilterDescription("Pack Type Code")>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String columns default to String.Empty when no filter is set, so an unset filter
                ' and a filter on "" read the same.
                Return GetFilterValue(Of String)(ViewTableName, "PackTypeCode", String.Empty)
            End Get
            Set(value As String)
                ' The operator is copied into the text as given. For example, PackTypeCode("<>") =
                ' "CR" gives "Pack Type Code <> CR".
                SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Type Code " & arithOperator & " " & Convert.ToString(value), "PackTypeCode")
            End Set
        End Property

        Public Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Same shape as SetPackTypeCode, but on the PackTypeDescription column with the label
            ' "Pack Type Description".
            SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, "PackTypeDescription")
        End Sub
        <Description("Pack Type Description")>
        <FilterDescription("Pack Type Description")>
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The default String.Empty again hides whether a description filter exists at all.
                Return GetFilterValue(Of String)(ViewTableName, "PackTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Type Description " & arithOperator & " " & Convert.ToString(value), "PackTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' The PackPack group repeats the Pack Type group member for member, on the PackPackType
        ''' columns, with "Pack Pack Type" as its label.
        ''' </summary>
        Public Sub SetPackPackTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackPackTypeId", DbType.Int32, value, arithOperator, "Pack Pack Type" & arithOperator & " " & description, "PackPackTypeId")
        End Sub
        <Description("Pack Pack Type")>
        <FilterDescription("Pack Pack Type")>
        Public Property PackPackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads as 0 when unset, as PackTypeId does.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackPackTypeId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackPackTypeId", DbType.Int32, value, arithOperator, "Pack Pack Type " & arithOperator & " " & Convert.ToString(value), "PackPackTypeId")
            End Set
        End Property
        ''' <summary>
        ''' Same list logic as PackTypeIds: empty when unset, copied when stored as a list, wrapped
        ''' when stored as one value.
        ''' </summary>
        Public Property PackPackTypeIds As List(Of Object)
            Get
                Dim p As FilterParameter = GetFilterParameter(ViewTableName, "PackPackTypeId")
                If p Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim ids As New List(Of Object)
                If TypeOf p.FieldValue Is IList Then
                    For Each v In CType(p.FieldValue, IList)
                        ids.Add(v)
                    Next
                Else
                    ids.Add(p.FieldValue)
                End If
                Return ids
            End Get
            Set(value As List(Of Object))
                ' Like the PackTypeIds setter, this stores the list with "=" and no display text.
                Me.SetFilter(ViewTableName, "PackPackTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same as SetPackTypeIds. For example, codes {"A"} gives "Pack Pack Type = (A)", and
        ''' Nothing or an empty list gives "".
        ''' </summary>
        Public Sub SetPackPackTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim strcodes As String
            If Not codes Is Nothing Then
                strcodes = String.Join(", ", codes)
                If Len(strcodes) > 0 Then
                    strcodes = "Pack Pack Type = (" & strcodes & ")"
                End If
            Else
                strcodes = String.Empty
            End If
            SetFilter(ViewTableName, "PackPackTypeId", DbType.Int32, values, "=", strcodes, "PackPackTypeId")
        End Sub

        Public Sub SetPackPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Display text follows the same pattern without a space before the operator, e.g.
            ' "Pack Pack Type Code= X".
            SetFilter(ViewTableName, "PackPackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Pack Type Code" & arithOperator & " " & description, "PackPackTypeCode")
        End Sub
        <Description("Pack Pack Type Code")>
        <FilterDescription("Pack Pack Type Code")>
        Public Property PackPackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackPackTypeCode", String.Empty)
            End Get
            Set(value As String)
                ' Display text here follows the spaced pattern, e.g. "Pack Pack Type Code = X" for
                ' the default operator.
                SetFilter(ViewTableName, "PackPackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Pack Type Code " & arithOperator & " " & Convert.ToString(value), "PackPackTypeCode")
            End Set
        End Property

        Public Sub SetPackPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackPackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Pack Type Description" & arithOperator & " " & description, "PackPackTypeDescription")
        End Sub
        <Description("Pack Pack Type Description")>
        <FilterDescription("Pack Pack Type Description")>
        Public Property PackPackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackPackTypeDescription", String.Empty)
            End Get
            Set(value As String)
                ' Uses AnsiString like the other text columns, so any Unicode in the value depends
                ' on how the base handles that parameter type.
                SetFilter(ViewTableName, "PackPackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Pack Type Description " & arithOperator & " " & Convert.ToString(value), "PackPackTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' The picker columns from here to PackPickerMachineryCode are all AnsiString filters with
        ''' an operator, and none of them has a list form.
        ''' </summary>
        Public Sub SetPackPickerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackPickerCode", DbType.AnsiString, value, arithOperator, "Pack Picker Code" & arithOperator & " " & description, "PackPickerCode")
        End Sub
        <Description("Pack Picker Code")>
        <FilterDescription("Pack Picker Code")>
        Public Property PackPickerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty when unset, as with every text column in this class.
                Return GetFilterValue(Of String)(ViewTableName, "PackPickerCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackPickerCode", DbType.AnsiString, value, arithOperator, "Pack Picker Code " & arithOperator & " " & Convert.ToString(value), "PackPickerCode")
            End Set
        End Property

        Public Sub SetPackPickerFirstName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Only the caller's description appears in the text, e.g. SetPackPickerFirstName("A%",
            ' "starts with A", "LIKE") gives "Pack Picker First NameLIKE starts with A", because
            ' no space is added before the operator.
            SetFilter(ViewTableName, "PackPickerFirstName", DbType.AnsiString, value, arithOperator, "Pack Picker First Name" & arithOperator & " " & description, "PackPickerFirstName")
        End Sub
        <Description("Pack Picker First Name")>
        <FilterDescription("Pack Picker First Name")>
        Public Property PackPickerFirstName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackPickerFirstName", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString of a String returns it unchanged, so the raw value appears in
                ' the display text.
                SetFilter(ViewTableName, "PackPickerFirstName", DbType.AnsiString, value, arithOperator, "Pack Picker First Name " & arithOperator & " " & Convert.ToString(value), "PackPickerFirstName")
            End Set
        End Property

        Public Sub SetPackPickerLastName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Last name follows the first-name pattern on its own column.
            SetFilter(ViewTableName, "PackPickerLastName", DbType.AnsiString, value, arithOperator, "Pack Picker Last Name" & arithOperator & " " & description, "PackPickerLastName")
        End Sub
        <Description("Pack Picker Last Name")>
        <FilterDescription("Pack Picker Last Name")>
        Public Property PackPickerLastName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackPickerLastName", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackPickerLastName", DbType.AnsiString, value, arithOperator, "Pack Picker Last Name " & arithOperator & " " & Convert.ToString(value), "PackPickerLastName")
            End Set
        End Property

        Public Sub SetPackPickerPayrollCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Payroll code is a text filter, so values such as "007" keep their leading zeros.
            SetFilter(ViewTableName, "PackPickerPayrollCode", DbType.AnsiString, value, arithOperator, "Pack Picker Payroll Code" & arithOperator & " " & description, "PackPickerPayrollCode")
        End Sub
        <Description("Pack Picker Payroll Code")>
        <FilterDescription("Pack Picker Payroll Code")>
        Public Property PackPickerPayrollCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackPickerPayrollCode", String.Empty)
            End Get
            Set(value As String)
                ' Display text is built from the raw value, e.g. "Pack Picker Payroll Code = 007".
                SetFilter(ViewTableName, "PackPickerPayrollCode", DbType.AnsiString, value, arithOperator, "Pack Picker Payroll Code " & arithOperator & " " & Convert.ToString(value), "PackPickerPayrollCode")
            End Set
        End Property

        Public Sub SetPackPickerMachineryCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Machinery code filter, same text pattern as the other picker columns.
            SetFilter(ViewTableName, "PackPickerMachineryCode", DbType.AnsiString, value, arithOperator, "Pack Picker Machinery Code" & arithOperator & " " & description, "PackPickerMachineryCode")
        End Sub
        <Description("Pack Picker Machinery Code")>
        <FilterDescription("Pack Picker Machinery Code")>
        Public Property PackPickerMachineryCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackPickerMachineryCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackPickerMachineryCode", DbType.AnsiString, value, arithOperator, "Pack Picker Machinery Code " & arithOperator & " " & Convert.ToString(value), "PackPickerMachineryCode")
            End Set
        End Property

        ''' <summary>
        ''' A three-state filter with no SetX method; the only way to change it is through this
        ''' property.
        ''' </summary>
        <Description("Pack Picker Contractor")>
        <FilterDescription("Pack Picker Contractor")>
        Public Property PackPickerContractor(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' Reads as YesNoAnyState.Any when unset, so an absent filter and an explicit Any
                ' look the same.
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "PackPickerContractor", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                ' Goes through SetYesNoAnyStateFilter rather than SetFilter, and the display text
                ' shows the enum's underlying number from CInt, not its name, with no space before
                ' the operator.
                SetYesNoAnyStateFilter(ViewTableName, "PackPickerContractor", value, arithOperator, "Pack Picker Contractor" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        ''' <summary>
        ''' PickerId has the full Id set: single value, list property and list method.
        ''' </summary>
        Public Sub SetPickerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickerId", DbType.Int32, value, arithOperator, "Picker" & arithOperator & " " & description, "PickerId")
        End Sub
        <Description("Picker")>
        <FilterDescription("Picker")>
        Public Property PickerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads as 0 when unset, as the other Id columns do.
                Return GetFilterValue(Of Integer)(ViewTableName, "PickerId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PickerId", DbType.Int32, value, arithOperator, "Picker " & arithOperator & " " & Convert.ToString(value), "PickerId")
            End Set
        End Property
        ''' <summary>
        ''' Same list reading as PackTypeIds, applied to the PickerId entry.
        ''' </summary>
        Public Property PickerIds As List(Of Object)
            Get
                Dim p As FilterParameter = GetFilterParameter(ViewTableName, "PickerId")
                If p Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim ids As New List(Of Object)
                If TypeOf p.FieldValue Is IList Then
                    For Each v In CType(p.FieldValue, IList)
                        ids.Add(v)
                    Next
                Else
                    ids.Add(p.FieldValue)
                End If
                Return ids
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no display text.
                Me.SetFilter(ViewTableName, "PickerId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same as SetPackTypeIds, with the prefix "Picker = (". For example, codes {"P1", "P2"}
        ''' gives "Picker = (P1, P2)".
        ''' </summary>
        Public Sub SetPickerIds(values As List(Of Object), codes As List(Of Object))
            Dim strcodes As String
            If Not codes Is Nothing Then
                strcodes = String.Join(", ", codes)
                If Len(strcodes) > 0 Then
                    strcodes = "Picker = (" & strcodes & ")"
                End If
            Else
                strcodes = String.Empty
            End If
            SetFilter(ViewTableName, "PickerId", DbType.Int32, values, "=", strcodes, "PickerId")
        End Sub

        ''' <summary>
        ''' The growing method columns are text-only filters; there is no Id form in this group.
        ''' </summary>
        Public Sub SetGrowingMethodCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GrowingMethodCode", DbType.AnsiString, value, arithOperator, "Growing Method Code" & arithOperator & " " & description, "GrowingMethodCode")
        End Sub
        <Description("Growing Method Code")>
        <FilterDescription("Growing Method Code")>
        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty when unset.
                Return GetFilterValue(Of String)(ViewTableName, "GrowingMethodCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GrowingMethodCode", DbType.AnsiString, value, arithOperator, "Growing Method Code " & arithOperator & " " & Convert.ToString(value), "GrowingMethodCode")
            End Set
        End Property

        Public Sub SetGrowingMethodDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Description filter, same pattern as GrowingMethodCode.
            SetFilter(ViewTableName, "GrowingMethodDescription", DbType.AnsiString, value, arithOperator, "Growing Method Description" & arithOperator & " " & description, "GrowingMethodDescription")
        End Sub
        <Description("Growing Method Description")>
        <FilterDescription("Growing Method Description")>
        Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GrowingMethodDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GrowingMethodDescription", DbType.AnsiString, value, arithOperator, "Growing Method Description " & arithOperator & " " & Convert.ToString(value), "GrowingMethodDescription")
            End Set
        End Property

        Public Sub SetPackGrowingMethodCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The Pack-prefixed growing method columns are separate from GrowingMethodCode, so
            ' filtering on one does not set the other.
            SetFilter(ViewTableName, "PackGrowingMethodCode", DbType.AnsiString, value, arithOperator, "Pack Growing Method Code" & arithOperator & " " & description, "PackGrowingMethodCode")
        End Sub
        <Description("Pack Growing Method Code")>
        <FilterDescription("Pack Growing Method Code")>
        Public Property PackGrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackGrowingMethodCode", String.Empty)
            End Get
            Set(value As String)
                ' Display text is "Pack Growing Method Code <op> <value>".
                SetFilter(ViewTableName, "PackGrowingMethodCode", DbType.AnsiString, value, arithOperator, "Pack Growing Method Code " & arithOperator & " " & Convert.ToString(value), "PackGrowingMethodCode")
            End Set
        End Property

        Public Sub SetPackGrowingMethodDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Same pattern on the PackGrowingMethodDescription column.
            SetFilter(ViewTableName, "PackGrowingMethodDescription", DbType.AnsiString, value, arithOperator, "Pack Growing Method Description" & arithOperator & " " & description, "PackGrowingMethodDescription")
        End Sub
        <Description("Pack Growing Method Description")>
        <FilterDescription("Pack Growing Method Description")>
        Public Property PackGrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackGrowingMethodDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackGrowingMethodDescription", DbType.AnsiString, value, arithOperator, "Pack Growing Method Description " & arithOperator & " " & Convert.ToString(value), "PackGrowingMethodDescription")
            End Set
        End Property

        ''' <summary>
        ''' FieldPackQualityId has the full Id set, like PackTypeId.
        ''' </summary>
        Public Sub SetFieldPackQualityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, value, arithOperator, "Field Pack Quality" & arithOperator & " " & description, "FieldPackQualityId")
        End Sub
        <Description("Field Pack Quality")>
        <FilterDescription("Field Pack Quality")>
        Public Property FieldPackQualityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads as 0 when unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "FieldPackQualityId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, value, arithOperator, "Field Pack Quality " & arithOperator & " " & Convert.ToString(value), "FieldPackQualityId")
            End Set
        End Property
        ''' <summary>
        ''' List view of the FieldPackQualityId entry, with the same copy-or-wrap rules as
        ''' PackTypeIds.
        ''' </summary>
        Public Property FieldPackQualityIds As List(Of Object)
            Get
                Dim p As FilterParameter = GetFilterParameter(ViewTableName, "FieldPackQualityId")
                If p Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim ids As New List(Of Object)
                If TypeOf p.FieldValue Is IList Then
                    For Each v In CType(p.FieldValue, IList)
                        ids.Add(v)
                    Next
                Else
                    ids.Add(p.FieldValue)
                End If
                Return ids
            End Get
            Set(value As List(Of Object))
                ' The fixed "=" means the list matches any of the given ids.
                Me.SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Field Pack Quality = (…)" from codes, or "" when codes is Nothing or empty.
        ''' </summary>
        Public Sub SetFieldPackQualityIds(values As List(Of Object), codes As List(Of Object))
            Dim strcodes As String
            If Not codes Is Nothing Then
                strcodes = String.Join(", ", codes)
                If Len(strcodes) > 0 Then
                    strcodes = "Field Pack Quality = (" & strcodes & ")"
                End If
            Else
                strcodes = String.Empty
            End If
            SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, values, "=", strcodes, "FieldPackQualityId")
        End Sub

        Public Sub SetFieldPackQualityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Code, description and export code are three separate text columns; each needs its
            ' own call.
            SetFilter(ViewTableName, "FieldPackQualityCode", DbType.AnsiString, value, arithOperator, "Field Pack Quality Code" & arithOperator & " " & description, "FieldPackQualityCode")
        End Sub
        <Description("Field Pack Quality Code")>
        <FilterDescription("Field Pack Quality Code")>
        Public Property FieldPackQualityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty when unset.
                Return GetFilterValue(Of String)(ViewTableName, "FieldPackQualityCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "FieldPackQualityCode", DbType.AnsiString, value, arithOperator, "Field Pack Quality Code " & arithOperator & " " & Convert.ToString(value), "FieldPackQualityCode")
            End Set
        End Property

        Public Sub SetFieldPackQualityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FieldPackQualityDescription", DbType.AnsiString, value, arithOperator, "Field Pack Quality Description" & arithOperator & " " & description, "FieldPackQualityDescription")
        End Sub
        <Description("Field Pack Quality Description")>
        <FilterDescription("Field Pack Quality Description")>
        Public Property FieldPackQualityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "FieldPackQualityDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "FieldPackQualityDescription", DbType.AnsiString, value, arithOperator, "Field Pack Quality Description " & arithOperator & " " & Convert.ToString(value), "FieldPackQualityDescription")
            End Set
        End Property

        Public Sub SetFieldPackQualityExportCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The export code column has the same Set method and property pair as the other text
            ' columns.
            SetFilter(ViewTableName, "FieldPackQualityExportCode", DbType.AnsiString, value, arithOperator, "Field Pack Quality Export Code" & arithOperator & " " & description, "FieldPackQualityExportCode")
        End Sub
        <Description("Field Pack Quality Export Code")>
        <FilterDescription("Field Pack Quality Export Code")>
        Public Property FieldPackQualityExportCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "FieldPackQualityExportCode", String.Empty)
            End Get
            Set(value As String)
                ' Display text is "Field Pack Quality Export Code <op> <value>".
                SetFilter(ViewTableName, "FieldPackQualityExportCode", DbType.AnsiString, value, arithOperator, "Field Pack Quality Export Code " & arithOperator & " " & Convert.ToString(value), "FieldPackQualityExportCode")
            End Set
        End Property

        ''' <summary>
        ''' PickRateId has the full Id set, like the other Id columns.
        ''' </summary>
        Public Sub SetPickRateId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, arithOperator, "Pick Rate" & arithOperator & " " & description, "PickRateId")
        End Sub
        <Description("Pick Rate")>
        <FilterDescription("Pick Rate")>
        Public Property PickRateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads as 0 when unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "PickRateId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, arithOperator, "Pick Rate " & arithOperator & " " & Convert.ToString(value), "PickRateId")
            End Set
        End Property
        ''' <summary>
        ''' List view of the PickRateId entry: empty, copied or wrapped, as with PackTypeIds.
        ''' </summary>
        Public Property PickRateIds As List(Of Object)
            Get
                Dim p As FilterParameter = GetFilterParameter(ViewTableName, "PickRateId")
                If p Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim ids As New List(Of Object)
                If TypeOf p.FieldValue Is IList Then
                    For Each v In CType(p.FieldValue, IList)
                        ids.Add(v)
                    Next
                Else
                    ids.Add(p.FieldValue)
                End If
                Return ids
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no display text.
                Me.SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Pick Rate = (…)" from codes; the ids in values are stored whatever the codes
        ''' hold.
        ''' </summary>
        Public Sub SetPickRateIds(values As List(Of Object), codes As List(Of Object))
            Dim strcodes As String
            If Not codes Is Nothing Then
                strcodes = String.Join(", ", codes)
                If Len(strcodes) > 0 Then
                    strcodes = "Pick Rate = (" & strcodes & ")"
                End If
            Else
                strcodes = String.Empty
            End If
            SetFilter(ViewTableName, "PickRateId", DbType.Int32, values, "=", strcodes, "PickRateId")
        End Sub

        Public Sub SetPickRateCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Text filter on PickRateCode using the caller's description, e.g. "Pick Rate Code=
            ' R1".
            SetFilter(ViewTableName, "PickRateCode", DbType.AnsiString, value, arithOperator, "Pick Rate Code" & arithOperator & " " & description, "PickRateCode")
        End Sub
        '[[END FILTERS]]

    End Class

#End Region

End Class
