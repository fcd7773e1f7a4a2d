' Defines two nested criteria classes inside ReportDataFactory: one for a web-portal security
' report and one for a pallet temperature report. Each class inherits FilterArguments, and its
' typed properties and Set methods read and write entries in the inherited filter store. Every
' accessor pairs ViewTableName with a FieldNames constant as the key, so whatever a Set method,
' property setter or list setter writes, the getter for that key reads back. Set methods take a
' description from the caller, while property setters build the description from the raw value.
' The id-list properties turn a stored scalar or list into a new List(Of Object). The two pallet
' date fields also support from/to bounds and dynamic parameters, and the lookup-table properties
' need mSysArgs.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common

Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory : Implements IReportDataFactory

    Partial Public Class WebPortalSecurityReportCriteriaArguments
        Inherits FilterArguments

#Region " Strongly Typed Parameters "

        ''' <summary>
        ''' The arithOperator argument matters only when writing: it goes to SetFilter and into the
        ''' description. The getter ignores it and returns the stored Guid, or Guid.Empty when
        ''' nothing is stored. Shadows hides any inherited member named AspUserId.
        ''' </summary>
        Public Shadows Property AspUserId(Optional ByVal arithOperator As String = "=") As System.Guid
            Get
                Return GetFilterValue(Of System.Guid)(ViewTableName, FieldNames.AspUserId, System.Guid.Empty)
            End Get
            Set(ByVal value As System.Guid)
                ' The description joins the literal label, the operator and the value's text with
                ' single spaces. For example, an operator of "=" gives "ASPUser = " followed by
                ' the Guid. The final argument reuses the field constant as the parameter name.
                SetFilter(ViewTableName, FieldNames.AspUserId, DbType.Guid, value, arithOperator, String.Concat("ASPUser", " ", arithOperator, " ", System.Convert.ToString(value)), FieldNames.AspUserId)
            End Set
        End Property

        ''' <summary>
        ''' List view of the same AspUserId entry that the scalar AspUserId property uses, so a
        ''' single Guid written there comes back here as a one-element list.
        ''' </summary>
        Public Property AspUserIds As List(Of Object)
            Get

                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.AspUserId)

                ' With no stored parameter this returns a new empty list rather than Nothing, so
                ' callers can enumerate the result without a null check.
                If filterParameter Is Nothing Then Return New List(Of Object)

                Dim listOfAspUserIds As New List(Of Object)

                ' A stored IList is copied item by item into a new list. Editing the returned list
                ' does not change the filter unless it is assigned back through the setter.
                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each item In CType(filterParameter.FieldValue, System.Collections.IList)
                        listOfAspUserIds.Add(item)
                    Next
                Else
                    ' Any value that is not an IList becomes a single element. This includes
                    ' Nothing, because TypeOf on Nothing is False.
                    listOfAspUserIds.Add(filterParameter.FieldValue)
                End If

                Return listOfAspUserIds

            End Get
            Set(ByVal value As List(Of Object))
                ' Uses the shorter SetFilter overload with a fixed "=" operator and no description
                ' or parameter name. SetAspUserIds is the route that also records display codes.
                SetFilter(ViewTableName, FieldNames.AspUserId, DbType.Guid, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores the id list together with a description built from a parallel list of display
        ''' codes. Values and codes are not compared, so keeping their count and order in step is up
        ''' to the caller.
        ''' </summary>
        Public Sub SetAspUserIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterCode = String.Empty
            Dim filterDesc As String

            ' If codes is Nothing, or its joined text is empty (as with an empty list), filterCode
            ' stays String.Empty and the values are still stored.
            If codes IsNot Nothing Then

                filterDesc = String.Join(", ", codes)

                If Len(filterDesc) > 0 Then
                    ' For example, codes {"U1", "U2"} join to "U1, U2" and give the description
                    ' "ASPUser = (U1, U2)".
                    filterCode = "ASPUser = (" & filterDesc & ")"
                End If

            End If

            SetFilter(ViewTableName, FieldNames.AspUserId, DbType.Guid, values, "=", filterCode, FieldNames.AspUserId)

        End Sub

        ''' <summary>
        ''' Takes the description text from the caller and puts no space between label and operator.
        ''' Value "Y" with description "Yes" and "=" gives "[ Is  Locked  Out]= Yes".
        ''' </summary>
        Public Sub SetIsLockedOut(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.IsLockedOut, DbType.String, value, arithOperator, String.Concat("[ Is  Locked  Out]", arithOperator, " ", description), "IsLockedOut")
        End Sub

        ''' <summary>
        ''' Stored and read as a string, not a Boolean. The getter returns String.Empty when nothing
        ''' is stored. The parameter name is the literal "IsLockedOut", which differs from the
        ''' bracketed FieldNames.IsLockedOut used as the field key.
        ''' </summary>
        Public Shadows Property IsLockedOut(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.IsLockedOut, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.IsLockedOut, DbType.String, value, arithOperator, String.Concat("[ Is  Locked  Out]", " ", arithOperator, " ", System.Convert.ToString(value)), "IsLockedOut")
            End Set
        End Property

        ''' <summary>
        ''' Three-state filter. The getter falls back to YesNoAnyState.Any when nothing is stored.
        ''' </summary>
        Public Shadows Property HidePriceInformationForOrders(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.HidePriceInformationForOrders, YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Goes through SetYesNoAnyStateFilter instead of SetFilter, passing no DbType or
                ' parameter name. Convert.ToString on the enum gives the member name, so Any
                ' produces "[ Hide  Price  Information  For  Orders]= Any".
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.HidePriceInformationForOrders, value, arithOperator, String.Concat("[ Hide  Price  Information  For  Orders]", arithOperator, " ", System.Convert.ToString(value)))
            End Set
        End Property

        ''' <summary>
        ''' Caller-described variant: SetFunctionalityId(5, "Admin") stores 5 with the description
        ''' "Functionality= Admin", whereas the property setter given 5 gives "Functionality = 5".
        ''' </summary>
        Public Sub SetFunctionalityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.FunctionalityId, DbType.Int32, value, arithOperator, String.Concat("Functionality", arithOperator, " ", description), FieldNames.FunctionalityId)
        End Sub

        Public Shadows Property FunctionalityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no FunctionalityId filter is stored, so through this getter a
                ' stored 0 and an absent filter look the same.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.FunctionalityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.FunctionalityId, DbType.Int32, value, arithOperator, String.Concat("Functionality", " ", arithOperator, " ", System.Convert.ToString(value)), FieldNames.FunctionalityId)
            End Set
        End Property

        ''' <summary>
        ''' Rows for a functionality picker. Returns Nothing when mSysArgs is not set. Otherwise
        ''' every read creates a new Functionality and calls FetchListForComboControl again; nothing
        ''' is cached here.
        ''' </summary>
        Public ReadOnly Property Functionality_DataSource As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Functionality(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Same handling as AspUserIds, applied to the FunctionalityId entry that the scalar
        ''' property also uses. The setter writes the list with DbType.Int32 and a fixed "=".
        ''' </summary>
        Public Property FunctionalityIds As List(Of Object)
            Get

                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.FunctionalityId)

                If filterParameter Is Nothing Then Return New List(Of Object)

                Dim listOfFunctionalityIds As New List(Of Object)

                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each item In CType(filterParameter.FieldValue, System.Collections.IList)
                        listOfFunctionalityIds.Add(item)
                    Next
                Else
                    listOfFunctionalityIds.Add(filterParameter.FieldValue)
                End If

                Return listOfFunctionalityIds

            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.FunctionalityId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Mirrors SetAspUserIds. Codes {"A", "B"} produce "Functionality = (A, B)", and Nothing or
        ''' empty codes leave the description empty while still storing values.
        ''' </summary>
        Public Sub SetFunctionalityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterCode = String.Empty
            Dim filterDesc As String

            If codes IsNot Nothing Then

                filterDesc = String.Join(", ", codes)

                If Len(filterDesc) > 0 Then
                    filterCode = "Functionality = (" & filterDesc & ")"
                End If

            End If

            SetFilter(ViewTableName, FieldNames.FunctionalityId, DbType.Int32, values, "=", filterCode, FieldNames.FunctionalityId)

        End Sub

        ''' <summary>
        ''' The label here is "Security Group" with a space inside it, so value 3 with description
        ''' "Admins" gives "Security Group= Admins".
        ''' </summary>
        Public Sub SetSecurityGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SecurityGroupId, DbType.Int32, value, arithOperator, String.Concat("Security Group", arithOperator, " ", description), FieldNames.SecurityGroupId)
        End Sub

        Public Shadows Property SecurityGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when nothing is stored. The arithOperator passed to the property is
                ' not used when reading.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SecurityGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.SecurityGroupId, DbType.Int32, value, arithOperator, String.Concat("Security Group", " ", arithOperator, " ", System.Convert.ToString(value)), FieldNames.SecurityGroupId)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs. Otherwise each read builds a new SecurityGroup and
        ''' fetches its combo list afresh.
        ''' </summary>
        Public ReadOnly Property SecurityGroup_DataSource As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New SecurityGroup(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view over the SecurityGroupId entry. A single integer written by the scalar
        ''' property or SetSecurityGroupId comes back as one element, and no entry gives an empty
        ''' list.
        ''' </summary>
        Public Property SecurityGroupIds As List(Of Object)
            Get

                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SecurityGroupId)

                If filterParameter Is Nothing Then Return New List(Of Object)

                Dim listOfSecurityGroupIds As New List(Of Object)

                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each item In CType(filterParameter.FieldValue, System.Collections.IList)
                        listOfSecurityGroupIds.Add(item)
                    Next
                Else
                    listOfSecurityGroupIds.Add(filterParameter.FieldValue)
                End If

                Return listOfSecurityGroupIds

            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.SecurityGroupId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as the other id-list setters: codes {"G1"} give "Security Group = (G1)".
        ''' The list is written under the field constant as the parameter name.
        ''' </summary>
        Public Sub SetSecurityGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterCode = String.Empty
            Dim filterDesc As String

            If codes IsNot Nothing Then

                filterDesc = String.Join(", ", codes)

                If Len(filterDesc) > 0 Then
                    filterCode = "Security Group = (" & filterDesc & ")"
                End If

            End If

            SetFilter(ViewTableName, FieldNames.SecurityGroupId, DbType.Int32, values, "=", filterCode, FieldNames.SecurityGroupId)

        End Sub

#End Region

        ''' <summary>
        ''' Field-key constants passed with ViewTableName to every accessor above. Names containing
        ''' spaces are wrapped in square brackets. Changing a value changes which stored filter
        ''' entry the matching accessors read and write.
        ''' </summary>
        Public Class FieldNames

            Public Const WebPortalUserId = "WebPortalUserId"
            Public Const Username = "Username"
            Public Const FirstName = "[First Name]"
            Public Const LastName = "[Last Name]"
            Public Const EmailAddress = "[Email Address]"
            Public Const AccountStatus = "[Account Status]"
            Public Const SecurityGroupCode = "[Security Group Code]"
            Public Const SecurityGroupDescription = "[Security Group Description]"
            Public Const SecurityGroupFunctionality = "[Security Group Functionality]"
            Public Const SecurityGroupFunctionalityAccess = "[Security Group Functionality Access]"
            Public Const Supplier = "Supplier"
            Public Const Facility = "Facility"
            Public Const Customer = "Customer"
            Public Const Marketer = "Marketer"
            Public Const AttributeTypeId = "AttributeTypeId"
            ''' <summary>
            ''' Spelled "ASPUserId". The scalar setter and SetAspUserIds pass it both as the field
            ''' key and as the parameter name.
            ''' </summary>
            Public Const AspUserId = "ASPUserId"
            Public Const IsLockedOut = "[Is Locked Out]"
            Public Const HidePriceInformationForOrders = "[Hide Price Information For Orders]"
            Public Const FunctionalityId = "FunctionalityId"
            Public Const SecurityGroupId = "SecurityGroupId"

        End Class

    End Class

    Partial Public Class PalletTemperatureReportCriteriaArguments
        Inherits FilterArguments

#Region " Contructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Visual Basic runs the base parameterless constructor before this body, so
        ''' LoadFromBaseArgs works on an already constructed instance. It takes a plain
        ''' FilterArguments, letting general criteria be loaded into this typed class.
        ''' </summary>
        Public Sub New(ByVal args As Torvovia.Core.FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

#End Region

#Region " Strongly Typed Parameters "

        Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PalletNumber, DbType.String, value, arithOperator, String.Concat("[ Pallet  Number]", arithOperator, " ", description), "PalletNumber")
        End Sub

        ''' <summary>
        ''' The only property in this file with attributes: a display name, a key attribute carrying
        ''' the same ViewTableName and field pair the accessors use, a UIHint naming
        ''' "DDLPalletNumbers", and a list filter set with True and "&lt; Any &gt;". Keep the key
        ''' attribute in step with the accessors if the field changes.
        ''' </summary>
        <DisplayName("Pallet Number")>
        <RadPropertyKey(ViewTableName, FieldNames.PalletNumber)>
        <UIHint("DDLPalletNumbers")>
        <RadListFilter(True, "< Any >")>
        Public Shadows Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no PalletNumber filter is stored, whatever operator
                ' the caller passes.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PalletNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Parameter name is the literal "PalletNumber", not the field constant. Value "P1"
                ' with "=" gives the description "[ Pallet  Number] = P1".
                SetFilter(ViewTableName, FieldNames.PalletNumber, DbType.String, value, arithOperator, String.Concat("[ Pallet  Number]", " ", arithOperator, " ", System.Convert.ToString(value)), "PalletNumber")
            End Set
        End Property

        Public Sub SetInwardsReceiptNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator, String.Concat("[ Inwards  Receipt  Number]", arithOperator, " ", description), "InwardsReceiptNumber")
        End Sub

        ''' <summary>
        ''' String filter following the PalletNumber pattern, with the literal
        ''' "InwardsReceiptNumber" as parameter name and String.Empty as the unset value.
        ''' </summary>
        Public Shadows Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.InwardsReceiptNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator, String.Concat("[ Inwards  Receipt  Number]", " ", arithOperator, " ", System.Convert.ToString(value)), "InwardsReceiptNumber")
            End Set
        End Property

        ''' <summary>
        ''' Single-value date filter that uses the field constant as the parameter name. The
        ''' description uses the caller's text rather than formatting the date.
        ''' </summary>
        Public Sub SetReceiptedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, String.Concat("[ Receipted  Date]", arithOperator, " ", description), FieldNames.ReceiptedDate)
        End Sub

        Public Shadows Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing converted to Date is Date.MinValue, which is what an unset filter
                ' returns here. The From and To getters use Constants.EmptyDateValue instead, so
                ' compare against the default that matches the accessor used.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date includes the time and follows the current culture.
                ' The range setters use ToShortDateString instead.
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, String.Concat("[ Receipted  Date]", " ", arithOperator, " ", System.Convert.ToString(value)), FieldNames.ReceiptedDate)
            End Set
        End Property

        ''' <summary>
        ''' Delegates to HasDynamicParameter for the ReceiptedDate key, which is also the key the
        ''' fixed-date and range accessors use.
        ''' </summary>
        Public Shadows Function HasDynamicReceiptedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.ReceiptedDate)
        End Function

        Public Property ReceiptedDateDynamicParameterTypeID As String
            Get
                Dim dynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.ReceiptedDate)
                ' An empty string signals that no dynamic parameter is stored. Otherwise the
                ' stored DynamicParameterTypeID is returned unchanged.
                If dynamicFilterParameter Is Nothing Then Return String.Empty
                Return dynamicFilterParameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Writes the type id through SetDynamicFilter as a DateTime filter, with the field
                ' constant as parameter name.
                SetDynamicFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, FieldNames.ReceiptedDate)
            End Set
        End Property

        Public Shadows Sub SetReceiptedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both bounds in one call. Each description uses ToShortDateString, so its format
            ' follows the current culture, giving "[ Receipted  Date] >= " and "[ Receipted  Date]
            ' <= " followed by the short-date text.
            SetDateRange(ViewTableName, FieldNames.ReceiptedDate, fromDate, toDate, String.Concat("[ Receipted  Date]", " >= ", fromDate.ToShortDateString), String.Concat("[ Receipted  Date]", " <= ", toDate.ToShortDateString))
        End Sub

        Public Shadows Property FromReceiptedDate As Date
            Get
                ' Lower bound, read under the name from GetFromParameterName rather than the
                ' field's own name. It returns Constants.EmptyDateValue when unset.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate, GetFromParameterName(FieldNames.ReceiptedDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always writes with ">=" and the From parameter name. This keeps the bound apart
                ' from the single-value parameter on the same field.
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, ">=", String.Concat("[ Receipted  Date]", " >= ", value.ToShortDateString), GetFromParameterName(FieldNames.ReceiptedDate))
            End Set
        End Property

        Public Shadows Property ToReceiptedDate As Date
            Get
                ' Upper bound, read under the GetToParameterName name, with
                ' Constants.EmptyDateValue as the unset value.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate, GetToParameterName(FieldNames.ReceiptedDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always writes with "<=" and the To parameter name. The description shows only
                ' the short date, not the time part of value.
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, "<=", String.Concat("[ Receipted  Date]", " <= ", value.ToShortDateString), GetToParameterName(FieldNames.ReceiptedDate))
            End Set
        End Property

        Public Sub SetSupplier(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Here the label is the FieldNames.Supplier value itself rather than a literal, and
            ' the same value serves as the parameter name.
            SetFilter(ViewTableName, FieldNames.Supplier, DbType.String, value, arithOperator, String.Concat(FieldNames.Supplier, arithOperator, " ", description), FieldNames.Supplier)
        End Sub

        Public Shadows Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Supplier, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.Supplier, DbType.String, value, arithOperator, String.Concat(FieldNames.Supplier, " ", arithOperator, " ", System.Convert.ToString(value)), FieldNames.Supplier)
            End Set
        End Property

        Public Sub SetSupplierModule(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' String filter with literal label and the literal "SupplierModule" as parameter name.
            ' The caller supplies the description text.
            SetFilter(ViewTableName, FieldNames.SupplierModule, DbType.String, value, arithOperator, String.Concat("[ Supplier  Module]", arithOperator, " ", description), "SupplierModule")
        End Sub

        Public Shadows Property SupplierModule(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierModule, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.SupplierModule, DbType.String, value, arithOperator, String.Concat("[ Supplier  Module]", " ", arithOperator, " ", System.Convert.ToString(value)), "SupplierModule")
            End Set
        End Property

        Public Sub SetPlanting(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Like Supplier, the label and parameter name are both FieldNames.Planting.
            SetFilter(ViewTableName, FieldNames.Planting, DbType.String, value, arithOperator, String.Concat(FieldNames.Planting, arithOperator, " ", description), FieldNames.Planting)
        End Sub

        Public Shadows Property Planting(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Planting, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.Planting, DbType.String, value, arithOperator, String.Concat(FieldNames.Planting, " ", arithOperator, " ", System.Convert.ToString(value)), FieldNames.Planting)
            End Set
        End Property

        Public Sub SetPalletType(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' String filter keyed on FieldNames.PalletType, with the literal "PalletType" as
            ' parameter name.
            SetFilter(ViewTableName, FieldNames.PalletType, DbType.String, value, arithOperator, String.Concat("[ Pallet  Type]", arithOperator, " ", description), "PalletType")
        End Sub

        Public Shadows Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PalletType, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PalletType, DbType.String, value, arithOperator, String.Concat("[ Pallet  Type]", " ", arithOperator, " ", System.Convert.ToString(value)), "PalletType")
            End Set
        End Property

        Public Sub SetTemperatureSetCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The four temperature set and type string filters here and below share one shape: a
            ' bracketed literal label, a literal parameter name, and String.Empty when unset.
            SetFilter(ViewTableName, FieldNames.TemperatureSetCode, DbType.String, value, arithOperator, String.Concat("[ Temperature  Set  Code]", arithOperator, " ", description), "TemperatureSetCode")
        End Sub

        Public Shadows Property TemperatureSetCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.TemperatureSetCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.TemperatureSetCode, DbType.String, value, arithOperator, String.Concat("[ Temperature  Set  Code]", " ", arithOperator, " ", System.Convert.ToString(value)), "TemperatureSetCode")
            End Set
        End Property

        Public Sub SetTemperatureSetDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TemperatureSetDescription, DbType.String, value, arithOperator, String.Concat("[ Temperature  Set  Description]", arithOperator, " ", description), "TemperatureSetDescription")
        End Sub

        Public Shadows Property TemperatureSetDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.TemperatureSetDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.TemperatureSetDescription, DbType.String, value, arithOperator, String.Concat("[ Temperature  Set  Description]", " ", arithOperator, " ", System.Convert.ToString(value)), "TemperatureSetDescription")
            End Set
        End Property

        Public Sub SetTemperatureTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TemperatureTypeCode, DbType.String, value, arithOperator, String.Concat("[ Temperature  Type  Code]", arithOperator, " ", description), "TemperatureTypeCode")
        End Sub

        Public Shadows Property TemperatureTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.TemperatureTypeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.TemperatureTypeCode, DbType.String, value, arithOperator, String.Concat("[ Temperature  Type  Code]", " ", arithOperator, " ", System.Convert.ToString(value)), "TemperatureTypeCode")
            End Set
        End Property

        Public Sub SetTemperatureTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TemperatureTypeDescription, DbType.String, value, arithOperator, String.Concat("[ Temperature  Type  Description]", arithOperator, " ", description), "TemperatureTypeDescription")
        End Sub

        Public Shadows Property TemperatureTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.TemperatureTypeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.TemperatureTypeDescription, DbType.String, value, arithOperator, String.Concat("[ Temperature  Type  Description]", " ", arithOperator, " ", System.Convert.ToString(value)), "TemperatureTypeDescription")
            End Set
        End Property

        Public Sub SetTemperatureTypeInitial(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TemperatureTypeInitial, DbType.String, value, arithOperator, String.Concat("[ Temperature  Type  Initial]", arithOperator, " ", description), "TemperatureTypeInitial")
        End Sub

        Public Shadows Property TemperatureTypeInitial(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.TemperatureTypeInitial, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.TemperatureTypeInitial, DbType.String, value, arithOperator, String.Concat("[ Temperature  Type  Initial]", " ", arithOperator, " ", System.Convert.ToString(value)), "TemperatureTypeInitial")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter whose label and parameter name both come from FieldNames.Temperature.
        ''' </summary>
        Public Sub SetTemperature(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Temperature, DbType.Decimal, value, arithOperator, String.Concat(FieldNames.Temperature, arithOperator, " ", description), FieldNames.Temperature)
        End Sub

        Public Shadows Property Temperature(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The Nothing default becomes 0D, so a stored 0 and no filter read the same.
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Temperature, Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the decimal under the current culture, so the decimal
                ' separator in the description can vary.
                SetFilter(ViewTableName, FieldNames.Temperature, DbType.Decimal, value, arithOperator, String.Concat(FieldNames.Temperature, " ", arithOperator, " ", System.Convert.ToString(value)), FieldNames.Temperature)
            End Set
        End Property

        Public Sub SetTemperatureDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Same shape as SetReceiptedDate, except the parameter name is the literal
            ' "TemperatureDate" rather than the field constant.
            SetFilter(ViewTableName, FieldNames.TemperatureDate, DbType.DateTime, value, arithOperator, String.Concat("[ Temperature  Date]", arithOperator, " ", description), "TemperatureDate")
        End Sub

        Public Shadows Property TemperatureDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue when unset, unlike the From and To getters, which return
                ' Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.TemperatureDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.TemperatureDate, DbType.DateTime, value, arithOperator, String.Concat("[ Temperature  Date]", " ", arithOperator, " ", System.Convert.ToString(value)), "TemperatureDate")
            End Set
        End Property

        Public Shadows Function HasDynamicTemperatureDate() As Boolean
            ' Checks for a dynamic parameter on the TemperatureDate key, which the fixed-date and
            ' range accessors share.
            Return HasDynamicParameter(ViewTableName, FieldNames.TemperatureDate)
        End Function

        Public Property TemperatureDateDynamicParameterTypeID As String
            Get
                Dim dynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.TemperatureDate)
                If dynamicFilterParameter Is Nothing Then Return String.Empty
                Return dynamicFilterParameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Passes the literal "TemperatureDate" as parameter name, matching the fixed-date
                ' setters for this field.
                SetDynamicFilter(ViewTableName, FieldNames.TemperatureDate, DbType.DateTime, value, "TemperatureDate")
            End Set
        End Property

        Public Shadows Sub SetTemperatureDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both TemperatureDate bounds, with ToShortDateString descriptions in the current
            ' culture.
            SetDateRange(ViewTableName, FieldNames.TemperatureDate, fromDate, toDate, String.Concat("[ Temperature  Date]", " >= ", fromDate.ToShortDateString), String.Concat("[ Temperature  Date]", " <= ", toDate.ToShortDateString))
        End Sub

        Public Shadows Property FromTemperatureDate As Date
            Get
                ' Lower bound read under the GetFromParameterName name. Constants.EmptyDateValue
                ' when unset.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.TemperatureDate, GetFromParameterName(FieldNames.TemperatureDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.TemperatureDate, DbType.DateTime, value, ">=", String.Concat("[ Temperature  Date]", " >= ", value.ToShortDateString), GetFromParameterName(FieldNames.TemperatureDate))
            End Set
        End Property

        Public Shadows Property ToTemperatureDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.TemperatureDate, GetToParameterName(FieldNames.TemperatureDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Upper bound written with "<=" under the GetToParameterName name, so it sits
                ' beside the lower bound and any single value.
                SetFilter(ViewTableName, FieldNames.TemperatureDate, DbType.DateTime, value, "<=", String.Concat("[ Temperature  Date]", " <= ", value.ToShortDateString), GetToParameterName(FieldNames.TemperatureDate))
            End Set
        End Property

        Public Sub SetInwardsReceiptId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Integer id filter labelled "Inwards Receipt". Value 12 with description "IR12" gives
            ' "Inwards Receipt= IR12".
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, String.Concat("Inwards Receipt", arithOperator, " ", description), FieldNames.InwardsReceiptId)
        End Sub

        Public Shadows Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no InwardsReceiptId filter is stored, and ignores arithOperator.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, String.Concat("Inwards Receipt", " ", arithOperator, " ", System.Convert.ToString(value)), FieldNames.InwardsReceiptId)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs. Otherwise each read creates a new InwardsReceipt and
        ''' calls FetchListForComboControl, with no caching here.
        ''' </summary>
        Public ReadOnly Property InwardsReceipt_DataSource As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New InwardsReceipt(mSysArgs).FetchListForComboControl()
            End Get
        End Property

#End Region

    End Class

End Class
