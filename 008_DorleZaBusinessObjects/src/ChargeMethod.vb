' Holds one ChargeMethod row and the id tables that the cost screens use to choose charge methods.
' A record is loaded through OpenRecord, a filter, RecordData or a list method, and edited through
' properties that write straight into mDataRow. SaveRecord then validates it, runs an INSERT or a
' timestamp-guarded UPDATE, and reads back the identity and row version. mbIsNew, OldId and
' ConcurTimeStamp tie these steps together: OldId names the row the UPDATE targets, and the held
' timestamp must still match for the UPDATE to touch anything. ChargeMethodIndex values double as
' ChargeMethodID keys, so the fixed lists and combo helpers filter rows by them directly.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.SqlClient
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Wraps one ChargeMethod row held in mDataRow. Windows and Windows server clients route saves,
''' deletes, lists and generic calls through DalvaVanProvider; other clients build SQL here. A
''' new column must be added to mDataTableInit, FieldNames, every SELECT string, the INSERT, the
''' parameters and GetPropertysFieldName.
''' </summary>
<DataContract()>
Public Class ChargeMethod
    Inherits BaseBusinessClass

    ''' <summary>
    ''' DISPLAY_FIELDNAME is both the column name and the property name of the description.
    ''' GetPropertysFieldName, DisplayMember, the save parameter name and the data column all key on
    ''' this one constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ChargeMethodDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords in NewCommon, so it appears in delete messages such as "Charge
    ''' Method is currently assigned to ...".
    ''' </summary>
    Public Const ClassNameToText As String = "Charge Method"
    Public Const TABLE_NAME As String = "[dbo].[ChargeMethod]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added as a validation error against ConcurTimeStamp when IsTimeStampCurrent finds that the
    ''' stored row version no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by ListAsDataTable for non-Windows clients. The aliases containing spaces become the
    ''' DataTable column names, while ChargeMethodID keeps its raw name. The filter's WHERE text and
    ''' LIST_SQL_ORDER_BY are passed alongside it to CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ChargeMethodID, ChargeMethodCode As [Charge Method Code], ChargeMethodDescription As [Charge Method Description] FROM [dbo].[ChargeMethod]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ChargeMethodDescription"

    ''' <summary>
    ''' Creates an Instance Of FilterArguments that is specific to this Class
    ''' </summary>
    ''' <returns>Returns an Instance of FilterArguments</returns>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        ' Returns the nested FilterArguments class below. Its constructor registers the default
        ' DeletedDate parameter, so base-class code that asks for a filter through this method
        ' gets that parameter too.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Gets the field name of the specified property/method
    ''' </summary>
    ''' <param name="m">Member Info object</param>
    ''' <returns>Field Name</returns>
    Public Shared Overloads Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Translates a property name into its column for filter expressions. Only "ID" differs,
        ' mapping to ChargeMethodID; each other supported name matches its column. A name not
        ' listed here, such as DeductionTypes, throws NotSupportedException, so a new filterable
        ' property needs its own Case.
        Select Case m.Name
            Case "ID" : Return "ChargeMethodID"
            Case "ChargeMethodCode" : Return "ChargeMethodCode"
            Case ChargeMethod.DISPLAY_FIELDNAME : Return ChargeMethod.DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "IsPurchaseOrderMethod" : Return "IsPurchaseOrderMethod"
            Case "IsPackrunMethod" : Return "IsPackrunMethod"
            Case "IsDespatchMethod" : Return "IsDespatchMethod"
            Case "IsCreditChargeMethod" : Return "IsCreditChargeMethod"
            Case "IsPaymentAccountChargeMethod" : Return "IsPaymentAccountChargeMethod"
            Case "IsDebitChargeMethod" : Return "IsDebitChargeMethod"
            Case "IsWeightBased" : Return "IsWeightBased"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' These values are used as ChargeMethodID keys: the combo helpers pass lists of them to the
    ''' Ids filter on ChargeMethodID. The values are not contiguous. FlatRate sits below Undefined
    ''' at -1, and 14 has no member.
    ''' </summary>
    Enum ChargeMethodIndex
        Undefined = 0
        FlatRate = -1
        PerUnitPacked = 1
        PerKgPacked = 2
        PerUnitSold = 3
        PerKgSold = 4
        PercentageofSales = 5
        PercentageofPacked = 6
        FlatCharge = 7
        OoTCalculation = 8
        PerPalletSpace = 9
        PerPallet = 10
        PerLoad = 11
        PerCountPacked = 12
        PerCountSold = 13
        PercentageOfPurchase = 15
        PerKgReceived = 16
        PerUnitReceived = 17
        PerUnitFromPackrun = 18
        PerKgFromPackrun = 19
        PerCountFromPackrun = 20
        SmallPackrun = 21
        PoorQuality = 22
        PerTCE = 23
        PerCount = 24
        PerPackTipped = 25
        PerPalletTipped = 26
        PerCountTipped = 27
        PerTCETipped = 28
        PerKGTipped = 29
        PerPackPacked = 30
        PerTCEPacked = 31
        DespatchPack = 32
        Despatchkg = 33
        DespatchCount = 34
        Despatchtce = 35
        DespatchPallets = 36
        FairTradeDespatchPack = 37
        CreditedPack = 38
        CreditedPallet = 39
        Creditedkg = 40
        Creditedtce = 41
        CreditedCount = 42
        DebitedPack = 43
        DebitedPallet = 44
        Debitedkg = 45
        Debitedtce = 46
        DebitedCount = 47
        PercentageOfFob = 48
        ' Payment pool cost-type methods: values not given by any caller.
        SalesPercentWeighted = 101
        PerWeightHandler = 102
        UnitsAndTypesDummy = 103
        Total = 104
        PerKilo = 105
        PackPerKilo = 106
        PerCarton = 107
        BinPerCarton = 108
        FruitPerPackBaseCost = 109
        FruitPerPackEntirePool = 110
        GrossSales = 111
        GrossWeight = 112
        NetWeight = 113
        CartonsProduced = 114
        CartonsProducedAskConfigure = 115
        GrowerCartonsProduced = 116
        Coldstore = 117
        Coldstore82 = 118
        LocalArrangement = 119 ' value not given by any caller
    End Enum

    ''' <summary>
    ''' The charge methods as the cost calculators name them (constants, for case labels), valued as the
    ''' ChargeMethodIndex rows that the purchase order, payment account and sale-related method lists below offer.
    ''' </summary>
    Public NotInheritable Class ChargeMethodEnum
        ''' <summary>
        ''' Several constants share a value. PalletTCE and WeightTCE are both PerTCE (23), so code
        ''' that switches on these constants cannot tell the two apart by value.
        ''' </summary>
        Public Const PercentGrossWholesale As Integer = ChargeMethodIndex.PercentageOfPurchase
        Public Const Kilograms As Integer = ChargeMethodIndex.PerKgReceived
        Public Const Units As Integer = ChargeMethodIndex.PerUnitReceived
        Public Const Physical As Integer = ChargeMethodIndex.PerPallet
        Public Const PalletCount As Integer = ChargeMethodIndex.PerCount
        Public Const PalletTCE As Integer = ChargeMethodIndex.PerTCE
        ''' <summary>
        ''' Pallets maps to PerUnitSold (3) and WeightNett to PerKgSold (4), so the numbers behind
        ''' these names are the sold-unit and sold-kg rows.
        ''' </summary>
        Public Const Pallets As Integer = ChargeMethodIndex.PerUnitSold
        Public Const WeightNett As Integer = ChargeMethodIndex.PerKgSold
        Public Const WeightTCE As Integer = ChargeMethodIndex.PerTCE
        Public Const PercentageOfDifferenceBetweenInvoiceTotalAndFob As Integer = ChargeMethodIndex.PercentageOfFob
    End Class

    ''' <summary>
    ''' The charge methods as the service invoice lines name them, valued as their ChargeMethodIndex rows.
    ''' </summary>
    Enum ChargeMethodTypeIndex
        ''' <summary>
        ''' Each member equals the ChargeMethodIndex value it names: PerKg is PerKgPacked (2) and
        ''' PalletWarehouse is PerPallet (10). Casting between the two enums therefore keeps the id.
        ''' </summary>
        PerKg = ChargeMethodIndex.PerKgPacked
        PerPack = ChargeMethodIndex.PerPackPacked
        PercentagePoorQuality = ChargeMethodIndex.PoorQuality
        SmallPackrunCharge = ChargeMethodIndex.SmallPackrun
        PalletSpace = ChargeMethodIndex.PerPalletSpace
        PalletWarehouse = ChargeMethodIndex.PerPallet
        FixedValue = ChargeMethodIndex.FlatCharge
        ManualEntered = 49 ' value not given by any caller
        DespatchFreight = 50 ' value not given by any caller
    End Enum


    ''' <summary>
    ''' Builds a new list on each read, holding PercentageOfFob (48) and PercentageofSales (5).
    ''' Callers may change the returned list without affecting later reads.
    ''' </summary>
    Public Shared ReadOnly Property SaleRelatedChargeMethods() As List(Of Integer)
        Get
            Dim charge As New List(Of Integer)
            charge.Add(ChargeMethodIndex.PercentageOfFob)
            charge.Add(ChargeMethodIndex.PercentageofSales)
            Return charge
        End Get
    End Property

    ''' <summary>
    ''' Like the other operational-cost lists, this is rebuilt on each read. The ids are -1, 25, 26,
    ''' 27, 28, 29, 30, 31, 12 and 2. FlatRate (-1) starts every one of these lists, so
    ''' concatenating them repeats it.
    ''' </summary>
    Public Shared ReadOnly Property PackrunOperationalCostChargeMethods() As List(Of Integer)
        Get
            Return New System.Collections.Generic.List(Of Integer)({
                ChargeMethodIndex.FlatRate,
                ChargeMethodIndex.PerPackTipped,
                ChargeMethodIndex.PerPalletTipped,
                ChargeMethodIndex.PerCountTipped,
                ChargeMethodIndex.PerTCETipped,
                ChargeMethodIndex.PerKGTipped,
                ChargeMethodIndex.PerPackPacked,
                ChargeMethodIndex.PerTCEPacked,
                ChargeMethodIndex.PerCountPacked,
                ChargeMethodIndex.PerKgPacked
                })
        End Get
    End Property

    ''' <summary>
    ''' The ids are -1, 32, 33, 36, 34, 35, 37, 48 and 5. This is the only list here that holds
    ''' FairTradeDespatchPack (37), which FetchListForComboControlForOperationalCost takes out when
    ''' fair trade is off.
    ''' </summary>
    Public Shared ReadOnly Property DespatchOperationalCostChargeMethods() As List(Of Integer)
        Get
            Return New System.Collections.Generic.List(Of Integer)({
                ChargeMethodIndex.FlatRate,
                ChargeMethodIndex.DespatchPack,
                ChargeMethodIndex.Despatchkg,
                ChargeMethodIndex.DespatchPallets,
                ChargeMethodIndex.DespatchCount,
                ChargeMethodIndex.Despatchtce,
                ChargeMethodIndex.FairTradeDespatchPack,
                ChargeMethodIndex.PercentageOfFob,
                ChargeMethodIndex.PercentageofSales
                })
        End Get
    End Property

    ''' <summary>
    ''' The ids are -1, 39, 38, 42, 40, 41, 48 and 5. The two percentage methods at the end also
    ''' appear in the despatch and debit lists.
    ''' </summary>
    Public Shared ReadOnly Property CreditOperationalCostChargeMethods() As List(Of Integer)
        Get
            Return New System.Collections.Generic.List(Of Integer)({
                ChargeMethodIndex.FlatRate,
                ChargeMethodIndex.CreditedPallet,
                ChargeMethodIndex.CreditedPack,
                ChargeMethodIndex.CreditedCount,
                ChargeMethodIndex.Creditedkg,
                ChargeMethodIndex.Creditedtce,
                ChargeMethodIndex.PercentageOfFob,
                ChargeMethodIndex.PercentageofSales
                })
        End Get
    End Property

    ''' <summary>
    ''' The ids are -1, 44, 43, 47, 45, 46, 48 and 5, following the credit list with the Debited
    ''' rows in place of the Credited ones.
    ''' </summary>
    Public Shared ReadOnly Property DebitOperationalCostChargeMethods() As List(Of Integer)
        Get
            Return New System.Collections.Generic.List(Of Integer)({
                ChargeMethodIndex.FlatRate,
                ChargeMethodIndex.DebitedPallet,
                ChargeMethodIndex.DebitedPack,
                ChargeMethodIndex.DebitedCount,
                ChargeMethodIndex.Debitedkg,
                ChargeMethodIndex.Debitedtce,
                ChargeMethodIndex.PercentageOfFob,
                ChargeMethodIndex.PercentageofSales
                })
        End Get
    End Property


    ''' <summary>
    ''' The ids are -1, 23, 3 and 4, the same rows that ChargeMethodEnum names PalletTCE/WeightTCE,
    ''' Pallets and WeightNett.
    ''' </summary>
    Public Shared ReadOnly Property PaymentAccountOperationalCostChargeMethods() As List(Of Integer)
        Get
            Return New System.Collections.Generic.List(Of Integer)({
                 ChargeMethodIndex.FlatRate,
                ChargeMethodIndex.PerTCE,
                ChargeMethodIndex.PerUnitSold,
                ChargeMethodIndex.PerKgSold
                })
        End Get
    End Property
#Region "Public Overrides Properties"

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the Business Object description as Charge Method Code
    ''' </summary>
    ''' <remarks>Used to assist when deleting a record with child records. By default returns the Class name in words with a blank value</remarks>
    Public Overrides Function ToString() As String
        ' Returns UniqueDescription, which comes out as ChargeMethodCode alone, so a record with
        ' code "KG" prints as "KG" in delete messages.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns the unique description of the class to use when saving/deleting etc
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sUniqueDesc As New StringBuilder
            If (sUniqueDesc.Length > 0) Then
                sUniqueDesc.Append(", ")
            End If
            sUniqueDesc.Append(Me.ChargeMethodCode)
            Return sUniqueDesc.ToString
        End Get
    End Property
    ''' <summary>
    ''' Returns the field name/property name to use when searching for a Data Object object.
    ''' </summary>
    ''' <value>Returns a field name/property name to use when searching for a Data Object object.</value>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Searches go by ChargeMethodCode, the column that ValidateRecordUsingDatabase checks
            ' for duplicates before a save.
            Return "ChargeMethodCode"
        End Get
    End Property
    ''' <summary>
    ''' Returns the primary key field name to use
    ''' </summary>
    ''' <value>Returns the primary key field name to use</value>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' The primary key and the combo value member are both ChargeMethodID. After an insert,
            ' SaveRecord fills this column from the @ReturnId output parameter.
            Return "ChargeMethodID"
        End Get
    End Property
    ''' <summary>
    ''' Returns the value field to use when binding the object through a combo control
    ''' </summary>
    ''' <value>Returns the value field to use</value>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ChargeMethodID"
        End Get
    End Property
    ''' <summary>
    ''' Returns the display field to use when binding the object through a combo control
    ''' </summary>
    ''' <value>Returns the display field to use</value>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            ' Combo controls show the description column, while ValueMember supplies the ID.
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' Returns the underlying Database Table name that this object is mapped to
    ''' </summary>
    ''' <value>Returns the underlying Database Table name</value>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Returns if the data object has been updated by another user
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region


#Region "Public Properties"

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. OpenRecord and DeleteRecord treat 0 as "not specified", and
            ' the RecordData setter uses it to mark the record as new.
            If IsDBNull(mDataRow.Item("ChargeMethodID")) Then
                Return 0
            Else
                Return mDataRow.Item("ChargeMethodID")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so reading ID immediately afterwards
            ' returns 0 through the getter.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("ChargeMethodID") = DBNull.Value
            Else
                mDataRow.Item("ChargeMethodID") = Value
            End If
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ChargeMethodCode")> _
    <DisplayName("Code")> _
    <StringLength(20)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property ChargeMethodCode() As String
        Get
            ' CStr throws on DBNull. The column defaults to "" in mDataTableInit, so a fresh row
            ' reads as an empty string instead of failing.
            Return CStr(mDataRow.Item("ChargeMethodCode"))
        End Get
        Set(ByVal value As String)
            ' Strings.Trim turns Nothing into "" and strips outer spaces, so "  KG " is stored as
            ' "KG". A code of spaces only becomes "" and fails ValidateRecord. The
            ' StringLength(20) and Required attributes are left to DataAnnotations validation;
            ' ValidateRecord only tests for empty.
            mDataRow.Item("ChargeMethodCode") = Trim(value)
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ChargeMethodDescription")> _
    <DisplayName("Description")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    Public Property ChargeMethodDescription() As String
        Get
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Trimmed the same way as the code, so a blank description reaches ValidateRecord as
            ' "". The 50-character limit is an attribute rule only.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' The column defaults to Constants.EmptyDateValue, both in mDataTableInit and in
            ' AddNew, and that value is what marks a record as not deleted.
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' The literal #12:00:00 AM# has no date part, so it equals an unset Date (01/01/0001
            ' midnight). An unset Date is stored as Constants.EmptyDateValue instead.
            If value = #12:00:00 AM# Then
                value = Constants.EmptyDateValue
            End If
            ' Any date other than EmptyDateValue marks the object deleted. Setting EmptyDateValue,
            ' as ReActivateRecord does, clears the flag again.
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default. A row that neither came from the database nor
            ' passed through AddNew reads DBNull, which is returned as an unset Date.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item("CreatedDateTime"))
            End If
        End Get
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a row that has not been saved or loaded. After a successful
            ' SQL-branch save, it holds the version read back from @ConcurTimeStamp.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Each flag property reads its column with CBool, and each column defaults to False.
    ''' GetChargeMethodsForOperationalCosts filters on this flag and on the packrun, despatch and
    ''' payment-account flags.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "IsPurchaseOrderMethod")> _
    <DisplayName("Is Purchase Order Method")> _
    <UIHint("CheckBox")> _
    Public Property IsPurchaseOrderMethod() As Boolean
        Get
            Return CBool(mDataRow.Item("IsPurchaseOrderMethod"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("IsPurchaseOrderMethod") = value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "IsPackrunMethod")> _
    <DisplayName("Is Packrun Method")> _
    <UIHint("CheckBox")> _
    Public Property IsPackrunMethod() As Boolean
        Get
            Return CBool(mDataRow.Item("IsPackrunMethod"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("IsPackrunMethod") = value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "IsDespatchMethod")> _
    <DisplayName("Is Despatch Method")> _
    <UIHint("CheckBox")> _
    Public Property IsDespatchMethod() As Boolean
        Get
            Return CBool(mDataRow.Item("IsDespatchMethod"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("IsDespatchMethod") = value
        End Set
    End Property

    ''' <summary>
    ''' The credit, debit and weight-based flags are stored and saved like the others, but no method
    ''' here filters on them.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "IsCreditChargeMethod")> _
    <DisplayName("Is Credit")> _
    <UIHint("CheckBox")> _
    Public Property IsCreditChargeMethod() As Boolean
        Get
            Return CBool(mDataRow.Item("IsCreditChargeMethod"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("IsCreditChargeMethod") = value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "IsPaymentAccountChargeMethod")> _
    <DisplayName("Is Payment Account")> _
    <UIHint("CheckBox")> _
    Public Property IsPaymentAccountChargeMethod() As Boolean
        Get
            Return CBool(mDataRow.Item("IsPaymentAccountChargeMethod"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("IsPaymentAccountChargeMethod") = value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "IsDebitChargeMethod")> _
    <DisplayName("Is Debit")> _
    <UIHint("CheckBox")> _
    Public Property IsDebitChargeMethod() As Boolean
        Get
            Return CBool(mDataRow.Item("IsDebitChargeMethod"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("IsDebitChargeMethod") = value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "IsWeightBased")> _
    <DisplayName("Is Weight Based")> _
    <UIHint("CheckBox")> _
    Public Property IsWeightBased() As Boolean
        Get
            Return CBool(mDataRow.Item("IsWeightBased"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("IsWeightBased") = value
        End Set
    End Property


#End Region

#Region "Shared Lookups"
    ''' <summary>
    ''' Runs a query on each read, through a new DeductionType that shares this object's
    ''' transaction. It passes this record's ID and CreatedDateTime. On an unsaved record the ID is
    ''' 0.
    ''' </summary>
    Public ReadOnly Property DeductionTypes() As List(Of DeductionType)
        Get
            Dim oDeductionType As New DeductionType(mSysArgs, mDbTransaction)
            Return oDeductionType.ListAsDeductionTypesByChargeMethodId(CInt(Me.ID), Me.CreatedDateTime)

        End Get
    End Property

    ''' <summary>
    ''' The values GetUnitType returns, telling whether a charge method counts kilograms, TCEs or
    ''' plain units.
    ''' </summary>
    Public Enum UnitType
        Kgs = 1
        Tces = 2
        Units = 3
    End Enum
#End Region

#Region "Public Overrides Methods"

    ''' <summary>
    ''' Replaces the row and resets OldId, so a later save cannot update an older record.
    ''' CreatedDateTime is set from the local clock, but the INSERT leaves that column out, so this
    ''' value lives only in memory until the record is reopened.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Clones this Charge Method object.
    ''' The clone is then modified to be a Charge Method new record.
    ''' </summary>
    Public Overrides Sub Clone()
        ' Every other column stays as copied, including CreatedDateTime and ConcurTimeStamp. The
        ' INSERT writes neither of them, and for inserts the timestamp parameter is output only.
        Me.mbIsNew = True                              'this ensures that the cloned record is seen as a new row to be added.
        Me.OldId = 0                       'this prevents the row from another record being updated.
        Me.mDataRow.Item("ChargeMethodID") = 0 'this prevents two Charge Method records having the same Id
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks to see if a record exists on the database with the specified id
    ''' </summary>
    ''' <param name="value">The unique ID to filter on</param>
    ''' <returns>True if exists, false otherwise</returns>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull is rejected before CInt, which would throw on it. Nothing passes CInt as 0, so it
        ' looks for a record with ID 0.
        If IsDBNull(value) Then Return False
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.RecordExists(oArgs)
    End Function

    ''' <summary>
    ''' Creates the table structure
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim datTempTable As DataTable
        Dim datTempRow As DataRow

        ' A throwaway ChargeMethod provides an empty table with this class's columns. A new row
        ' from it is handed, with the FieldNames list, to the base overload together with the
        ' caller's row.
        datTempTable = New ChargeMethod(Me.mSysArgs, Me.mDbTransaction).mDataTable
        datTempRow = datTempTable.NewRow()
        Me.InitDataRow(dataRow, datTempRow, FieldNames.ToArray())
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Uses the generic base lookup typed as Integer, matching the Int32 ChargeMethodID column.
        Return GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' The order from FieldNames.ToArray matches the column order of mDataTableInit and of the
        ' SELECT strings.
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so both Nothing and 0 get the warning. A DBNull value throws
        ' InvalidCastException at this point.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        Else
            Dim oArgs As New FilterArguments
            With oArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(oArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose ChargeMethodCode matches, through the same filter path as OpenRecord.
    ''' The filter binds the code as DbType.AnsiString.
    ''' </summary>
    Public Function OpenRecordByChargeMethodCode(ByVal chargeMethodCode As String) As IMethodResult
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .ChargeMethodCode = chargeMethodCode
        End With
        Return OpenRecordByFilterArguments(oArgs)
    End Function

    ''' <summary>
    ''' Tests for a matching code without loading the record, using the same filter shape as
    ''' OpenRecordByChargeMethodCode.
    ''' </summary>
    Public Function RecordExistsForChargeMethodCode(ByVal chargeMethodCode As String) As Boolean
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .ChargeMethodCode = chargeMethodCode
        End With
        Return RecordExists(oArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' The action chosen here is objectAdded for a new record and objectUpdated otherwise. It
    ''' drives the broadcast in both branches and, in the SQL branch, the audit entry.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mResult As IMethodResult = New MethodResult()
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.objectAdded
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.objectUpdated
        End If

        ' Windows and Windows server clients hand the whole save to DalvaVanProvider. The
        ' validation, concurrency check, audit and ID read-back in the other branch do not run
        ' in this process for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WindowsServerClient
                Dim res As New MethodResult

                ' SaveRecordData receives this object and res.ErrorMessage by reference. Any
                ' failure is reported as ServerError, with whatever message the provider wrote.
                If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), res.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return res

            Case Else
                Dim oDbCommand As Common.DbCommand

                ' Cleared first, so afterwards it is True only when the UPDATE matched no row.
                ReOpenRequired = False

                'Perform Application Validation
                errors = Me.ValidateRecord()
                'Perform Database Validation
                Me.ValidateRecordUsingDatabase(errors)
                ' Validation errors come first and stop the save. An unchanged record returns
                ' Success without running any SQL.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try
                    oDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A zero count sets ReOpenRequired and returns UpdateError, skipping the ID,
                    ' timestamp, audit and broadcast steps. With the timestamp-guarded UPDATE,
                    ' this is how a change saved by another user since loading shows up.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.UpdateError)
                    Else
                        ' Only inserts copy ReturnId into the key. For updates, the command's
                        ' SELECT just echoes @WhereId into ReturnId.
                        If mbIsNew Then
                            'Get the assigned value
                            mDataRow.Item("ChargeMethodID") = CInt(mDb.GetParameterValue(oDbCommand, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            ' The row version is read back after inserts and updates alike, so the
                            ' next UPDATE's ConcurTimeStamp comparison matches this save.
                            mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(oDbCommand, "ConcurTimeStamp")
                        End If
                        SaveRecordAudit(zalbeRexAction)
                        ' AcceptChanges makes the saved values the row's original values. It runs
                        ' after SaveRecordAudit, so anything the audit reads from the row still
                        ' sees the values held before this save.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)
                        ' OldId takes the current ID so that the next UPDATE's @WhereId names this
                        ' row. Clearing mbIsNew makes later saves build the UPDATE command.
                        Me.OldId = Me.ID
                        mbIsNew = False
                        mResult.Result = IMethodResult.MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' Exceptions become an error result and are not rethrown. The steps after the
                    ' failing one do not run, so mbIsNew stays True if an insert throws.
                    mResult = New MethodResult("Error Saving Charge Method", ex)

                End Try
                Return mResult
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WindowsServerClient
                Dim res As New MethodResult
                ' Windows clients hand the whole checked and unchecked set to the provider, which
                ' reports success or failure as a single result.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return res
            Case Else
                Dim iParentId As Integer = CType(parentId, Integer)
                Dim oArgs As New ChargeMethod.FilterArguments

                'check records to ensure they are saved against parent object
                With oArgs
                    For Each i As Integer In checkedValues
                        .ClearFilterParameters()
                        If Not Me.RecordExists(oArgs) Then
                            Me.AddNew()
                            Dim saveResult As IMethodResult = Me.SaveRecord(broadCastEvents:=False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    ' Each unchecked id that exists is removed with EnforceDelete set to True, and
                    ' the flag stays set on this object afterwards. The first failed delete is
                    ' returned at once, and later ids are not processed.
                    For Each i As Integer In unCheckedValues
                        .ClearFilterParameters()
                        .Id = i
                        If Me.RecordExists(oArgs) Then
                            'delete the record using ID.
                            Me.EnforceDelete = True
                            Dim DeleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(oArgs, False, True)
                            If DeleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return DeleteResult
                            End If
                        End If
                    Next
                End With
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' Is the object in a valid state to save.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Changes made as part of a Save
    ''' </summary>
    ''' <param name="myDb">Database reference used to save the changes</param>
    ''' <param name="bIsInsert">Specified if the save operation is an insert or update</param>
    ''' <remarks>Command type and text must be set in this method</remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only sets the timestamp
        ' parameter's direction. SaveRecord passes mbIsNew for both, so the two agree.
        Dim oDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            oDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            oDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, oDbCommand, bIsInsert)
        Return oDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sSql As New StringBuilder

        With sSql
            ' The column list and the @names that follow must pair up one to one, and each @name
            ' needs a parameter of the same name in SaveRecordDbCommandCreateAddParameters.
            ' ChargeMethodID, CreatedDateTime and ConcurTimeStamp are left out of both lists.
            .Append("INSERT INTO [dbo].[ChargeMethod](")

            .Append("ChargeMethodCode")
            .Append(", ChargeMethodDescription")
            .Append(", DeletedDate")
            .Append(", IsPurchaseOrderMethod")
            .Append(", IsPackrunMethod")
            .Append(", IsDespatchMethod")
            .Append(", IsCreditChargeMethod")
            .Append(", IsPaymentAccountChargeMethod")
            .Append(", IsDebitChargeMethod")


            .Append(", IsWeightBased")
            .Append(") VALUES(")

            .Append(" @ChargeMethodCode")
            .Append(", @ChargeMethodDescription")
            .Append(", @DeletedDate")
            .Append(", @IsPurchaseOrderMethod")
            .Append(", @IsPackrunMethod")
            .Append(", @IsDespatchMethod")
            .Append(", @IsCreditChargeMethod")
            .Append(", @IsPaymentAccountChargeMethod")
            .Append(", @IsDebitChargeMethod")


            .Append(", @IsWeightBased")
            ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY() is the key just
            ' inserted. It returns that key and the new row's version through the @ReturnId and
            ' @ConcurTimeStamp output parameters.
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ChargeMethod] WHERE ChargeMethodID= SCOPE_IDENTITY()")

        End With
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sSql As New StringBuilder
        Dim oDbCommand As System.Data.Common.DbCommand

        ' The WHERE pairs the key from OldId with the version this object holds. Example: loaded
        ' with version A, another user saves and the row moves to B, and this UPDATE then matches
        ' nothing. The second statement reads back the row's current version either way.
        With sSql
            .Append("UPDATE [dbo].[ChargeMethod] SET ")
            ' The SET list comes from SaveRecordUpdateSQLGet, and its parameter names must match
            ' those added in SaveRecordDbCommandCreateAddParameters.
            .Append(Me.SaveRecordUpdateSQLGet)
            .Append(" WHERE ChargeMethodID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ChargeMethod] WHERE ChargeMethodID=@WhereId")
        End With
        oDbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId is OldId, not ID, so an ID changed in memory does not redirect the update to
        ' another row.
        myDb.AddInParameter(oDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return oDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' The writable columns go in as inputs for both insert and update. WhereId is added only
        ' by CreateUpdateDbCommand.
        myDb.AddInParameter(myDbCommand, "ChargeMethodCode", DbType.String, Me.ChargeMethodCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ChargeMethodDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "IsPurchaseOrderMethod", DbType.Boolean, Me.IsPurchaseOrderMethod)
        myDb.AddInParameter(myDbCommand, "IsPackrunMethod", DbType.Boolean, Me.IsPackrunMethod)
        myDb.AddInParameter(myDbCommand, "IsDespatchMethod", DbType.Boolean, Me.IsDespatchMethod)
        myDb.AddInParameter(myDbCommand, "IsCreditChargeMethod", DbType.Boolean, Me.IsCreditChargeMethod)
        myDb.AddInParameter(myDbCommand, "IsPaymentAccountChargeMethod", DbType.Boolean, Me.IsPaymentAccountChargeMethod)
        myDb.AddInParameter(myDbCommand, "IsDebitChargeMethod", DbType.Boolean, Me.IsDebitChargeMethod)

        myDb.AddInParameter(myDbCommand, "IsWeightBased", DbType.Boolean, Me.IsWeightBased)
        ' The cast to SqlCommand is needed to give the parameter SqlDbType.Binary and a size. A
        ' command that is not a SqlCommand makes this cast throw InvalidCastException.
        Dim oParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' Inserts only receive the version (Output). Updates send the held version for the WHERE
        ' and get the new one back (InputOutput).
        If bIsInsert Then
            oParameter.Direction = ParameterDirection.Output
        Else
            oParameter.Direction = ParameterDirection.InputOutput
            oParameter.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is an output on both commands, but SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' In this method we will validate the values entered by the user
    ''' </summary>
    ''' <returns>return a collection of errors (if any)</returns>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        ' Both checks run, so a record missing both code and description gets two errors. Lengths
        ' are not checked here.
        Dim mErrors As New System.Collections.Generic.List(Of IValidateRecordResult)
        'check that Code is entered
        If String.IsNullOrEmpty(Me.ChargeMethodCode) Then
            mErrors.Add(New ValidateRecordResult(FieldNames.ChargeMethodCode, "Code must be specified."))
        End If
        'check that Description is entered
        If String.IsNullOrEmpty(Me.ChargeMethodDescription) Then
            mErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return mErrors
    End Function

    ''' <summary>
    ''' In this method we will validate the values entered by the user examining the datbase.
    ''' </summary>
    ''' <param name="errors">The current list of errors.</param>
    ''' <remarks>Any errors will be added to the collection of errors directly.</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        ' Counts other records with the same code; .Id("<>") leaves out this record's own ID, and
        ' for a new record (ID 0) that excludes no saved row. Example: editing ID 7 to code "KG"
        ' while ID 12 already has "KG" gives a count of 1 and the duplicate error.
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .ChargeMethodCode = Me.ChargeMethodCode
            .Id("<>") = CType(Me.ID, Integer)
        End With
        If Me.RecordCount(oArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ChargeMethodCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The concurrency result joins the same error list, so SaveRecord reports it together with
        ' the other validation errors before any SQL runs.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        ' Builds a filter on OldId and the held row version, and the base overload decides from
        ' that filter whether the stored row still carries this version.
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(oArgs)
    End Function

    ''' <summary>
    ''' Deletes the current Charge Method record on the database if it has not been updated
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim oResult As IMethodResult

        ' value.Equals(0) is True only for a boxed Integer 0. A zero of another numeric type goes
        ' on to OpenRecord, whose CInt check returns its warning. A Nothing value throws
        ' NullReferenceException here.
        If value.Equals(0) Then
            oResult = New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & Me.ClassNameAsWords & " record where ChargeMethodID has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WindowsServerClient
                    Dim res As New MethodResult
                    ' The provider receives ignoreWarnings and the current EnforceDelete flag
                    ' along with the id, and fills res.ErrorMessage on failure.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
                        If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.objectDeleted, value)
                        res.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        res.Result = IMethodResult.MethodResultStatus.ServerError
                    End If
                    Return res

                Case Else
                    Try

                        ' Opening loads the record into this object and replaces mDataRow, so the
                        ' DeletedDate test below sees the stored value.
                        oResult = Me.OpenRecord(value)

                        ' A record whose DeletedDate is already earlier than the server date
                        ' counts as deleted. Success is returned with no further work unless
                        ' EnforceDelete is set.
                        If oResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If

                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return oResult
                        Else
                            ' DeleteRecordOK is called with ignoreWarnings fixed at True, so only
                            ' its errors, such as assigned deduction types, stop the delete. The
                            ' caller's ignoreWarnings is passed on only to DeleteChildren.
                            oResult = Me.DeleteRecordOK(value, True)
                            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oResult
                            End If
                            oResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oResult
                            End If


                            Dim oArgs As New ChargeMethod.FilterArguments
                            With oArgs
                                .ClearFilterParameters()
                                .Id = CInt(value)
                            End With

                            ' The DELETE is built from an Id-only filter. Its affected-row count
                            ' is not checked, so a row already gone still ends in success.
                            Using oDbCommand As Common.DbCommand = Me.CreateDeleteDbCommand(oArgs)
                                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand)
                            End Using

                            ' The deleted flag, the audit and the broadcast happen only after the
                            ' command ran without an exception.
                            RecordIsDeleted = True
                            Me.DeleteRecordAudit()
                            If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.objectDeleted, value)

                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                        End If

                    Catch ex As Exception
                        If TypeOf ex Is SqlException Then
                            If DirectCast(ex, SqlException).Number = 547 Then
                                'Foreign Key Violation
                                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            End If
                        End If
                        ' Any other exception, including SqlExceptions with other numbers, becomes
                        ' a generic error result that carries ex.Message.
                        Return New MethodResult("Error Deleting 'Charge Method' Record: " & ex.Message, ex)
                    End Try
            End Select

        End If

        Return oResult
    End Function

    ''' <summary>
    ''' This method is called prior to the record being deleted and raises a warning if it cannot be deleted
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings">True to ignore any warning messages, false otherwise</param>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Warning, so on the Windows path a provider refusal keeps Warning status along
        ' with the provider's error and warning messages.
        Dim oResult As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WindowsServerClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, oResult.ErrorMessage, oResult.WarningMessage, ignoreWarnings) Then
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return oResult

            Case Else
                Dim cClassNameAsWords As String = Me.ClassNameAsWords
                Dim oDeductionType As New DeductionType(mSysArgs, mDbTransaction)
                ' Counts deduction types still linked to this charge method as of the local
                ' Date.Now. For example, 3 links add one error line mentioning the count 3 and
                ' leave the status at Warning.
                Dim iChildCount As Integer = oDeductionType.RecordCountByChargeMethodId(CInt(value), Date.Now)
                If iChildCount > 0 Then
                    oResult.ErrorMessage &= cClassNameAsWords & " is currently assigned to " & iChildCount & " " & oDeductionType.ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
                End If
                ' Errors return before ignoreWarnings is looked at, so assigned deduction types
                ' block the delete even when warnings are ignored.
                If Len(oResult.ErrorMessage) > 0 Then
                    Return oResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(oResult.WarningMessage) > 0 Then
                    Return oResult
                End If
                oResult.Result = IMethodResult.MethodResultStatus.Success
                Return oResult

        End Select


    End Function

    ''' <summary>
    ''' Deletes multiple records passing back a list of error / warning messages
    ''' </summary>
    ''' <param name="ids">Array of object Ids</param>
    ''' <param name="broadCastEvents">True to broadcast events for each object deleted, false otherwise</param>
    ''' <param name="ignoreWarnings">True to ignore warnings, false otherwise</param>
    ''' <returns>Method Result Object</returns>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a fresh ChargeMethod built from mSysArgs alone, without mDbTransaction, to the
        ' base overload together with the ids and flags.
        Return DeleteRecordsByIds(New ChargeMethod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all Charge Method records on the database v. quickly based on the selection criteria passed
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim oArgs As New FilterArguments
        ' Adds no filter beyond the default DeletedDate parameter that the FilterArguments
        ' constructor registers.
        Return Me.DeleteRecordsByFilterArguments(oArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete all direct child records in the database
    ''' </summary>
    ''' <param name="value">Database id of this data object.  Used to identify child records required for deletion.</param>
    ''' <param name="broadCastEvents">True to broadcast events for each child object deleted, false otherwise</param>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No child table is deleted here. Deduction types are handled only by the count check
            ' in DeleteRecordOK.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Charge Method", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim o As New FilterArguments
        If EnforceDelete Then
            o.ClearFilterParameters()
        End If
        Return o
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        Dim mResult As IMethodResult

        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        ' A separate ChargeMethod on the same transaction does the open and the save, so this
        ' object's own row is left unchanged. Failures throw InvalidOperationException rather than
        ' returning a result.
        Dim oChargeMethod As New ChargeMethod(mSysArgs, mDbTransaction)
        mResult = oChargeMethod.OpenRecord(value)
        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New System.InvalidOperationException(mResult.ErrorMessage)
        End If
        ' The child lookup uses a date one minute before the parent's stored DeletedDate. A parent
        ' deleted at 10:30 looks up deduction types with 10:29.
        Dim enDeletedDateTime As Date = oChargeMethod.DeletedDate.AddMinutes(-1)
        With oChargeMethod
            .DeletedDate = Constants.EmptyDateValue
            mResult = .SaveRecord
        End With
        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New System.InvalidOperationException(mResult.ErrorMessage)
        End If

        ' Children are reactivated only after the parent saved successfully, because a failed save
        ' throws before this line.
        Me.ReActivateChildRecords(value, enDeletedDateTime)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
        Dim oDeductionType As New DeductionType(mSysArgs, mDbTransaction)
        Dim oDeductionTypes As List(Of DeductionType)

        ' Lists the deduction types for this id and date, then reactivates each one by its own ID.
        ' The loop variable reuses oDeductionType, so each call runs on the list item.
        oDeductionTypes = oDeductionType.ListAsDeductionTypesByChargeMethodId(CInt(value), originalDeletedDate)
        For Each oDeductionType In oDeductionTypes
            oDeductionType.ReActivateRecord(oDeductionType.ID)
        Next
    End Sub

#End Region


#Region "IQueryable"

    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of ChargeMethod)
        Dim oItems As New List(Of ChargeMethod)

        Dim datTable As DataTable
        Dim oChargeMethod As ChargeMethod
        Dim sSQLSelect As String
        Dim sSQLWhere As String

        ' Reads the full column set with the caller's filter and loads each row into its own
        ' ChargeMethod on this transaction through OpenRecordByDataRow. There is no client-type
        ' branch, so the query runs directly for Windows clients too.
        sSQLSelect = "SELECT  ChargeMethodID, ChargeMethodCode, ChargeMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderMethod, IsPackrunMethod, IsDespatchMethod, IsCreditChargeMethod, IsPaymentAccountChargeMethod, IsDebitChargeMethod, IsWeightBased FROM [dbo].[ChargeMethod]"

        sSQLWhere = String.Empty
        Using oDbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        For Each oDataRow As DataRow In datTable.Rows
            oChargeMethod = New ChargeMethod(mSysArgs, mDbTransaction)
            oChargeMethod.OpenRecordByDataRow(oDataRow)
            oItems.Add(oChargeMethod)
        Next
        Return oItems

    End Function

    Public Function ChargeMethods() As IQueryable(Of ChargeMethod)
        ' A new FilterArguments means only its default DeletedDate parameter applies.
        Return ChargeMethods(New FilterArguments)
    End Function
    Private Function ChargeMethods(ByVal filterArgs As IFilterArguments) As IQueryable(Of ChargeMethod)
        Dim oItems As New List(Of ChargeMethod)

        Dim datTable As DataTable
        Dim oChargeMethod As ChargeMethod
        Dim sSQLSelect As String
        Dim sSQLWhere As String

        sSQLSelect = "SELECT  ChargeMethodID, ChargeMethodCode, ChargeMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderMethod, IsPackrunMethod, IsDespatchMethod, IsCreditChargeMethod, IsPaymentAccountChargeMethod, IsDebitChargeMethod, IsWeightBased FROM [dbo].[ChargeMethod]"

        sSQLWhere = String.Empty
        Using oDbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        For Each oDataRow As DataRow In datTable.Rows
            oChargeMethod = New ChargeMethod(mSysArgs, mDbTransaction)
            oChargeMethod.OpenRecordByDataRow(oDataRow)
            oItems.Add(oChargeMethod)
        Next
        ' Every matching row is loaded first. The IQueryable wraps an in-memory array, so LINQ
        ' operators the caller adds run in memory and do not change the SQL.
        Return oItems.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns the Charge Method records based on the criteria specified in the Filter Argument
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments.  Note the object created must be of type FilterArguments otherwise the method will be ignored.</param>
    ''' <returns>Results of the Query in the form of a DataTable</returns>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sSQLSelect As String
        Dim sSQLOrderBy As String
        Dim sSQLGroupBy As String
        Dim sSQLWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WindowsServerClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)

            Case Else
                ' Only the empty string is supported. VB string comparison treats Nothing as equal
                ' to "", so Nothing also gets LIST_SQL, and any other value throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSQLSelect = LIST_SQL
                        sSQLOrderBy = LIST_SQL_ORDER_BY
                        sSQLGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter's parameter list and passed, with the
                ' select, order and group pieces, to CreateCommand.
                sSQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using oDbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                    sSQLSelect,
                    sSQLWhere,
                    sSQLOrderBy,
                    sSQLGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
                End Using
        End Select


    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' This function returns the Charge Method values as a DataTable ready to be bound to a combo column 
    ''' </summary>
    ''' <param name="filterArgs">Filter Arguments</param>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String
        Dim sOrderBySql As String
        Dim sGroupBySql As String
        Dim sWhereSql As String

        ' There is no client-type branch here, so Windows clients also run this SQL directly. The
        ' same "" rule as ListAsDataTable applies, and rows come back as ID, Code and Description,
        ' sorted by code and then description.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBySql = ""
                sOrderBySql = ""
                sSQL = "SELECT  [dbo].[ChargeMethod].ChargeMethodID As [ID], [dbo].[ChargeMethod].ChargeMethodCode AS [Code], [dbo].[ChargeMethod].ChargeMethodDescription AS [Description] FROM [dbo].[ChargeMethod]"
                sOrderBySql = " ORDER BY [dbo].[ChargeMethod].ChargeMethodCode ASC, [dbo].[ChargeMethod].ChargeMethodDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQL, sWhereSql, sOrderBySql, sGroupBySql)
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Checks whether the row's ChargeMethodCode is unique within datTable. The field name goes
        ' through GetMappedFieldNames first, so the comparison uses the mapped column name.
        Dim mFieldNames() As String = {FieldNames.ChargeMethodCode}
        mFieldNames = GetMappedFieldNames(mFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mFieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, sOrderBySql)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim sSelectSql As String
        Dim sGroupBySql As String

        ' A Nothing filter becomes a new FilterArguments, so its default DeletedDate parameter
        ' applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The aliases repeat the properties' DisplayName texts, such as [Is Credit] for
                ' IsCreditChargeMethod. CreatedDateTime is not selected.
                sSelectSql = "SELECT [dbo].[ChargeMethod].ChargeMethodID AS [ID], [dbo].[ChargeMethod].ChargeMethodCode AS [Code], [dbo].[ChargeMethod].ChargeMethodDescription AS [Description], [dbo].[ChargeMethod].DeletedDate AS [Deleted Date], [dbo].[ChargeMethod].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ChargeMethod].IsPurchaseOrderMethod AS [Is Purchase Order Method], [dbo].[ChargeMethod].IsPackrunMethod AS [Is Packrun Method], [dbo].[ChargeMethod].IsDespatchMethod AS [Is Despatch Method], [dbo].[ChargeMethod].IsCreditChargeMethod AS [Is Credit], [dbo].[ChargeMethod].IsPaymentAccountChargeMethod AS [Is Payment Account], [dbo].[ChargeMethod].IsDebitChargeMethod AS [Is Debit], [dbo].[ChargeMethod].IsWeightBased AS [Is Weight Based] FROM [dbo].[ChargeMethod] "
                sGroupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, sSelectSql, sWhereSql, orderBySql, sGroupBySql)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WindowsServerClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
            Case Else
                ' Non-Windows clients have no named data sets: each fetchName reaches Case Else
                ' and throws NotImplementedException.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WindowsServerClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
            Case Else
                ' Each methodName sets errmsg and returns False; nothing is thrown.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WindowsServerClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsChargeMethods() As List(Of ChargeMethod)
        ' Passes Nothing as the filter to CreateCommand. ListAsChargeMethodsByDeletedDate is the
        ' caller that supplies a filter to the private overload.
        Return ListAsChargeMethods(Nothing)
    End Function
    Private Function ListAsChargeMethods(filterArgs As IFilterArguments) As List(Of ChargeMethod)
        Dim oItems As New List(Of ChargeMethod)

        Dim datTable As DataTable
        Dim oChargeMethod As ChargeMethod
        Dim sSQLSelect As String
        Dim sSQLWhere As String

        sSQLSelect = "SELECT  ChargeMethodID, ChargeMethodCode, ChargeMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderMethod, IsPackrunMethod, IsDespatchMethod, IsCreditChargeMethod, IsPaymentAccountChargeMethod, IsDebitChargeMethod, IsWeightBased FROM [dbo].[ChargeMethod]"

        sSQLWhere = String.Empty
        Using oDbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        For Each oDataRow As DataRow In datTable.Rows
            oChargeMethod = New ChargeMethod(mSysArgs, mDbTransaction)
            oChargeMethod.OpenRecordByDataRow(oDataRow)
            oItems.Add(oChargeMethod)
        Next
        Return oItems
    End Function

    Public Function ListAsChargeMethodsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of ChargeMethod)
        Dim oItems As New List(Of ChargeMethod)

        Dim datTable As DataTable
        Dim oChargeMethod As ChargeMethod
        ' The base query returns the chosen columns as a DataTable, and each row is loaded into
        ' its own ChargeMethod by OpenRecordByDataRow.
        datTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each oDataRow As DataRow In datTable.Rows
            oChargeMethod = New ChargeMethod(mSysArgs, mDbTransaction)
            oChargeMethod.OpenRecordByDataRow(oDataRow)
            oItems.Add(oChargeMethod)
        Next

        Return oItems

    End Function


    ''' <summary>
    ''' Each ByDeletedDate helper sets DeletedDate("&gt;=") to the given date on a new
    ''' FilterArguments, selecting records whose DeletedDate is on or after it. It then hands that
    ''' filter to the matching list or count method.
    ''' </summary>
    Public Function ChargeMethodsByDeletedDate(ByVal value As Date) As IQueryable(Of ChargeMethod)
        Dim oArgs As New FilterArguments
        oArgs.DeletedDate(">=") = value
        Return ChargeMethods(oArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim oArgs As New FilterArguments
        oArgs.DeletedDate(">=") = value
        Return ListAsDataTable(oArgs)
    End Function
    Public Function ListAsChargeMethodsByDeletedDate(ByVal value As Date) As List(Of ChargeMethod)
        Dim oArgs As New FilterArguments
        oArgs.DeletedDate(">=") = value
        Return ListAsChargeMethods(oArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim oArgs As New FilterArguments
        oArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(oArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim oArgs As New FilterArguments
        oArgs.DeletedDate(">=") = value
        Return RecordCount(oArgs)
    End Function

#End Region

#Region "New"

    ''' <summary>
    ''' Creates a new instance of a Charge Method object class
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Sets the system arguments which identify the dataase, user and its correct shared settings.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    ''' <summary>
    ''' Sets the database transaction
    ''' </summary>
    ''' <param name="transaction">Database transaction.</param>
    ''' <remarks>This needs to be called before the OpenRecord method is called to avpid threading issues.  If a threading issue occurs use the syncronise method.</remarks>
    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    ''' <summary>
    ''' Sets the system arguments which identify the dataase, user and its correct shared settings.
    ''' </summary>
    ''' <param name="sysArgs">System arguments that define the database connnection, user and shared settings.</param>
    ''' <param name="transaction">Database transaction.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub

#End Region

#Region "Common"

    ''' <summary>
    ''' Groups together commands common to instantiating New
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        'If you want to use a Description for identification purposes in an error message set it here by default it will be set to the table name with out the underscores.
        Me.ClassNameAsWords = ClassNameToText
        'If this object has a Deleted field then set the property accordingly, default is False.
        UsesDeletedDate = True

    End Sub
    Public Overrides Function GetOpenRecordSelect() As String
        ' Same column list and order as FieldNames.OpenRecordSelect, the list SELECTs and
        ' mDataTableInit.
        Return "SELECT  ChargeMethodID, ChargeMethodCode, ChargeMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderMethod, IsPackrunMethod, IsDespatchMethod, IsCreditChargeMethod, IsPaymentAccountChargeMethod, IsDebitChargeMethod, IsWeightBased FROM [dbo].[ChargeMethod]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A Nothing row is created first through NewData, so the dictionary has a row to fill.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(Value, Me.mDataRow)
            ' OldId, mbIsNew and RecordIsDeleted are derived again from the copied values. An
            ' incoming ID of 15 gives OldId 15 and an UPDATE on the next save; ID 0 marks the
            ' record new.
            Me.OldId = Me.ID
            mbIsNew = (CType(mDataRow.Item("ChargeMethodID"), Integer) = 0)
            RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        Dim datCol As DataColumn

        ' Builds the 13 columns with their defaults. CreatedDateTime alone has no default and
        ' stays DBNull until it is set.
        mDataTable = New DataTable
        With mDataTable
            datCol = New DataColumn("ChargeMethodID", GetType(System.Int32))
            datCol.DefaultValue = 0
            .Columns.Add(datCol)
            datCol = New DataColumn("ChargeMethodCode", GetType(System.String))
            datCol.DefaultValue = ""
            .Columns.Add(datCol)
            datCol = New DataColumn(ChargeMethod.DISPLAY_FIELDNAME, GetType(System.String))
            datCol.DefaultValue = ""
            .Columns.Add(datCol)
            datCol = New DataColumn("DeletedDate", GetType(System.DateTime))
            datCol.DefaultValue = Constants.EmptyDateValue  'flag indicates record is not deleted
            .Columns.Add(datCol)
            datCol = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(datCol)
            datCol = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            datCol.DefaultValue = Nothing
            .Columns.Add(datCol)
            datCol = New DataColumn("IsPurchaseOrderMethod", GetType(System.Boolean))
            datCol.DefaultValue = False
            .Columns.Add(datCol)
            datCol = New DataColumn("IsPackrunMethod", GetType(System.Boolean))
            datCol.DefaultValue = False
            .Columns.Add(datCol)
            datCol = New DataColumn("IsDespatchMethod", GetType(System.Boolean))
            datCol.DefaultValue = False
            .Columns.Add(datCol)
            datCol = New DataColumn("IsCreditChargeMethod", GetType(System.Boolean))
            datCol.DefaultValue = False
            .Columns.Add(datCol)
            datCol = New DataColumn("IsPaymentAccountChargeMethod", GetType(System.Boolean))
            datCol.DefaultValue = False
            .Columns.Add(datCol)
            datCol = New DataColumn("IsDebitChargeMethod", GetType(System.Boolean))
            datCol.DefaultValue = False
            .Columns.Add(datCol)

            datCol = New DataColumn("IsWeightBased", GetType(System.Boolean))
            datCol.DefaultValue = False
            .Columns.Add(datCol)
        End With
    End Sub
#End Region

#Region "Business Logic"

    ''' <summary>
    ''' Opens a new ChargeMethod on the given arguments and transaction, and returns ID, code and
    ''' description for records whose flag matches the object type.
    ''' </summary>
    Public Shared Function GetChargeMethodsForOperationalCosts(sysArgs As ISystemArguments, tran As Common.DbTransaction, Optional objectTypeId As OperationalCostObjectType.OperationalCostObjectTypeIndex = OperationalCostObjectType.OperationalCostObjectTypeIndex.Undefined) As DataTable
        Dim dt As DataTable
        Dim filterArgs As New FilterArguments

        Select Case objectTypeId
            Case OperationalCostObjectType.OperationalCostObjectTypeIndex.Packrun
                filterArgs.IsPackrunMethod("=") = True
            Case OperationalCostObjectType.OperationalCostObjectTypeIndex.PurchaseOrder
                filterArgs.IsPurchaseOrderMethod("=") = True
            Case OperationalCostObjectType.OperationalCostObjectTypeIndex.Despatch
                filterArgs.IsDespatchMethod("=") = True
            Case OperationalCostObjectType.OperationalCostObjectTypeIndex.PaymentAccount
                filterArgs.IsPaymentAccountChargeMethod("=") = True
            ' Undefined sets no flag, so only the default DeletedDate parameter filters the
            ' result. Any other object type not listed returns Nothing rather than a table.
            Case OperationalCostObjectType.OperationalCostObjectTypeIndex.Undefined
            Case Else
                Return Nothing
        End Select
        dt = RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New ChargeMethod(sysArgs, tran)) _
            .Select(Of ChargeMethod)(FieldNames.ChargeMethodId, FieldNames.ChargeMethodCode, FieldNames.ChargeMethodDescription) _
            .Execute(filterArgs, False, False)
        Return dt

    End Function

    ''' <summary>
    ''' Offers ids 2, 1, 10, 9, 11, 7, 21 and 22, limited to records whose DeletedDate is on or
    ''' after value.
    ''' </summary>
    Public Function FetchListForComboControlForServiceInvoice(value As Date) As DataTable
        Dim chargeMethods As New List(Of Integer)
        chargeMethods.Add(ChargeMethodIndex.PerKgPacked)
        chargeMethods.Add(ChargeMethodIndex.PerUnitPacked)
        chargeMethods.Add(ChargeMethodIndex.PerPallet)
        chargeMethods.Add(ChargeMethodIndex.PerPalletSpace)
        chargeMethods.Add(ChargeMethodIndex.PerLoad)
        chargeMethods.Add(ChargeMethodIndex.FlatCharge)
        chargeMethods.Add(ChargeMethodIndex.SmallPackrun)
        chargeMethods.Add(ChargeMethodIndex.PoorQuality)
        Return FetchListForComboControlByChargeMethodIds(chargeMethods, value)
    End Function
    ''' <summary>
    ''' Offers ids 2, 4, 6, 5, 1, 3, 12, 13, 20, 19, 18, 7 and 23, with the same DeletedDate limit.
    ''' </summary>
    Public Function FetchListForComboControlForCostType(value As Date) As DataTable
        Dim chargeMethods As New List(Of Integer)
        chargeMethods.Add(ChargeMethodIndex.PerKgPacked)
        chargeMethods.Add(ChargeMethodIndex.PerKgSold)
        chargeMethods.Add(ChargeMethodIndex.PercentageofPacked)
        chargeMethods.Add(ChargeMethodIndex.PercentageofSales)
        chargeMethods.Add(ChargeMethodIndex.PerUnitPacked)
        chargeMethods.Add(ChargeMethodIndex.PerUnitSold)
        chargeMethods.Add(ChargeMethodIndex.PerCountPacked)
        chargeMethods.Add(ChargeMethodIndex.PerCountSold)
        chargeMethods.Add(ChargeMethodIndex.PerCountFromPackrun)
        chargeMethods.Add(ChargeMethodIndex.PerKgFromPackrun)
        chargeMethods.Add(ChargeMethodIndex.PerUnitFromPackrun)
        chargeMethods.Add(ChargeMethodIndex.FlatCharge)
        chargeMethods.Add(ChargeMethodIndex.PerTCE)
        Return FetchListForComboControlByChargeMethodIds(chargeMethods, value)
    End Function
    Public Function FetchListForComboControlForOperationalCost(value As Date) As DataTable
        ' The base ids are -1, 15, 24, 10, 23, 17 and 16. The packrun list is added only when
        ' EnableOperationalCostsOnPackrun is on.
        Dim chargeMethods As New List(Of Integer)({ChargeMethodIndex.FlatRate,
                                                    ChargeMethodIndex.PercentageOfPurchase,
                                                    ChargeMethodIndex.PerCount,
                                                    ChargeMethodIndex.PerPallet,
                                                    ChargeMethodIndex.PerTCE,
                                                    ChargeMethodIndex.PerUnitReceived,
                                                    ChargeMethodIndex.PerKgReceived})
        ' if packrun operational costing is enabled then add packrun options.
        If Registry.AppReg(mSysArgs).EnableOperationalCostsOnPackrun Then
            chargeMethods.AddRange(ChargeMethod.PackrunOperationalCostChargeMethods)
        End If

        ' The added lists repeat ids and the duplicates are passed on unchanged. FlatRate (-1)
        ' arrives from the base list and from each added list, and PercentageOfFob (48) from three
        ' of them.
        chargeMethods.AddRange(ChargeMethod.DespatchOperationalCostChargeMethods)
        chargeMethods.AddRange(ChargeMethod.CreditOperationalCostChargeMethods)
        chargeMethods.AddRange(ChargeMethod.DebitOperationalCostChargeMethods)
        chargeMethods.AddRange(ChargeMethod.PaymentAccountOperationalCostChargeMethods)
        If Not Registry.AppReg(mSysArgs).UseFairTrade Then
            ' List.Remove drops only the first match. FairTradeDespatchPack (37) enters only
            ' through the despatch list, so one removal clears it.
            If chargeMethods.Contains(ChargeMethodIndex.FairTradeDespatchPack) Then
                chargeMethods.Remove(ChargeMethodIndex.FairTradeDespatchPack)
            End If
        End If

        Return FetchListForComboControlByChargeMethodIds(chargeMethods, value)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate &gt;= value and on ChargeMethodID in the given ids. Ids {2, 10}
    ''' return at most those two rows, sorted by code and then description, whatever the client
    ''' type.
    ''' </summary>
    Private Function FetchListForComboControlByChargeMethodIds(chargeMethodIds As List(Of Integer), value As Date) As DataTable
        Const sSQL As String = "SELECT  [dbo].[ChargeMethod].ChargeMethodID As [ID], [dbo].[ChargeMethod].ChargeMethodCode AS [Code], [dbo].[ChargeMethod].ChargeMethodDescription AS [Description] FROM [dbo].[ChargeMethod]"
        Const sOrderBySql As String = " ORDER BY [dbo].[ChargeMethod].ChargeMethodCode ASC, [dbo].[ChargeMethod].ChargeMethodDescription ASC"
        Const sGroupBySql As String = ""
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        args.Ids("=") = chargeMethodIds
        Dim sWhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
        Return FetchListForComboControl(args, sSQL, sWhereSql, sOrderBySql, sGroupBySql)
    End Function

    ''' <summary>
    ''' Kg methods map to Kgs and TCE methods to Tces; everything else counts as Units, including
    ''' PerCount (24) and the percentage methods. PerKGTipped (29) gives Kgs, Despatchtce (35) gives
    ''' Tces and PerPallet (10) gives Units.
    ''' </summary>
    Public Shared Function GetUnitType(chargeMethodId As ChargeMethodIndex) As UnitType
        Select Case chargeMethodId
            Case ChargeMethodIndex.PerKgPacked, ChargeMethodIndex.PerKgSold, ChargeMethodIndex.PerKgReceived, ChargeMethodIndex.PerKgFromPackrun, ChargeMethodIndex.PerKGTipped
                Return UnitType.Kgs
            Case ChargeMethodIndex.PerTCE, ChargeMethodIndex.PerTCETipped, ChargeMethodIndex.PerTCEPacked, ChargeMethodIndex.Despatchtce, ChargeMethodIndex.Creditedtce, ChargeMethodIndex.Debitedtce
                Return UnitType.Tces
            Case Else
                Return UnitType.Units
        End Select
    End Function
#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Each property stores a filter on one ChargeMethod column through SetFilter, with an operator
    ''' that defaults to "=". Getters read the stored value back whatever the operator, falling back
    ''' to 0, "", Date.MinValue, Nothing or False.
    ''' </summary>
    <System.Reflection.DefaultMember("Ids")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Write-only. The whole list goes to SetFilter as one value on ChargeMethodID, which is
        ''' how FetchListForComboControlByChargeMethodIds passes its id lists.
        ''' </summary>
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(ChargeMethod.TABLE_NAME, "ChargeMethodID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ChargeMethod.TABLE_NAME, "ChargeMethodID", 0)
            End Get
            Set(ByVal value As Integer)
                ' .Id("<>") = 7 records a not-equal filter on ChargeMethodID, which
                ' ValidateRecordUsingDatabase uses to leave out the record being saved.
                SetFilter(ChargeMethod.TABLE_NAME, "ChargeMethodID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ChargeMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ChargeMethod.TABLE_NAME, "ChargeMethodCode", "")
            End Get
            Set(ByVal value As String)
                ' Filters bind codes and descriptions as DbType.AnsiString, while the save
                ' parameters use DbType.String.
                SetFilter(ChargeMethod.TABLE_NAME, "ChargeMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ChargeMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ChargeMethod.TABLE_NAME, ChargeMethod.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ChargeMethod.TABLE_NAME, ChargeMethod.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ChargeMethod.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ChargeMethod.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to range on DeletedDate through the base SetDateRange, instead of a
            ' single operator filter.
            SetDateRange(ChargeMethod.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ChargeMethod.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ChargeMethod.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ChargeMethod.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(ChargeMethod.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' The row version is bound as DbType.Binary, matching the byte array held in the
                ' ConcurTimeStamp column.
                SetFilter(ChargeMethod.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property IsPurchaseOrderMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(ChargeMethod.TABLE_NAME, "IsPurchaseOrderMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ChargeMethod.TABLE_NAME, "IsPurchaseOrderMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsPackrunMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(ChargeMethod.TABLE_NAME, "IsPackrunMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ChargeMethod.TABLE_NAME, "IsPackrunMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsDespatchMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(ChargeMethod.TABLE_NAME, "IsDespatchMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ChargeMethod.TABLE_NAME, "IsDespatchMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsCreditChargeMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(ChargeMethod.TABLE_NAME, "IsCreditChargeMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ChargeMethod.TABLE_NAME, "IsCreditChargeMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsPaymentAccountChargeMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(ChargeMethod.TABLE_NAME, "IsPaymentAccountChargeMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ChargeMethod.TABLE_NAME, "IsPaymentAccountChargeMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsDebitChargeMethod(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(ChargeMethod.TABLE_NAME, "IsDebitChargeMethod", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ChargeMethod.TABLE_NAME, "IsDebitChargeMethod", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsWeightBased(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(ChargeMethod.TABLE_NAME, "IsWeightBased", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ChargeMethod.TABLE_NAME, "IsWeightBased", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Each new FilterArguments registers the default DeletedDate parameter, so the filters
            ' built in this class start with it. Many callers then call ClearFilterParameters
            ' before setting their own filters.
            MyBase.AddDefaultDeletedDateParameter(ChargeMethod.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Id and ChargeMethodId hold the same column name, so either may be used. ToArray lists the 13
    ''' columns once each, in mDataTableInit order.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ChargeMethodID"
        Public Const ChargeMethodId As String = "ChargeMethodID"
        Public Const ChargeMethodCode As String = "ChargeMethodCode"
        Public Const ChargeMethodDescription As String = "ChargeMethodDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const IsPurchaseOrderMethod As String = "IsPurchaseOrderMethod"
        Public Const IsPackrunMethod As String = "IsPackrunMethod"
        Public Const IsDespatchMethod As String = "IsDespatchMethod"
        Public Const IsCreditChargeMethod As String = "IsCreditChargeMethod"
        Public Const IsPaymentAccountChargeMethod As String = "IsPaymentAccountChargeMethod"
        Public Const IsDebitChargeMethod As String = "IsDebitChargeMethod"
        Public Const IsWeightBased As String = "IsWeightBased"
        ''' <summary>
        ''' Same text as GetOpenRecordSelect, so the two must change together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ChargeMethodID, ChargeMethodCode, ChargeMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderMethod, IsPackrunMethod, IsDespatchMethod, IsCreditChargeMethod, IsPaymentAccountChargeMethod, IsDebitChargeMethod, IsWeightBased FROM [dbo].[ChargeMethod]"

        Public Sub New()
        End Sub

        Public Shared Function ToArray() As String()
            Return New String() {ChargeMethodId, ChargeMethodCode, ChargeMethodDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderMethod, IsPackrunMethod, IsDespatchMethod, IsCreditChargeMethod, IsPaymentAccountChargeMethod, IsDebitChargeMethod, IsWeightBased}
        End Function
    End Class

#End Region

End Class
