' Keeps one row of the [dbo].[CostType] table in the inherited mDataRow and exposes each column as
' a typed property. It builds its own INSERT, UPDATE, list and combo-box SQL from the FieldNames
' constants. Queries are described by the nested FilterArguments, whose properties record a
' column, a DbType and a comparison operator that the Torvovia.Core.Data helpers turn into WHERE
' text. Save, delete, list, data-set and generic operations first test mSysArgs.ClientType: for
' SQLDirect and WindowsServiceLayer they pass the call to DalvaVanProvider, otherwise this class
' runs the SQL against mDb inside mDbTransaction. Saves track the key in OldId and compare
' ConcurTimeStamp with the stored row, so a record is loaded through AddNew, OpenRecord or the
' RecordData setter before properties are read or SaveRecord is called.
#Region " Imports "

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

''' <summary>
''' Every row-backed property reads and writes mDataRow by its FieldNames column name, so renaming a
''' column means changing the constant, OpenRecordSelect, the INSERT text, ToArray and
''' mDataTableInit together.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class CostType
    Inherits BaseBusinessClass


    ''' <summary>
    ''' Ids of rows with fixed meaning. Freight and Throughput, together with -1, make up
    ''' SystemDefinesIds, which DeleteRecordOK refuses when it runs locally. InwardsFreight,
    ''' HireageItemRefund and Throughput are always OR-ed into the combo list by
    ''' FetchListForComboControl.
    ''' </summary>
    Public Enum CostTypeIndex
        Freight = -2
        Throughput = -3
        InwardsFreight = -4
        HireageItemRefund = -5
    End Enum

    ''' <summary>
    ''' Typed filter over BaseFilterArguments. Every setter records table, column, DbType, value and
    ''' operator through SetFilter. Every getter looks the value up by table and column only and
    ''' falls back to the type's default (0, "", 0D, False, Date.MinValue or Nothing), so a getter
    ''' cannot tell which operator was used. The operator argument defaults to OPERATOR_EQUAL.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new filter starts with the inherited default deleted-date parameter for this
        ''' table; the CostType methods that want only their own conditions call
        ''' ClearFilterParameters before setting them.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(CostType.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Filters on the primary key. Setting Id("&lt;&gt;") = 7 stores CostTypeId with operator
        ''' &lt;&gt; and value 7; reading Id(...) back returns 7 whatever operator is passed, or 0
        ''' when no Id filter is stored.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = OPERATOR_EQUAL) As Integer
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.CostTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CostTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CostTypeCode(Optional arithOperator As String = OPERATOR_EQUAL) As String
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.CostTypeCode, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.CostTypeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CostTypeDescription(Optional arithOperator As String = OPERATOR_EQUAL) As String
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.CostTypeDescription, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.CostTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ChargeMethodId(Optional arithOperator As String = OPERATOR_EQUAL) As Integer
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.ChargeMethodId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.ChargeMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DefaultRate(Optional arithOperator As String = OPERATOR_EQUAL) As Decimal
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.DefaultRate, 0D)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.DefaultRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = OPERATOR_EQUAL) As Date
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stores a from/to pair for DeletedDate through SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(CostType.TABLE_NAME, CostType.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = OPERATOR_EQUAL) As Date
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(CostType.TABLE_NAME, CostType.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this to match the held timestamp bytes exactly. The getter names
        ''' its type argument explicitly because the default Nothing gives no type to infer.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = OPERATOR_EQUAL) As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(CostType.TABLE_NAME, CostType.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property IsPackingCharge(Optional arithOperator As String = OPERATOR_EQUAL) As Boolean
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.IsPackingCharge, False)
            End Get
            Set(value As Boolean)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.IsPackingCharge, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property AdjustsGrossSales(Optional arithOperator As String = OPERATOR_EQUAL) As Boolean
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.AdjustsGrossSales, False)
            End Get
            Set(value As Boolean)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.AdjustsGrossSales, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ReduceFromTotalFrieght(Optional arithOperator As String = OPERATOR_EQUAL) As Boolean
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.ReduceFromTotalFrieght, False)
            End Get
            Set(value As Boolean)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.ReduceFromTotalFrieght, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property AccountingDescription(Optional arithOperator As String = OPERATOR_EQUAL) As String
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.AccountingDescription, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.AccountingDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountingCode(Optional arithOperator As String = OPERATOR_EQUAL) As String
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.AccountingCode, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.AccountingCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountingTaxType(Optional arithOperator As String = OPERATOR_EQUAL) As String
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.AccountingTaxType, "")
            End Get
            Set(value As String)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.AccountingTaxType, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property IsCommissionCost(Optional arithOperator As String = OPERATOR_EQUAL) As Boolean
            Get
                Return MyBase.GetFilterValue(CostType.TABLE_NAME, CostType.FieldNames.IsCommissionCost, False)
            End Get
            Set(value As Boolean)
                MyBase.SetFilter(CostType.TABLE_NAME, CostType.FieldNames.IsCommissionCost, DbType.Boolean, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column names, used both as DataTable column names and as SQL identifiers. Id and CostTypeId
    ''' name the same column. AccountingDescription takes its text from DISPLAY_FIELDNAME, so the
    ''' display member and the column stay the same string.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "CostTypeId"
        Public Const CostTypeId As String = "CostTypeId"

        Public Const CostTypeCode As String = "CostTypeCode"

        Public Const CostTypeDescription As String = "CostTypeDescription"

        Public Const ChargeMethodId As String = "ChargeMethodId"

        Public Const DefaultRate As String = "DefaultRate"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const IsPackingCharge As String = "IsPackingCharge"

        Public Const AdjustsGrossSales As String = "AdjustsGrossSales"

        Public Const ReduceFromTotalFrieght As String = "ReduceFromTotalFrieght"

        Public Const AccountingDescription As String = CostType.DISPLAY_FIELDNAME

        Public Const AccountingCode As String = "AccountingCode"

        Public Const AccountingTaxType As String = "AccountingTaxType"

        Public Const IsCommissionCost As String = "IsCommissionCost"


        ''' <summary>
        ''' Selects all 15 columns in the same order as ToArray. GetOpenRecordSelect returns it, and
        ''' CostTypes and ListAsCostTypes pass it to CreateCommand as their base query.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & CostType.FieldNames.CostTypeId & ", " & CostType.FieldNames.CostTypeCode & ", " & CostType.FieldNames.CostTypeDescription & ", " & CostType.FieldNames.ChargeMethodId & ", " & CostType.FieldNames.DefaultRate & ", " & CostType.FieldNames.DeletedDate & ", " & CostType.FieldNames.CreatedDateTime & ", " & CostType.FieldNames.ConcurTimeStamp & ", " & CostType.FieldNames.IsPackingCharge & ", " & CostType.FieldNames.AdjustsGrossSales & ", " & CostType.FieldNames.ReduceFromTotalFrieght & ", " & CostType.FieldNames.AccountingDescription & ", " & CostType.FieldNames.AccountingCode & ", " & CostType.FieldNames.AccountingTaxType & ", " & CostType.FieldNames.IsCommissionCost & " FROM [dbo].[CostType]"


        ''' <summary>
        ''' Supplies the column list that InitDataRow and GetFieldNames pass on. A new column
        ''' belongs here as well as in OpenRecordSelect and mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {CostType.FieldNames.CostTypeId, CostType.FieldNames.CostTypeCode, CostType.FieldNames.CostTypeDescription, CostType.FieldNames.ChargeMethodId, CostType.FieldNames.DefaultRate, CostType.FieldNames.DeletedDate, CostType.FieldNames.CreatedDateTime, CostType.FieldNames.ConcurTimeStamp, CostType.FieldNames.IsPackingCharge, CostType.FieldNames.AdjustsGrossSales, CostType.FieldNames.ReduceFromTotalFrieght, CostType.FieldNames.AccountingDescription, CostType.FieldNames.AccountingCode, CostType.FieldNames.AccountingTaxType, CostType.FieldNames.IsCommissionCost}
        End Function

    End Class

#Region " Constants "

    ''' <summary>
    ''' DisplayMember returns this column. GetPropertysFieldName also tests for it by name, and the
    ''' LIST_SQL order uses the same column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "AccountingDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which appears in the DeleteRecord message when
    ''' no id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Cost Type"

    ''' <summary>
    ''' Bracketed, schema-qualified name. Every FilterArguments property keys its value on it, so
    ''' getters and setters must use the same text to find each other's entries.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CostType]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const OPERATOR_TOP As String = "" ' value not given by any caller: the pick list takes every row

    ''' <summary>
    ''' Default ListAsDataTable query: the id plus accounting code and description under aliases
    ''' containing spaces, sorted by description through LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CostTypeId, AccountingCode As [Accounting Code], AccountingDescription As [Accounting Description] FROM [dbo].[CostType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AccountingDescription"

#End Region


#Region " Overriden methods needing custom code. "

    ''' <summary>
    ''' Returns the typed filter, which is the type FetchList and FetchListForComboControl later
    ''' cast their argument to.
    ''' </summary>
    Public Overloads Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New CostType.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a member name to its column. Only ID is renamed, to CostTypeId. The listed names
    ''' come back unchanged because property and column share the name. Any other member, for
    ''' example UniqueDescription, throws NotSupportedException.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        Dim Name As String = m.Name
        Select Case Name
            Case "ID"
                Name = CostType.FieldNames.CostTypeId
            ' The empty cases leave the Select with Name untouched.
            Case "CostTypeCode"
            Case "CostTypeDescription"
            Case "ChargeMethodId"
            Case "DefaultRate"
            Case "DeletedDate"
            Case "CreatedDateTime"
            Case "ConcurTimeStamp"
            Case "IsPackingCharge"
            Case "AdjustsGrossSales"
            Case "ReduceFromTotalFrieght"
            Case CostType.DISPLAY_FIELDNAME
            Case "AccountingCode"
            Case "AccountingTaxType"
            Case "IsCommissionCost"
            Case Else
                Throw New NotSupportedException("Using the property '" & Name & "' in filter expressions is not supported.")
        End Select
        Return Name

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text comes from CostTypeCode alone: the builder is still empty when the separator test
    ''' runs, so no comma is added. ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New System.Text.StringBuilder

            If s.Length > 0 Then s.Append(", ")
            s.Append(CostTypeCode)

            Return s.ToString

        End Get
    End Property

    ''' <summary>
    ''' Code look-ups use the accounting code here rather than CostTypeCode.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return CostType.FieldNames.AccountingCode
        End Get
    End Property


    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return CostType.FieldNames.CostTypeId
        End Get
    End Property

    ''' <summary>
    ''' For combo binding, the value is the key and the shown text is AccountingDescription (see
    ''' DisplayMember below).
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return CostType.FieldNames.CostTypeId
        End Get
    End Property


    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return CostType.DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property TableName As String
        Get
            Return CostType.TABLE_NAME
        End Get
    End Property


    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property


    ''' <summary>
    ''' DBNull reads as 0, so a row without a key reports 0. Setting Nothing or DBNull stores DBNull
    ''' rather than 0. The value is an Object and is stored as passed into the Integer column.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(CostType.FieldNames.CostTypeId)) Then
                Return 0
            End If
            Return mDataRow(CostType.FieldNames.CostTypeId)
        End Get
        Set(ByVal Value As Object)
            If (Value Is Nothing) OrElse IsDBNull(Value) Then
                mDataRow(CostType.FieldNames.CostTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.CostTypeId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims the value, so "  AB " is stored as "AB", and the uniqueness check in
    ''' ValidateRecordUsingDatabase compares trimmed codes. VB's Trim turns Nothing into an empty
    ''' string. StringLength(10) is an attribute only; ValidateRecord checks just for an empty code.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.CostTypeCode), StringLength(10), DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property CostTypeCode() As String
        Get
            Return mDataRow(CostType.FieldNames.CostTypeCode)
        End Get
        Set(ByVal Value As String)  '                                                       Cannot be a null string.

            mDataRow(CostType.FieldNames.CostTypeCode) = Trim(Value)


        End Set
    End Property


    ''' <summary>
    ''' Trimmed on set like CostTypeCode; ValidateRecord reports an empty value.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.CostTypeDescription), StringLength(50), DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property CostTypeDescription() As String
        Get
            Return mDataRow(CostType.FieldNames.CostTypeDescription)
        End Get
        Set(ByVal Value As String)  '                                                       Cannot be a null string.

            mDataRow(CostType.FieldNames.CostTypeDescription) = Trim(Value)


        End Set
    End Property


    ''' <summary>
    ''' Foreign key into ChargeMethod. The DataTable default is -1, and the ChargeMethod property
    ''' answers -1 with a blank new ChargeMethod.
    ''' </summary>
    <DisplayName("Charge Method"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.ChargeMethodId), DataAnnotations.Required(ErrorMessage:="Charge Method is required"), DataAnnotations.UIHint("DDLChargeMethods"), RadListFilter(True, 0)>
    Public Property ChargeMethodId() As Integer
        Get
            Return mDataRow(CostType.FieldNames.ChargeMethodId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(CostType.FieldNames.ChargeMethodId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the ChargeMethod property. It is built with this object's mSysArgs and
    ''' mDbTransaction, so it reads inside the same transaction.
    ''' </summary>
    Private _chargeMethod As ChargeMethod
    ''' <summary>
    ''' Keeps the cached object in step with ChargeMethodId by reloading only when the cached ID
    ''' differs. For example, a cached record 5 and ChargeMethodId 3 lead to OpenRecord(3), while a
    ''' second read with 3 reuses it. A ChargeMethodId of -1 gives a blank new record. When the open
    ''' fails, the cache is cleared before the exception, so the next read starts afresh.
    ''' </summary>
    Public ReadOnly Property ChargeMethod As ChargeMethod
        Get
            If _chargeMethod Is Nothing Then
                _chargeMethod = New ChargeMethod(mSysArgs, mDbTransaction)
                _chargeMethod.AddNew()
            End If
            With _chargeMethod
                If CInt(.ID()) <> ChargeMethodId Then

                    If ChargeMethodId = -1 Then
                        .AddNew()
                    Else

                        Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(ChargeMethodId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _chargeMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If

                    End If
                End If
            End With

            Return _chargeMethod
        End Get
    End Property

    ''' <summary>
    ''' Stored as given. ValidateRecord does not test it, so the DataTable default of 0 saves
    ''' unchanged.
    ''' </summary>
    <DisplayName("Default Rate"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.DefaultRate), StringLength(12), DataAnnotations.Required(ErrorMessage:="Default Rate is required")>
    Public Property DefaultRate() As Decimal
        Get
            Return mDataRow(CostType.FieldNames.DefaultRate)
        End Get
        Set(ByVal Value As Decimal)


            mDataRow(CostType.FieldNames.DefaultRate) = Value


        End Set
    End Property


    ''' <summary>
    ''' DeletedDate is also the soft-delete flag. Setting Nothing (Date.MinValue) becomes
    ''' Constants.EmptyDateValue, and RecordIsDeleted is True for any other value. ReActivateRecord
    ''' undoes a deletion by setting EmptyDateValue again.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.DeletedDate), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow(CostType.FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow(CostType.FieldNames.DeletedDate) = Value
        End Set
    End Property


    ''' <summary>
    ''' Read-only. AddNew sets it to Date.Now; otherwise it arrives with the loaded row. It is not
    ''' in the INSERT column list and not sent as a parameter. DBNull reads back as Nothing, which
    ''' is Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.CreatedDateTime), DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow(CostType.FieldNames.CreatedDateTime)) Then Return Nothing
            Return mDataRow(CostType.FieldNames.CreatedDateTime)
        End Get
    End Property


    <DisplayName("Concur Time Stamp"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.ConcurTimeStamp), DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(CostType.FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return mDataRow(CostType.FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal Value As Byte())
            mDataRow(CostType.FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property


    ''' <summary>
    ''' The flag columns default to False in mDataTableInit and have no rule in ValidateRecord.
    ''' </summary>
    <DisplayName("Is Packing Charge"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.IsPackingCharge), DataAnnotations.UIHint("CheckBox")>
    Public Property IsPackingCharge() As Boolean
        Get
            Return mDataRow(CostType.FieldNames.IsPackingCharge)
        End Get
        Set(ByVal Value As Boolean)

            mDataRow(CostType.FieldNames.IsPackingCharge) = Value

        End Set
    End Property


    <DisplayName("Adjusts Gross Sales"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.AdjustsGrossSales), DataAnnotations.UIHint("CheckBox")>
    Public Property AdjustsGrossSales() As Boolean
        Get
            Return mDataRow(CostType.FieldNames.AdjustsGrossSales)
        End Get
        Set(ByVal Value As Boolean)

            mDataRow(CostType.FieldNames.AdjustsGrossSales) = Value

        End Set
    End Property


    <DisplayName("Reduce From Total Frieght"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.ReduceFromTotalFrieght), DataAnnotations.UIHint("CheckBox")>
    Public Property ReduceFromTotalFrieght() As Boolean
        Get
            Return mDataRow(CostType.FieldNames.ReduceFromTotalFrieght)
        End Get
        Set(ByVal Value As Boolean)

            mDataRow(CostType.FieldNames.ReduceFromTotalFrieght) = Value

        End Set
    End Property

    ''' <summary>
    ''' Also the DisplayMember column and the LIST_SQL sort column; trimmed on set like the other
    ''' text properties.
    ''' </summary>
    <DisplayName("Accounting Description"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.AccountingDescription), StringLength(50), DataAnnotations.Required(ErrorMessage:="Accounting Description is required")>
    Public Property AccountingDescription As String
        Get
            Return mDataRow(CostType.FieldNames.AccountingDescription)
        End Get
        Set(value As String)
            mDataRow(CostType.FieldNames.AccountingDescription) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Also the FindMember column; trimmed on set.
    ''' </summary>
    <DisplayName("Accounting Code"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.AccountingCode), StringLength(20), DataAnnotations.Required(ErrorMessage:="Accounting Code is required")>
    Public Property AccountingCode As String
        Get
            Return mDataRow(CostType.FieldNames.AccountingCode)
        End Get
        Set(value As String)
            mDataRow(CostType.FieldNames.AccountingCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Accounting Tax Type"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.AccountingTaxType), StringLength(50), DataAnnotations.Required(ErrorMessage:="Accounting Tax Type is required")>
    Public Property AccountingTaxType As String
        Get
            Return mDataRow(CostType.FieldNames.AccountingTaxType)
        End Get
        Set(value As String)
            mDataRow(CostType.FieldNames.AccountingTaxType) = Trim(value)
        End Set
    End Property

    <DisplayName("Is Commission Cost"), RadPropertyKey(CostType.TABLE_NAME, CostType.FieldNames.IsCommissionCost), DataAnnotations.UIHint("CheckBox")>
    Public Property IsCommissionCost As Boolean
        Get
            Return mDataRow(CostType.FieldNames.IsCommissionCost)
        End Get
        Set(value As Boolean)
            mDataRow(CostType.FieldNames.IsCommissionCost) = value
        End Set
    End Property

#End Region


#Region " Generated methods "

    ''' <summary>
    ''' Starts a fresh unsaved record by replacing mDataRow with the row CreateDataRow returns, so
    ''' the previous record and any pending edits are dropped. With mbIsNew True the next save is an
    ''' INSERT, and OldId 0 means there is no existing key. CreatedDateTime is stamped from the
    ''' local clock. DeletedDate is set to EmptyDateValue so the record counts as not deleted.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow(CostType.FieldNames.CreatedDateTime) = Date.Now
        mDataRow(CostType.FieldNames.DeletedDate) = Constants.EmptyDateValue


    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: the values stay, but key 0, OldId 0 and
    ''' mbIsNew True make the next SaveRecord insert a new row. ConcurTimeStamp keeps the copied
    ''' bytes; on insert that parameter is output only, so they are not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True                                                  '                   Ensures a new record is created if saved.
        OldId = 0                                                       '                   Ensures a new record is created if saved.
        mDataRow(CostType.FieldNames.CostTypeId) = 0

    End Sub

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' DBNull gives False without a query. Otherwise CInt converts the value and the filter holds
    ''' only that id; Nothing converts to 0.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim filterArgs As New CostType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With

        Return Me.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Takes a blank row from a new instance's mDataTable and hands it, with the FieldNames.ToArray
    ''' column list, to the base InitDataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newDataRow As DataRow = (New CostType(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, CostType.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Returns the id as Integer through the base generic look-up.
    ''' </summary>
    Public Overloads Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' A value that converts to 0, such as 0, Nothing or "0", fails before any query. Any other
    ''' value builds an id filter and loads the row through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        '                                                       Opens the specific record matching the Id.

        If CInt(value) = Nothing Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")

        ' ClearFilterParameters runs before Id is set, so the only condition is CostTypeId =
        ' value. DeleteRecord and ReActivateRecord load their record through here.
        Dim filterArgs As New CostType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function


    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' Unlike OpenRecord, there is no guard on an empty code; the filter is sent with the code as
    ''' passed and the base result is returned unchanged.
    ''' </summary>
    Public Function OpenRecordByCostTypeCode(costTypeCode As String) As Torvovia.Interfaces.IMethodResult
        '                                                       Opens the specific record matching the Code.

        Dim filterArgs As New CostType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CostTypeCode = costTypeCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' Uses the same filter as OpenRecordByCostTypeCode but only asks whether a row exists; this
    ''' instance's record is not replaced.
    ''' </summary>
    Public Function RecordExistsForCostTypeCode(costTypeCode As String) As Boolean
        '                                                       Indicates whether Code record exists.

        Dim filterArgs As New CostType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CostTypeCode = costTypeCode
        End With
        Return RecordExists(filterArgs)

    End Function


    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()

    End Function


    ''' <summary>
    ''' softAction is fixed from mbIsNew before anything runs, so the audit and the broadcast
    ''' describe an add for a new record and a change otherwise. The local order is: validate,
    ''' database checks, change test, execute, then copy back the key and timestamp. An exception
    ''' becomes an error result and leaves mbIsNew and OldId as they were, so a retry takes the same
    ''' path.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult


        SaveRecord = New MethodResult

        Dim softAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            softAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.add
        Else
            softAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.change
        End If

        ' Only the SQLDirect and WindowsServiceLayer client types hand the save to
        ' DalvaVanProvider. For them, the validation, uniqueness check, concurrency test and
        ' SQL below never run in this class, so a change to the Else branch does not reach
        ' those clients.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SQLDirect, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceLayer

                Dim outcome As New MethodResult
                Dim ok As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, outcome.ErrorMessage)
                If ok Then
                    If broadCastEvents Then Me.Broadcast(softAction, ID)
                    outcome.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    ' A provider failure is reported as ServiceFailure rather than Failure, which
                    ' keeps it apart from local validation results.
                    outcome.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServiceFailure
                End If
                Return outcome

            Case Else

                ' Cleared at the start, so it is True only when this save ran into a concurrency
                ' failure.
                ReOpenRequired = False

                ' Field rules and database rules are gathered into one list. If there is any
                ' error, nothing is written and the result carries every message at once.
                Dim validateErrors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(validateErrors)
                If validateErrors.Count > 0 Then
                    Return New MethodResult(validateErrors)
                End If

                ' An unchanged record returns Success only after validation, so a stale timestamp
                ' or a duplicate code is still reported even when nothing would be written.
                If Not HasChanges Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                Try
                    ' Both arguments follow mbIsNew: it chooses the INSERT or UPDATE text and sets
                    ' the direction of the timestamp parameter.
                    Dim saveDBCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    Dim rowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveDBCommand)
                    ' Zero rows means the UPDATE's WHERE on id and timestamp matched nothing,
                    ' because the row changed or was removed after it was read. ReOpenRequired is
                    ' set for the caller.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyFailure)
                    End If

                    If mbIsNew Then
                        ' The INSERT fills the ReturnId output from SCOPE_IDENTITY, while the
                        ' UPDATE only sets it back to @WhereId, so only inserts copy it into the
                        ' row.
                        mDataRow(CostType.FieldNames.CostTypeId) = CInt(mDb.GetParameterValue(saveDBCommand, "ReturnId"))
                    End If
                    ' The constant is never empty, so the new timestamp from the output parameter
                    ' is always copied into the row, ready for the next UPDATE to match.
                    If CostType.FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(CostType.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(saveDBCommand, "ConcurTimeStamp")
                    ' The audit runs before AcceptChanges, while the DataRow still keeps its
                    ' original values alongside the edits; AcceptChanges discards those originals.
                    Me.SaveRecordAudit(softAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Me.Broadcast(softAction, ID)

                    ' OldId now holds the saved key, so the next UPDATE's @WhereId and
                    ' IsTimeStampCurrent point at this row.
                    OldId = ID
                    mbIsNew = False
                    SaveRecord.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    SaveRecord = New MethodResult("Error Saving Cost Type", ex)
                End Try

        End Select

    End Function


    ''' <summary>
    ''' Locally, each checked id with no row gets a blank new record, saved without broadcasting.
    ''' Each unchecked id that has a row is deleted with EnforceDelete set. The first failure stops
    ''' the run and is returned. Ids are converted to Integer on assignment, so an entry that cannot
    ''' convert throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        '
        '           CheckedValues/unCheckedValues is an array of "other" object Ids. So this is a delete/insert routine
        '

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SQLDirect, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceLayer

                Dim outcome As New MethodResult
                Dim ok As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, outcome.ErrorMessage)
                If ok Then
                    outcome.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    outcome.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServiceFailure
                End If
                Return outcome

            Case Else

                Dim parentObjectId As Integer = CInt(parentId)
                Dim filterArgs As New CostType.FilterArguments
                With filterArgs
                    Dim checkedId As Integer
                    ' An empty array skips its loop; an array that is Nothing throws on Length.
                    For iLoop As Integer = 0 To checkedValues.Length - 1
                        checkedId = checkedValues(iLoop)
                        .ClearFilterParameters()
                        .Id() = checkedId

                        If Not RecordExists(filterArgs) Then
                            ' AddNew replaces mDataRow, so whatever record this instance held
                            ' before is discarded.
                            AddNew()
                            Dim result As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If

                    Next iLoop
                    Dim uncheckedId As Integer
                    For iLoop As Integer = 0 To unCheckedValues.Length - 1
                        uncheckedId = unCheckedValues(iLoop)
                        .ClearFilterParameters()
                        .Id() = uncheckedId

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop ends.
                            Me.EnforceDelete = True
                            Dim result As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If


                    Next iLoop
                End With

                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        End Select

    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command is picked from mbIsNew, while bIsInsert only sets the parameter directions.
    ''' SaveRecord passes mbIsNew for both, so there they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand


        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function


    ''' <summary>
    ''' Lists 12 columns. CostTypeId, CreatedDateTime and ConcurTimeStamp are left out, so the
    ''' CreatedDateTime set by AddNew is not sent.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        '                                                               Performs an Insert.

        Dim mySQL As New System.Text.StringBuilder
        mySQL.Append("INSERT INTO [dbo].[CostType](")
        mySQL.Append(CostType.FieldNames.CostTypeCode)
        mySQL.Append(", " & CostType.FieldNames.CostTypeDescription)
        mySQL.Append(", " & CostType.FieldNames.ChargeMethodId)

        mySQL.Append(", " & CostType.FieldNames.DefaultRate)
        mySQL.Append(", " & CostType.FieldNames.DeletedDate)
        mySQL.Append(", " & CostType.FieldNames.IsPackingCharge)
        mySQL.Append(", " & CostType.FieldNames.AdjustsGrossSales)
        mySQL.Append(", " & CostType.FieldNames.ReduceFromTotalFrieght)
        mySQL.Append(", " & CostType.FieldNames.AccountingDescription)
        mySQL.Append(", " & CostType.FieldNames.AccountingCode)
        mySQL.Append(", " & CostType.FieldNames.AccountingTaxType)
        mySQL.Append(", " & CostType.FieldNames.IsCommissionCost)
        mySQL.Append(") VALUES(")
        mySQL.Append(" @CostTypeCode")
        mySQL.Append(", @CostTypeDescription")
        mySQL.Append(", @ChargeMethodId")

        mySQL.Append(", @DefaultRate")
        mySQL.Append(", @DeletedDate")
        mySQL.Append(", @IsPackingCharge")
        mySQL.Append(", @AdjustsGrossSales")
        mySQL.Append(", @ReduceFromTotalFrieght")
        mySQL.Append(", @AccountingDescription")
        mySQL.Append(", @AccountingCode")
        mySQL.Append(", @AccountingTaxType")
        mySQL.Append(", @IsCommissionCost")

        ' SCOPE_IDENTITY gives the identity created in this scope, so the batch returns the new
        ' key and that row's timestamp through the two output parameters added in
        ' SaveRecordDbCommandCreateAddParameters.
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CostType] WHERE CostTypeId= SCOPE_IDENTITY()")

        CreateInsertDbCommand = myDb.GetSqlStringCommand(mySQL.ToString)

    End Function


    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        '                                                               Performs an Update.

        Dim mySQL As New System.Text.StringBuilder
        mySQL.Append("UPDATE [dbo].[CostType] SET ")
        ' The SET list comes from the inherited SaveRecordUpdateSQLGet; the values it can refer to
        ' are the parameters named after the FieldNames constants.
        mySQL.Append(Me.SaveRecordUpdateSQLGet())
        mySQL.Append(" WHERE CostTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CostType] WHERE CostTypeId=@WhereId")


        Dim myDbCommand As DbCommand

        myDbCommand = myDb.GetSqlStringCommand(mySQL.ToString)

        ' OldId, not ID, picks the row, so editing ID on a loaded record does not redirect the
        ' UPDATE.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function


    ''' <summary>
    ''' Adds one input parameter per written column, each named exactly as its FieldNames constant
    ''' so that the @ names in the SQL text resolve.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.CostTypeCode, DbType.String, CostTypeCode)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.CostTypeDescription, DbType.String, CostTypeDescription)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.ChargeMethodId, DbType.Int32, ChargeMethodId)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.DefaultRate, DbType.Decimal, DefaultRate)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.IsPackingCharge, DbType.Boolean, IsPackingCharge)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.AdjustsGrossSales, DbType.Boolean, AdjustsGrossSales)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.ReduceFromTotalFrieght, DbType.Boolean, ReduceFromTotalFrieght)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.AccountingDescription, DbType.String, AccountingDescription)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.AccountingCode, DbType.String, AccountingCode)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.AccountingTaxType, DbType.String, AccountingTaxType)

        myDb.AddInParameter(myDbCommand, CostType.FieldNames.IsCommissionCost, DbType.Boolean, IsCommissionCost)

        ' The command is cast to SqlCommand to add a Binary parameter of size 14. On insert the
        ' parameter is output only; on update it carries the held timestamp in and the new one
        ' out.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            Dim p As System.Data.SqlClient.SqlParameter = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                p.Direction = ParameterDirection.Output
            Else
                p.Direction = ParameterDirection.InputOutput
                p.Value = ConcurTimeStamp
            End If
        End With

        ' Output only; the INSERT fills it with the new identity and the UPDATE with @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Adds the database-backed errors. The code check counts other rows with the same code:
    ''' editing id 7 with code FRT counts rows where the code is FRT and the id is not 7, so a
    ''' record never clashes with itself. A new record has ID 0 and is compared against all rows.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        Dim filterArgs As New CostType.FilterArguments
        With filterArgs

            .ClearFilterParameters()
            .CostTypeCode() = CostTypeCode
            .Id("<>") = ID
            If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.CostTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

            If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult(CostType.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

        End With

    End Sub

    ''' <summary>
    ''' Asks the base overload about a row that has OldId as its key and the held timestamp bytes.
    ''' The length test never returns early, because the constant is not empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If CostType.FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New CostType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With

    End Function

    ''' <summary>
    ''' Only a boxed Integer 0 stops at the first test, since Equals also compares the type. A Long
    ''' 0 or the string "0" continues, and OpenRecord then rejects it because CInt gives 0.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        '                                                       Performs an optional check on Warnings before running delete.

        If value.Equals(0) Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure, "Unable to delete " & Me.ClassNameAsWords & " & record where CostTypeId has not been specified.")

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SQLDirect, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceLayer

                Dim outcome As New MethodResult
                Dim ok As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, outcome.ErrorMessage)
                If ok Then
                    If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.delete, value)
                    outcome.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    outcome.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ServiceFailure
                End If

                Return outcome

            Case Else

                Try

                    ' The record is opened into this instance first, so the DeletedDate test, the
                    ' audit and the broadcast refer to it. A failed open is returned as is.
                    DeleteRecord = OpenRecord(value)

                    ' A record whose DeletedDate is already earlier than the server date counts as
                    ' deleted. Unless EnforceDelete is set, it is reported as Success without
                    ' touching the database.
                    If DeleteRecord.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                        'Calling Code can catch this condition rather than re-calling with enforce delete to get this far.
                    End If

                    If DeleteRecord.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return DeleteRecord

                    ' ignoreWarnings is not forwarded: DeleteRecordOK gets True, so only blocking
                    ' errors, such as a system-defined id, stop the delete here.
                    DeleteRecord = DeleteRecordOK(value, True)
                    If DeleteRecord.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return DeleteRecord

                    ' Runs after the checks and before the row's own delete command, so an
                    ' override can remove dependent rows first.
                    DeleteRecord = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If DeleteRecord.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return DeleteRecord

                    Dim filterArgs As New CostType.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                    End With
                    ' The delete command is built from a fresh filter whose only condition is this
                    ' id.
                    Using deleteDBCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)

                        Dim rowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteDBCommand)

                    End Using

                    RecordIsDeleted = True    '                       Triggers audit log detail to reflect Delete.
                    Me.DeleteRecordAudit()


                    If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.delete, value)

                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    ' A SqlException with this Number gets the foreign-key constraint
                    ' message. Any other failure, SQL or not, falls to the generic text below.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then

                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        '                                               Perhaps later pick off the constraint names one by one to get a better error message from the ex.Message Inner Exception.

                    Else

                        Return New MethodResult("Error Deleting 'Cost Type' Record: " & ex.Message, ex)

                    End If

                End Try

        End Select

    End Function

    ''' <summary>
    ''' Starts as a Failure result and changes to Success only when no test stops it. Locally, ids
    ''' -1, -2 (Freight) and -3 (Throughput) get the system-defined error, while -4 or any positive
    ''' id goes on. With ignoreWarnings True, Success is returned at once; otherwise WarningMessage
    ''' is checked first.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        DeleteRecordOK = New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SQLDirect, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceLayer

                Dim ok As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, DeleteRecordOK.ErrorMessage, DeleteRecordOK.WarningMessage, ignoreWarnings)
                If ok Then
                    DeleteRecordOK.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    DeleteRecordOK.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If

            Case Else


                Dim classNameAsWords As String = Me.ClassNameAsWords

                ' CInt(value) throws for a value that cannot be converted, before any message is
                ' set.
                If SystemDefinesIds.Contains(CInt(value)) Then
                    DeleteRecordOK.ErrorMessage = "The selected Cost Type is a system defined type and cannot be deleted."
                    Return DeleteRecordOK
                ElseIf Len(DeleteRecordOK.ErrorMessage) > 0 Then
                    Return DeleteRecordOK

                ElseIf ignoreWarnings Then
                    '                                               Not checking warnings (ie first pass), so exit with success given error test has already passed.
                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                ElseIf Len(DeleteRecordOK.WarningMessage) > 0 Then
                    Return DeleteRecordOK

                End If

                DeleteRecordOK.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Return DeleteRecordOK

        End Select

    End Function

    ''' <summary>
    ''' Hands the base overload a new CostType built from mSysArgs alone, so that instance does not
    ''' carry mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        Return DeleteRecordsByIds(New CostType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The filter holds only what the FilterArguments constructor adds. Events are not broadcast,
    ''' and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        '                                                       Deletes ALL records. Use with caution - typically for implementing secure purge routines.

        Dim filterArgs As New CostType.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' This version removes nothing and returns Success; DeleteRecord calls it after DeleteRecordOK
    ''' and before deleting the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        '                                                       Can override from call to Delete.

        Try

            DeleteChildren = New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Cost Type", ex)

        End Try

    End Function

    ''' <summary>
    ''' Without EnforceDelete, the filter keeps the default deleted-date parameter from the
    ''' constructor; with it, ClearFilterParameters empties the filter before the caller adds its
    ''' own condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As CostType.FilterArguments
        Dim filterArgs As New CostType.FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Removes every cost type with the given charge method, starting from the filter
    ''' GetDeleteFilterArguments returns.
    ''' </summary>
    Public Function DeleteRecordsByChargeMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As CostType.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ChargeMethodId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's loaded record is not touched. It opens the
    ''' id, clears DeletedDate and saves, throwing ApplicationException with the result message if
    ''' either step fails. Child reactivation runs only after a successful save. The length test
    ''' never exits, because the constant is not empty.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If CostType.FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim classInstance As New CostType(mSysArgs, mDbTransaction)
        Dim result As Torvovia.Interfaces.IMethodResult = classInstance.OpenRecord(value)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' For example, a record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim dateHolding As DateTime = classInstance.DeletedDate.AddMinutes(-1) '  No reactivating when a cascade deletion has occurred.
        classInstance.DeletedDate = Constants.EmptyDateValue
        result = classInstance.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, dateHolding)

    End Sub


    ''' <summary>
    ''' Empty here. An override receives the parent id and the deletion time less one minute.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)  '     Can override from call to ReActivate.
    End Sub

#End Region

#Region " Query needing custom code. "


    ''' <summary>
    ''' Reads every matching row through OpenRecordSelect first. The IQueryable runs over the
    ''' in-memory array, so any further Where or OrderBy is applied after all rows are loaded.
    ''' </summary>
    Public Function CostTypes() As IQueryable(Of CostType)

        Return CostTypes(New CostType.FilterArguments)

    End Function

    ''' <summary>
    ''' Each row becomes its own CostType sharing mSysArgs and mDbTransaction, filled by
    ''' OpenRecordByDataRow. No rows gives an empty queryable.
    ''' </summary>
    Private Function CostTypes(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of CostType)

        Dim result As New List(Of BusinessObjects.CostType)

        Dim oSelect As String = CostType.FieldNames.OpenRecordSelect

        Dim oWhere As String = String.Empty

        Dim dt As DataTable
        Dim obj As BusinessObjects.CostType
        Using DbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, oSelect, oWhere)

            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)

        End Using

        For Each row As DataRow In dt.Rows
            obj = New CostType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            result.Add(obj)
        Next

        Return result.ToArray.AsQueryable


    End Function


    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return ListAsDataTable(New CostType.FilterArguments)

    End Function

    ''' <summary>
    ''' Locally, only an empty OptionalStringArgument is accepted; any other value throws
    ''' SystemException. The WHERE text comes from the filter, and rows are sorted by accounting
    ''' description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SQLDirect, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceLayer
                '                                                           Get The data - then assemble it into the return datatable.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim listSQL As String
                Dim listSQL_orderby As String
                Dim listSQL_groupby As String

                Select Case filterArgs.OptionalStringArgument
                    Case "" '                                           Default

                        listSQL = CostType.LIST_SQL
                        listSQL_orderby = CostType.LIST_SQL_ORDER_BY
                        listSQL_groupby = ""

                    Case Else

                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                Dim oWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using DbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, oWhere, listSQL_orderby, listSQL_groupby)

                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)

                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New CostType.FilterArguments)

    End Function

    ''' <summary>
    ''' filterArgs is cast to CostType.FilterArguments, so any other IFilterArguments fails the
    ''' cast. Unlike ListAsDataTable, this method does not branch on ClientType.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim listSQL As String
        Dim listSQL_orderby As String
        Dim listSQL_groupby As String

        Select Case filterArgs.OptionalStringArgument
            Case "" '                                           Default

                listSQL_groupby = ""

                listSQL_orderby = ""
                listSQL = "SELECT " & OPERATOR_TOP & " [dbo].[CostType].CostTypeId As [ID], [dbo].[CostType].CostTypeCode AS [Code] FROM [dbo].[CostType]"
                listSQL_orderby = " ORDER BY [dbo].[CostType].CostTypeCode ASC"
                ' This assignment replaces the simpler query on the line above. The combo
                ' therefore shows ID, code, description and charge method, still sorted by code.
                ' The INNER JOIN drops cost types whose ChargeMethodId has no ChargeMethod row.
                listSQL = "SELECT " & OPERATOR_TOP & " [dbo].[CostType].CostTypeId As [ID], [dbo].[CostType].CostTypeCode AS [Code], [dbo].[CostType].CostTypeDescription AS [Description], [dbo].[ChargeMethod].ChargeMethodDescription AS [Charge Method] FROM [dbo].[CostType] INNER JOIN [dbo].[ChargeMethod] ON [dbo].[CostType].[ChargeMethodId] = [dbo].[ChargeMethod].[ChargeMethodId]"

                Dim filter As CostType.FilterArguments = filterArgs
                ' The Id getter ignores its operator, so this reads any stored Id filter. When
                ' none is set it reads 0, and the code adds CostTypeId > 0 (Nothing assigned to an
                ' Integer is 0), which hides the negative ids.
                If filter.Id("=") = Nothing Then filter.Id(">") = Nothing

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' The filter's conditions become WHERE text first, so the OR terms below are appended
        ' after them.
        Dim oWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' These three OR terms bring InwardsFreight (-4), HireageItemRefund (-5) and Throughput
        ' (-3) back into the list even when > 0 was added. Freight (-2) and -1 are not added.
        oWhere = oWhere & String.Format(" OR CostTypeId = {0}", CInt(CostTypeIndex.InwardsFreight))
        oWhere = oWhere & String.Format(" OR CostTypeId = {0}", CInt(CostTypeIndex.HireageItemRefund))
        oWhere = oWhere & String.Format(" OR CostTypeId = {0}", CInt(CostTypeIndex.Throughput))
        Return FetchListForComboControl(filterArgs, listSQL, oWhere, listSQL_orderby, listSQL_groupby)

    End Function

    ''' <summary>
    ''' Tests whether row's CostTypeCode is unique within datTable, after GetMappedFieldNames maps
    ''' the field name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim testFields As String() = {CostType.FieldNames.CostTypeCode}
        testFields = GetMappedFieldNames(testFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, testFields)

    End Function


    ''' <summary>
    ''' Passes an empty order so the base builds a flat list.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim orderBySql As String = String.Empty                                     '   This is a flat Fetch list. So flag as intended not a hierarchical display.
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' Nothing is replaced by a fresh filter. With no Id filter, CostTypeId &lt;&gt; -1 is added,
    ''' so the -1 row never lists while the other negative ids still can. Only the default
    ''' OptionalStringArgument is supported. The caller's orderBySql, not listSQL_orderby, goes to
    ''' the base.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New CostType.FilterArguments

        With CType(filterArgs, CostType.FilterArguments)
            If .Id("=") = Nothing Then .Id("<>") = -1
        End With

        Dim listSQL As String
        Dim listSQL_orderby As String
        Dim listSQL_groupby As String
        Select Case filterArgs.OptionalStringArgument
            Case "" '                                           Default
                listSQL = "SELECT [dbo].[CostType].CostTypeId AS [ID], [dbo].[CostType].CostTypeCode AS [Code], [dbo].[CostType].CostTypeDescription AS [Description], [dbo].[ChargeMethod].ChargeMethodID, [dbo].[ChargeMethod].ChargeMethodDescription AS [Charge Method], [dbo].[CostType].DefaultRate AS [Default Rate], [dbo].[CostType].DeletedDate AS [Deleted Date], [dbo].[CostType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CostType].IsPackingCharge AS [Is Packing Charge], [dbo].[CostType].AdjustsGrossSales AS [Adjusts Gross Sales], [dbo].[CostType].ReduceFromTotalFrieght AS [Reduce From Total Frieght], [dbo].[CostType].AccountingDescription AS [Accounting Description], [dbo].[CostType].AccountingCode AS [Accounting Code], [dbo].[CostType].AccountingTaxType AS [Accounting Tax Type], [dbo].[CostType].IsCommissionCost AS [Is Commission Cost] FROM [dbo].[CostType] " &
                         " INNER JOIN dbo.[ChargeMethod] ON [dbo].[CostType].[ChargeMethodId] = dbo.[ChargeMethod].[ChargeMethodID]"
                listSQL_orderby = ""
                listSQL_groupby = ""

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim oWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        Return FetchList(filterArgs, listSQL, oWhere, orderBySql, listSQL_groupby)


    End Function

    ''' <summary>
    ''' Locally, every fetchName throws SystemException naming the fetch and the type; only the
    ''' provider client types can return a data set.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        '    Make this a separate file if it gets to big.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SQLDirect, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceLayer
                '                                                           Get The data - then assemble it into the return datatable.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else

                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select

        End Select

    End Function

    ''' <summary>
    ''' Locally, no method name is handled: errmsg is set and False is returned for any value.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SQLDirect, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceLayer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Select Case methodName
                    Case Else

                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select

    End Function

    ''' <summary>
    ''' Same as the string overload: locally, errMsg is set and False is returned for every
    ''' fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SQLDirect, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsServiceLayer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                Select Case fetchName
                    Case Else

                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select

    End Function

#End Region

#Region " List Query - Generated "

    ''' <summary>
    ''' Passes Nothing as the filter to the private overload and returns the List it builds.
    ''' </summary>
    Public Function ListAsCostTypes() As Generic.List(Of BusinessObjects.CostType)

        Return Me.ListAsCostTypes(Nothing)

    End Function


    ''' <summary>
    ''' Uses the same row-per-object loading as CostTypes, returned as a List instead of a
    ''' queryable.
    ''' </summary>
    Private Function ListAsCostTypes(filterArgs As Torvovia.Interfaces.IFilterArguments) As Generic.List(Of BusinessObjects.CostType)

        Dim result As New List(Of BusinessObjects.CostType)

        Dim oSelect As String = CostType.FieldNames.OpenRecordSelect

        Dim oWhere As String = String.Empty

        Dim dt As DataTable
        Dim obj As BusinessObjects.CostType
        Using DbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, oSelect, oWhere)

            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)

        End Using

        For Each row As DataRow In dt.Rows
            obj = New CostType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            result.Add(obj)
        Next

        Return result

    End Function


#End Region

#Region " Query CRUD (Create, Open, Save, Delete) methods - Generated. "
#End Region


#Region "  Methods - Generated. "

    ''' <summary>
    ''' Selects rows for one charge method whose DeletedDate is on or after deletedDate.
    ''' ClearFilterParameters is not called, so the constructor's default deleted-date parameter is
    ''' still in the filter.
    ''' </summary>
    Public Function CostTypesByChargeMethodId(value As Integer, deletedDate As Date) As IQueryable(Of BusinessObjects.CostType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value

        Return CostTypes(filterArgs)

    End Function


    ''' <summary>
    ''' Uses the same filter as CostTypesByChargeMethodId, but the result goes through
    ''' ListAsDataTable and its ClientType branch.
    ''' </summary>
    Public Function ListAsDataTableByChargeMethodId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value

        Return ListAsDataTable(filterArgs)


    End Function

    ''' <summary>
    ''' Uses the same filter as CostTypesByChargeMethodId and returns a List of loaded objects.
    ''' </summary>
    Public Function ListAsCostTypesByChargeMethodId(value As Integer, deletedDate As Date) As Generic.List(Of BusinessObjects.CostType)

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value

        Return Me.ListAsCostTypes(filterArgs)


    End Function

    ''' <summary>
    ''' Goes through FetchListForComboControl, so the CostTypeId &gt; 0 condition and the three
    ''' system-id OR terms are added as well.
    ''' </summary>
    Public Function FetchListForComboControlByChargeMethodId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As New CostType.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value

        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Filters on DeletedDate only, the shape shared by all the ByDeletedDate helpers below.
    ''' </summary>
    Public Function CostTypesByDeletedDate(value As Date) As IQueryable(Of BusinessObjects.CostType)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return CostTypes(filterArgs)

    End Function


    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)


    End Function

    Public Function ListAsCostTypesByDeletedDate(value As Date) As Generic.List(Of BusinessObjects.CostType)

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsCostTypes(filterArgs)


    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New CostType.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Counts with the same filter shape as CostTypesByChargeMethodId.
    ''' </summary>
    Public Function RecordCountByChargeMethodId(value As Integer, deletedDate As Date) As Integer

        Dim filterArgs As New CostType.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ChargeMethodId() = value

        Return RecordCount(filterArgs)

    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim filterArgs As New CostType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Each constructor passes its arguments unchanged to the matching base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Sets the words used in messages and marks this type as one that uses DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = CostType.ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts mDataRow to a dictionary. The setter creates mDataRow through NewData if
    ''' there is none, copies the values in, then derives state: OldId takes the loaded key, key 0
    ''' marks the record new, and any DeletedDate other than EmptyDateValue marks it deleted. For
    ''' example, CostTypeId 12 gives OldId 12 and mbIsNew False, so the next save is an UPDATE of
    ''' row 12.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(CostType.FieldNames.CostTypeId)) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

#Region " DataTable "

    ''' <summary>
    ''' Defines the in-memory columns with the same names as the table. A new row gets key 0, empty
    ''' strings, ChargeMethodId -1, DefaultRate 0, DeletedDate EmptyDateValue and False flags.
    ''' CreatedDateTime has no default and stays DBNull until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable


        With mDataTable

            Dim column As DataColumn

            column = New DataColumn(CostType.FieldNames.CostTypeId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.CostTypeCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(CostType.FieldNames.CostTypeDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(CostType.FieldNames.ChargeMethodId, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn(CostType.FieldNames.DefaultRate, GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(CostType.FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.IsPackingCharge, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.AdjustsGrossSales, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.ReduceFromTotalFrieght, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.AccountingDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.AccountingCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.AccountingTaxType, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(CostType.FieldNames.IsCommissionCost, GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

        End With

    End Sub

#End Region

#Region " Validate Record "

    ''' <summary>
    ''' Only three field rules: an empty CostTypeCode, an empty CostTypeDescription, and
    ''' ChargeMethodId equal to 0 (Nothing for an Integer). The table default of -1 is not 0 and
    ''' passes. The accounting fields and DefaultRate are not checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        ValidateRecord = New List(Of Torvovia.Interfaces.IValidateRecordResult)


        If String.IsNullOrEmpty(CostTypeCode) Then ValidateRecord.Add(New ValidateRecordResult(CostType.FieldNames.CostTypeCode, "Code must be specified."))

        If String.IsNullOrEmpty(CostTypeDescription) Then ValidateRecord.Add(New ValidateRecordResult(CostType.FieldNames.CostTypeDescription, "Description must be specified."))

        If ChargeMethodId = Nothing Then ValidateRecord.Add(New ValidateRecordResult(CostType.FieldNames.ChargeMethodId, "Charge Method must be specified."))

    End Function

#End Region

#Region " System Defined Ids "

    ''' <summary>
    ''' Builds a new list on every read: -1 plus Freight (-2) and Throughput (-3). DeleteRecordOK
    ''' tests membership; InwardsFreight and HireageItemRefund are not in it.
    ''' </summary>
    Public ReadOnly Property SystemDefinesIds As List(Of Integer)
        Get
            Return New List(Of Integer)({-1, CostTypeIndex.Freight, CostTypeIndex.Throughput})
        End Get
    End Property

#End Region

End Class
