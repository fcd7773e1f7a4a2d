' Reads rows of the vw_PaymentPricingBinAdvanceInvoices view into a DataTable, and describes the
' view's columns so callers can filter on them. An instance keeps the system arguments and
' transaction passed to its constructor. ListAsDataTable turns an IFilterArguments into WHERE text
' through the Torvovia.Core.Data helpers, builds a command from it and executes it under that
' transaction. FilterArguments is the typed way to fill such a filter: each property hands its
' base class the view name, a column literal, a DbType and a comparison operator. FieldNames,
' ListAsDataTableColumnIndex, GetPropertysFieldName and the select lists describe the same 52
' columns in one order, so a column change has to be made in each of them.
Option Explicit On
Option Strict On

Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core

''' <summary>
''' All querying goes through ListAsDataTable on an instance. The nested FilterArguments and
''' FieldNames classes, the enum and the Shared GetPropertysFieldName hold no reference to an
''' instance. Callers can therefore build filters and look up column names before constructing one,
''' or without constructing one at all.
''' </summary>
<DataContract()>
Public Class vw_PaymentPricingBinAdvanceInvoices

#Region " System Arguements "

''' <summary>
''' Set once in the constructor and never reassigned. ListAsDataTable passes it unchanged to both
''' CreateCommand and ExecuteDataTable, so every query from one instance runs under the same system
''' arguments.
''' </summary>
Dim mSysArgs As Torvovia.Interfaces.ISystemArguments
''' <summary>
''' This class only passes the transaction on. Nothing here commits, rolls back or disposes it, so
''' the caller that opened it stays responsible for finishing it after ListAsDataTable returns.
''' </summary>
Dim mdbTransaction As DbTransaction

''' <summary>
''' The view name is used as the key in every filter property, in OpenRecordSelect and in
''' TableName.
''' </summary>
Public Const TABLE_NAME As String = "vw_PaymentPricingBinAdvanceInvoices"

#End Region

#Region " Constructor "

''' <summary>
''' Keeps the system arguments and transaction for every query this instance runs. Each
''' ListAsDataTable call hands both to CreateCommand and ExecuteDataTable, so one instance
''' serves one transaction.
''' </summary>
Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)

' Neither argument is checked here. Both are stored exactly as given, so the constructor itself
' cannot fail on them, and their first use is in ListAsDataTable.
mSysArgs = sysArgs
mdbTransaction = transaction

End Sub

#End Region

#Region " Us To Property Mapping "

    ''' <summary>
    ''' Maps a member's name to its view column for use in filter expressions. Only the 52 view
    ''' columns are recognised. Names such as SupplierIds or IRPickTypeCode fall through to Case
    ''' Else. Matching uses the member name alone, so the member's declaring type plays no part.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' m.Name is read before any case is tested, so m must not be Nothing. For example, the
        ' PropertyInfo of a ReceivedUnits property yields "ReceivedUnits" and returns
        ' FieldNames.ReceivedUnits, which holds the same text.
        Select Case m.Name

            ' The property is Id but the column is the upper-case ID. Every other case returns
            ' a column spelt exactly like its property.
            Case "Id" : Return FieldNames.Id

            ' The cases follow ListAsDataTableColumnIndex order, so each one can be checked
            ' against the enum line by line. A column added to the view needs a case here as well.
            ' Otherwise a filter expression using its property ends in the NotSupportedException
            ' below.
            Case "SupplierId" : Return FieldNames.SupplierId

            Case "SupplierCode" : Return FieldNames.SupplierCode

            Case "SupplierDescription" : Return FieldNames.SupplierDescription

            Case "PaymentNote" : Return FieldNames.PaymentNote

            Case "SupplierModuleId" : Return FieldNames.SupplierModuleId

            Case "SupplierModuleCode" : Return FieldNames.SupplierModuleCode

            Case "SupplierModuleDescription" : Return FieldNames.SupplierModuleDescription

            Case "PlantingId" : Return FieldNames.PlantingId

            Case "PlantingCode" : Return FieldNames.PlantingCode

            Case "ProduceId" : Return FieldNames.ProduceId

            Case "ProduceCode" : Return FieldNames.ProduceCode

            Case "ProduceDescription" : Return FieldNames.ProduceDescription

            Case "VarietyId" : Return FieldNames.VarietyId

            Case "VarietyCode" : Return FieldNames.VarietyCode

            Case "VarietyDescription" : Return FieldNames.VarietyDescription

            Case "SubVarietyId" : Return FieldNames.SubVarietyId

            Case "SubVarietyCode" : Return FieldNames.SubVarietyCode

            Case "SubVarietyDescription" : Return FieldNames.SubVarietyDescription

            Case "InwardsReceiptId" : Return FieldNames.InwardsReceiptId

            Case "InwardsReceiptNumber" : Return FieldNames.InwardsReceiptNumber

            Case "ReceiptedDate" : Return FieldNames.ReceiptedDate

            Case "ReceivedUnits" : Return FieldNames.ReceivedUnits

            Case "ReceivedTce" : Return FieldNames.ReceivedTce

            Case "ActualRateToPay" : Return FieldNames.ActualRateToPay

            Case "DefaultRate" : Return FieldNames.DefaultRate

            Case "TotalToPay" : Return FieldNames.TotalToPay

            Case "DeletedDate" : Return FieldNames.DeletedDate

            Case "InvoiceNumber" : Return FieldNames.InvoiceNumber

            Case "InvoiceDate" : Return FieldNames.InvoiceDate

            Case "PaymentInvoiceId" : Return FieldNames.PaymentInvoiceId

            Case "PaymentAccountPaymentId" : Return FieldNames.PaymentAccountPaymentId

            ' ExportedTime is mapped like any other column. The mapping returns only a name, so it
            ' does not reflect that FilterArguments sends this column's value as AnsiString text
            ' rather than as a date.
            Case "ExportedTime" : Return FieldNames.ExportedTime

            Case "ExportedFile" : Return FieldNames.ExportedFile

            Case "ExportedToBanking" : Return FieldNames.ExportedToBanking

            Case "Emailed" : Return FieldNames.Emailed

            Case "AdditionalNote" : Return FieldNames.AdditionalNote

            Case "Exported" : Return FieldNames.Exported

            Case "PaymentAccountId" : Return FieldNames.PaymentAccountId

            Case "PaymentAccountCode" : Return FieldNames.PaymentAccountCode

            Case "PaymentAccountDescription" : Return FieldNames.PaymentAccountDescription

            Case "PickTypeId" : Return FieldNames.PickTypeId

            Case "PickTypeCode" : Return FieldNames.PickTypeCode

            Case "PickTypeDescription" : Return FieldNames.PickTypeDescription

            Case "FreightChargeTypeId" : Return FieldNames.FreightChargeTypeId

            Case "PaidToDate" : Return FieldNames.PaidToDate

            Case "SoldUnits" : Return FieldNames.SoldUnits

            Case "GrossSales" : Return FieldNames.GrossSales

            Case "SoldWeight" : Return FieldNames.SoldWeight

            Case "ReceivedWeight" : Return FieldNames.ReceivedWeight

            Case "TotalSubsidies" : Return FieldNames.TotalSubsidies

            ' SubsidyId is the last case, matching enum value 51 and the last element of ToArray.
            ' A column placed after it should be added after this case, so that the lists stay
            ' aligned.
            Case "SubsidyId" : Return FieldNames.SubsidyId

            ' The message names the rejected member, which helps trace which property a filter
            ' expression tried to use.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

    End Function

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' Each value is the position of a column in the table returned by ListAsDataTable. For
    ''' example, Id is 0, ReceiptedDate is 21, GrossSales is 47 and SubsidyId is 51. The order
    ''' must stay identical to the select lists in ListAsDataTable and OpenRecordSelect and to
    ''' ToArray. Inserting or moving a column shifts every later index.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        ''' <summary>
        ''' Id takes the implicit value 0, and each later member is one more than the one before,
        ''' because no member sets an explicit value. An explicit value on any member would break
        ''' the match between enum values and column positions.
        ''' </summary>
        Id
        SupplierId
        SupplierCode
        SupplierDescription
        PaymentNote
        SupplierModuleId
        SupplierModuleCode
        SupplierModuleDescription
        PlantingId
        PlantingCode
        ProduceId
        ProduceCode
        ProduceDescription
        VarietyId
        VarietyCode
        VarietyDescription
        SubVarietyId
        SubVarietyCode
        SubVarietyDescription
        InwardsReceiptId
        InwardsReceiptNumber
        ReceiptedDate
        ''' <summary>
        ''' ReceivedTce is 23. Counting from Id at 0, InwardsReceiptNumber sits at 20, ReceiptedDate
        ''' at 21 and ReceivedUnits at 22 before it.
        ''' </summary>
        ReceivedUnits
        ReceivedTce
        ActualRateToPay
        DefaultRate
        TotalToPay
        DeletedDate
        InvoiceNumber
        InvoiceDate
        PaymentInvoiceId
        PaymentAccountPaymentId
        ExportedTime
        ExportedFile
        ExportedToBanking
        Emailed
        AdditionalNote
        Exported
        PaymentAccountId
        PaymentAccountCode
        PaymentAccountDescription
        PickTypeId
        PickTypeCode
        PickTypeDescription
        FreightChargeTypeId
        PaidToDate
        ''' <summary>
        ''' SoldUnits is 46, so in a row returned by ListAsDataTable,
        ''' row(CInt(ListAsDataTableColumnIndex.SoldUnits)) reads the SoldUnits column without a
        ''' name lookup.
        ''' </summary>
        SoldUnits
        GrossSales
        SoldWeight
        ReceivedWeight
        TotalSubsidies
        ''' <summary>
        ''' SubsidyId is 51, the last value, which gives 52 members. ListAsDataTable returns a
        ''' further column at position 52 that no member here names.
        ''' </summary>
        SubsidyId

    End Enum

    ''' <summary>
    ''' Filter set for this view. Each scalar property takes an optional comparison operator as
    ''' an index parameter, defaulting to "=". The property passes that operator to SetFilter
    ''' together with the column name and DbType. For example, args.ReceivedUnits("&gt;=") = 10D
    ''' hands SetFilter the ReceivedUnits column, the operator "&gt;=" and the value 10. Column
    ''' names here are string literals, not FieldNames constants, so they must be kept in step
    ''' by hand.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only Id carries DisplayName and RadPropertyKey. RadPropertyKey pairs TABLE_NAME with
        ''' the ID column, matching the SetFilter call below.
        ''' </summary>
        <DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, "ID")> _
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The last argument to GetFilterValue is the default for the type. Integer
                ' getters pass 0, string getters an empty string, date getters Date.MinValue,
                ' decimal getters Decimal.Zero and Boolean getters False.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The "ID" literal must match FieldNames.Id and the ID column in ListAsDataTable's
                ' select list. The getter above reads through the same TABLE_NAME and "ID" key
                ' that this setter writes.
                SetFilter(TABLE_NAME, "ID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List setters target the same column as the matching single-value property and pass
        ''' two extra names to SetFilter. They are write-only, so a list filter cannot be read
        ''' back through this class. Every ...Ids property below follows this form.
        ''' </summary>
        Public WriteOnly Property [Ids](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Both extra names equal the property's own name. Each list setter below follows
                ' this pattern with its own name, for example "SupplierIds" for SupplierIds.
                SetFilter(TABLE_NAME, "ID", DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property

        ''' <summary>
        ''' Unlike Id, this property and every later one carry no DisplayName or RadPropertyKey
        ''' attribute.
        ''' </summary>
        Public Property [SupplierId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Getter and setter both name TABLE_NAME and the "SupplierId" literal. A typo in
                ' only one of them would make the two address different keys, and nothing would
                ' flag it when the code is built.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The operator string is passed on without any check in this class. For example,
                ' args.SupplierId = 12 passes "=" through the default, while args.SupplierId("<>")
                ' = 12 passes "<>".
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [SupplierIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list targets the same SupplierId column as the scalar property and is typed
                ' Int32 like it. The list object is handed over as it stands, so an empty list or
                ' Nothing reaches SetFilter unchanged.
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property [SupplierCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                ' String filters are typed DbType.AnsiString, the non-Unicode string type.
                ' Keep the same type when adding string columns so their parameters match the
                ' others.
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [SupplierDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [PaymentNote](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentNote", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PaymentNote", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierModule, Produce, Variety, SubVariety, PaymentAccount and PickType each repeat
        ''' the same set of an Id, an Ids list setter, a Code and a Description property, each
        ''' against its own three columns.
        ''' </summary>
        Public Property [SupplierModuleId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [SupplierModuleIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public Property [SupplierModuleCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [SupplierModuleDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [PlantingId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [PlantingIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        ''' <summary>
        ''' Planting has a code column but, unlike Supplier, Produce and Variety, no description
        ''' column in this view, so there is no PlantingDescription filter.
        ''' </summary>
        Public Property [PlantingCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [ProduceId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [ProduceIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property [ProduceCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [ProduceDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [VarietyId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [VarietyIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property [VarietyCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [VarietyDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [SubVarietyId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [SubVarietyIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property

        Public Property [SubVarietyCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [SubVarietyDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [InwardsReceiptId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [InwardsReceiptIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        ''' <summary>
        ''' InwardsReceiptNumber is sent as AnsiString text. An operator such as "&gt;" therefore
        ''' compares it as text rather than as a number, so "9" ranks above "10".
        ''' </summary>
        Public Property [InwardsReceiptNumber](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date filters are typed DbType.DateTime. ReceiptedDate, DeletedDate and InvoiceDate
        ''' are the only Date properties, and each has a matching range method.
        ''' </summary>
        Public Property [ReceiptedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue plays the same role for the Date properties that 0 plays for the
                ' Integer ones and an empty string for the String ones.
                Return GetFilterValue(Of Date)(TABLE_NAME, "ReceiptedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a ReceiptedDate range in one call through SetDateRange. It takes
        ''' no operator argument, unlike the ReceiptedDate property.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both dates are passed on unchanged. This method neither checks that fromDate comes
            ' before toDate nor moves either value to a day boundary, so any time part the caller
            ' includes goes through.
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Decimal filters are typed DbType.Decimal. Under Option Strict a Double cannot be
        ''' assigned to these properties, so pass a Decimal such as 10D or an Integer.
        ''' </summary>
        Public Property [ReceivedUnits](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedUnits", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' ReceivedUnits, ReceivedTce, ReceivedWeight, SoldUnits and SoldWeight are all
                ' Decimal, so non-whole quantities such as 12.5D can be filtered without rounding.
                SetFilter(TABLE_NAME, "ReceivedUnits", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [ReceivedTce](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedTce", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ReceivedTce", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ActualRateToPay and DefaultRate are separate Decimal columns with separate filters.
        ''' Setting one leaves the other untouched.
        ''' </summary>
        Public Property [ActualRateToPay](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ActualRateToPay", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ActualRateToPay", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [DefaultRate](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "DefaultRate", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "DefaultRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [TotalToPay](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TotalToPay", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' A bound below or above a value uses the operator index. For example,
                ' args.TotalToPay("<") = 0D passes the TotalToPay column, "<" and zero.
                SetFilter(TABLE_NAME, "TotalToPay", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' DeletedDate is an ordinary filter. Nothing in this class adds a DeletedDate
                ' condition to ListAsDataTable, so rows are filtered on it only when a caller sets
                ' it.
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range form as ReceiptedDateRangeSet, applied to DeletedDate.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' As with ReceiptedDateRangeSet, both dates go straight to SetDateRange, and no
            ' ordering check is made here.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property [InvoiceNumber](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InvoiceNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [InvoiceDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "InvoiceDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' A single assignment gives one bound, for example args.InvoiceDate(">=") =
                ' startDate. InvoiceDateRangeSet below sets both bounds in one call.
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range form as ReceiptedDateRangeSet, applied to InvoiceDate.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property [PaymentInvoiceId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentInvoiceId", 0)
            End Get
            Set(ByVal value As Integer)
                ' PaymentInvoiceId and PaymentAccountPaymentId each have a list setter, as every
                ' Int32 column in this class does.
                SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [PaymentInvoiceIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
            End Set
        End Property

        Public Property [PaymentAccountPaymentId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountPaymentId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [PaymentAccountPaymentIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator, "PaymentAccountPaymentIds", "PaymentAccountPaymentIds")
            End Set
        End Property

        ''' <summary>
        ''' ExportedTime is filtered as AnsiString text rather than DateTime, so its value is
        ''' sent as a string, not as a date.
        ''' </summary>
        Public Property [ExportedTime](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExportedTime", "")
            End Get
            Set(ByVal value As String)
                ' The value is whatever text the caller gives. No date conversion or format is
                ' applied here, so the caller must supply text in the form the column is compared
                ' against.
                SetFilter(TABLE_NAME, "ExportedTime", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [ExportedFile](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExportedFile", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExportedFile", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters are typed DbType.Boolean. ExportedToBanking, Emailed and Exported
        ''' share this form.
        ''' </summary>
        Public Property [ExportedToBanking](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ExportedToBanking", False)
            End Get
            Set(ByVal value As Boolean)
                ' For Boolean columns the operator still defaults to "=". For example,
                ' args.ExportedToBanking = False passes False with "=", and
                ' args.ExportedToBanking("<>") = True passes True with "<>".
                SetFilter(TABLE_NAME, "ExportedToBanking", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property [Emailed](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Emailed", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Emailed", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property [AdditionalNote](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AdditionalNote", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AdditionalNote", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [Exported](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                ' Exported and ExportedToBanking are separate columns with separate filters.
                ' Setting one does not change the other.
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PaymentAccountId is a different column from PaymentAccountPaymentId above. The two share
        ''' a prefix, so check which literal a new filter needs.
        ''' </summary>
        Public Property [PaymentAccountId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [PaymentAccountIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
            End Set
        End Property

        Public Property [PaymentAccountCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentAccountCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PaymentAccountCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [PaymentAccountDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentAccountDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PaymentAccountDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [PickTypeId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [PickTypeIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator, "PickTypeIds", "PickTypeIds")
            End Set
        End Property

        Public Property [PickTypeCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PickTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [PickTypeDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PickTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [FreightChargeTypeId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FreightChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FreightChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [FreightChargeTypeIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' FreightChargeTypeId has only an Id column in this view. Beside this list setter
                ' and its scalar property there is no code or description filter for it.
                SetFilter(TABLE_NAME, "FreightChargeTypeId", DbType.Int32, value, arithOperator, "FreightChargeTypeIds", "FreightChargeTypeIds")
            End Set
        End Property

        Public Property [PaidToDate](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PaidToDate", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' PaidToDate is a Decimal column. It takes Decimal values with DbType.Decimal and
                ' is not one of the date filters with a range method.
                SetFilter(TABLE_NAME, "PaidToDate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [SoldUnits](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldUnits", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SoldUnits", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [GrossSales](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "GrossSales", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' GrossSales sits at index 47 in the returned table and in ToArray. This filter,
                ' like the others, addresses it by name only, so its position does not matter
                ' here.
                SetFilter(TABLE_NAME, "GrossSales", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [SoldWeight](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldWeight", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "SoldWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [ReceivedWeight](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedWeight", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ReceivedWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [TotalSubsidies](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TotalSubsidies", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TotalSubsidies", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [SubsidyId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubsidyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SubsidyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [SubsidyIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SubsidyId", DbType.Int32, value, arithOperator, "SubsidyIds", "SubsidyIds")
            End Set
        End Property


    End Class

''' <summary>
''' Column names of the view, one constant per column, in the same order as
''' ListAsDataTableColumnIndex.
''' </summary>
Public Class FieldNames

    ''' <summary>
    ''' This is the only constant whose value differs from its name. The Id filter property and
    ''' ListAsDataTable use the same "ID" spelling.
    ''' </summary>
    Public Const [Id] As String = "ID"
    ''' <summary>
    ''' Constants are substituted when the code is built. A changed value therefore flows into
    ''' OpenRecordSelect and ToArray, but not into the string literals in FilterArguments or
    ''' ListAsDataTable, which must be edited separately.
    ''' </summary>
    Public Const [SupplierId] As String = "SupplierId"
    Public Const [SupplierCode] As String = "SupplierCode"
    Public Const [SupplierDescription] As String = "SupplierDescription"
    Public Const [PaymentNote] As String = "PaymentNote"
    Public Const [SupplierModuleId] As String = "SupplierModuleId"
    Public Const [SupplierModuleCode] As String = "SupplierModuleCode"
    Public Const [SupplierModuleDescription] As String = "SupplierModuleDescription"
    Public Const [PlantingId] As String = "PlantingId"
    Public Const [PlantingCode] As String = "PlantingCode"
    Public Const [ProduceId] As String = "ProduceId"
    Public Const [ProduceCode] As String = "ProduceCode"
    Public Const [ProduceDescription] As String = "ProduceDescription"
    Public Const [VarietyId] As String = "VarietyId"
    Public Const [VarietyCode] As String = "VarietyCode"
    Public Const [VarietyDescription] As String = "VarietyDescription"
    Public Const [SubVarietyId] As String = "SubVarietyId"
    Public Const [SubVarietyCode] As String = "SubVarietyCode"
    Public Const [SubVarietyDescription] As String = "SubVarietyDescription"
    Public Const [InwardsReceiptId] As String = "InwardsReceiptId"
    Public Const [InwardsReceiptNumber] As String = "InwardsReceiptNumber"
    Public Const [ReceiptedDate] As String = "ReceiptedDate"
    Public Const [ReceivedUnits] As String = "ReceivedUnits"
    Public Const [ReceivedTce] As String = "ReceivedTce"
    Public Const [ActualRateToPay] As String = "ActualRateToPay"
    Public Const [DefaultRate] As String = "DefaultRate"
    Public Const [TotalToPay] As String = "TotalToPay"
    Public Const [DeletedDate] As String = "DeletedDate"
    Public Const [InvoiceNumber] As String = "InvoiceNumber"
    Public Const [InvoiceDate] As String = "InvoiceDate"
    Public Const [PaymentInvoiceId] As String = "PaymentInvoiceId"
    Public Const [PaymentAccountPaymentId] As String = "PaymentAccountPaymentId"
    Public Const [ExportedTime] As String = "ExportedTime"
    Public Const [ExportedFile] As String = "ExportedFile"
    Public Const [ExportedToBanking] As String = "ExportedToBanking"
    Public Const [Emailed] As String = "Emailed"
    Public Const [AdditionalNote] As String = "AdditionalNote"
    Public Const [Exported] As String = "Exported"
    Public Const [PaymentAccountId] As String = "PaymentAccountId"
    Public Const [PaymentAccountCode] As String = "PaymentAccountCode"
    Public Const [PaymentAccountDescription] As String = "PaymentAccountDescription"
    Public Const [PickTypeId] As String = "PickTypeId"
    Public Const [PickTypeCode] As String = "PickTypeCode"
    Public Const [PickTypeDescription] As String = "PickTypeDescription"
    Public Const [FreightChargeTypeId] As String = "FreightChargeTypeId"
    Public Const [PaidToDate] As String = "PaidToDate"
    Public Const [SoldUnits] As String = "SoldUnits"
    Public Const [GrossSales] As String = "GrossSales"
    Public Const [SoldWeight] As String = "SoldWeight"
    Public Const [ReceivedWeight] As String = "ReceivedWeight"
    Public Const [TotalSubsidies] As String = "TotalSubsidies"
    ''' <summary>
    ''' SubsidyId is the last constant. OpenRecordSelect and ToArray both end with it, and a new
    ''' column belongs after it in both so that enum positions stay valid.
    ''' </summary>
    Public Const [SubsidyId] As String = "SubsidyId"

    ''' <summary>
    ''' The column list is built from the constants at compile time and follows the enum order.
    ''' Because it qualifies the view as dbo. &amp; TABLE_NAME, it follows a change to
    ''' TABLE_NAME, unlike the query in ListAsDataTable. It does not include IRPickTypeCode.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT " _
       & " " & [Id] _
       & ", " & [SupplierId] _
       & ", " & [SupplierCode] _
       & ", " & [SupplierDescription] _
       & ", " & [PaymentNote] _
       & ", " & [SupplierModuleId] _
       & ", " & [SupplierModuleCode] _
       & ", " & [SupplierModuleDescription] _
       & ", " & [PlantingId] _
       & ", " & [PlantingCode] _
       & ", " & [ProduceId] _
       & ", " & [ProduceCode] _
       & ", " & [ProduceDescription] _
       & ", " & [VarietyId] _
       & ", " & [VarietyCode] _
       & ", " & [VarietyDescription] _
       & ", " & [SubVarietyId] _
       & ", " & [SubVarietyCode] _
       & ", " & [SubVarietyDescription] _
       & ", " & [InwardsReceiptId] _
       & ", " & [InwardsReceiptNumber] _
       & ", " & [ReceiptedDate] _
       & ", " & [ReceivedUnits] _
       & ", " & [ReceivedTce] _
       & ", " & [ActualRateToPay] _
       & ", " & [DefaultRate] _
       & ", " & [TotalToPay] _
       & ", " & [DeletedDate] _
       & ", " & [InvoiceNumber] _
       & ", " & [InvoiceDate] _
       & ", " & [PaymentInvoiceId] _
       & ", " & [PaymentAccountPaymentId] _
       & ", " & [ExportedTime] _
       & ", " & [ExportedFile] _
       & ", " & [ExportedToBanking] _
       & ", " & [Emailed] _
       & ", " & [AdditionalNote] _
       & ", " & [Exported] _
       & ", " & [PaymentAccountId] _
       & ", " & [PaymentAccountCode] _
       & ", " & [PaymentAccountDescription] _
       & ", " & [PickTypeId] _
       & ", " & [PickTypeCode] _
       & ", " & [PickTypeDescription] _
       & ", " & [FreightChargeTypeId] _
       & ", " & [PaidToDate] _
       & ", " & [SoldUnits] _
       & ", " & [GrossSales] _
       & ", " & [SoldWeight] _
       & ", " & [ReceivedWeight] _
       & ", " & [TotalSubsidies] _
       & ", " & [SubsidyId] _
       & " FROM dbo." & TABLE_NAME

    ''' <summary>
    ''' Returns the 52 column names in enum order, so an enum value indexes the array directly.
    ''' For example, element 47 is "GrossSales". The array literal is built anew on each call,
    ''' so a caller may change the returned array without affecting later calls.
    ''' </summary>
    Public Shared Function ToArray() As String()

        ' The array has 52 elements, indexed 0 to 51. For example,
        ' ToArray()(CInt(ListAsDataTableColumnIndex.ReceiptedDate)) gives "ReceiptedDate" because
        ' both sit at 21.
        Return { _
         [Id], [SupplierId], [SupplierCode], [SupplierDescription], [PaymentNote], [SupplierModuleId], [SupplierModuleCode], [SupplierModuleDescription], [PlantingId], [PlantingCode], [ProduceId], [ProduceCode], [ProduceDescription], [VarietyId], [VarietyCode], [VarietyDescription], [SubVarietyId], [SubVarietyCode], [SubVarietyDescription], [InwardsReceiptId], [InwardsReceiptNumber], [ReceiptedDate], [ReceivedUnits], [ReceivedTce], [ActualRateToPay], [DefaultRate], [TotalToPay], [DeletedDate], [InvoiceNumber], [InvoiceDate], [PaymentInvoiceId], [PaymentAccountPaymentId], [ExportedTime], [ExportedFile], [ExportedToBanking], [Emailed], [AdditionalNote], [Exported], [PaymentAccountId], [PaymentAccountCode], [PaymentAccountDescription], [PickTypeId], [PickTypeCode], [PickTypeDescription], [FreightChargeTypeId], [PaidToDate], [SoldUnits], [GrossSales], [SoldWeight], [ReceivedWeight], [TotalSubsidies], [SubsidyId]}

    End Function

End Class

#End Region

#Region " List "

    ' Summary:
    '     renders the current object as a string
    '
    ' Returns:
    ' Always returns the current object type name
    Public Overrides Function ToString() As String
        ' GetType returns the runtime type, so a derived class reports its own name instead of
        ' this one.
        Return Me.[GetType]().Name
    End Function

    ''' <summary>
    ''' Gives instance access to the same TABLE_NAME constant that the filters use as their key.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Being a constant, the value is the same for every instance, whatever system
            ' arguments or transaction that instance holds.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns one DataTable from a single query. filterArgs is used twice: once to derive the
    ''' WHERE text and once more as an argument to CreateCommand. Positions 0 to 51 of the result
    ''' follow ListAsDataTableColumnIndex, and position 52 holds IRPickTypeCode.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' selectCommand stays empty and is handed to CreateCommand beside selectStatment. The
        ' query text this method builds is in selectStatment, not here.
        Dim selectCommand As String = String.Empty
        ' orderBy stays empty, so this method supplies no ordering text of its own. A caller that
        ' needs the rows in a set order has to sort the returned table.
        Dim orderBy As String = String.Empty
        ' This query spells out the view name instead of using TABLE_NAME, so renaming the
        ' constant leaves it unchanged. It selects the 52 columns of FieldNames in the same
        ' order, then IRPickTypeCode as a 53rd column. IRPickTypeCode has no FieldNames
        ' constant, no ListAsDataTableColumnIndex value and no filter property, so read it
        ' from the returned table by name.
        Dim selectStatment As String = "SELECT " _
        & " dbo.vw_PaymentPricingBinAdvanceInvoices.ID" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SupplierId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SupplierCode" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SupplierDescription" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PaymentNote" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SupplierModuleId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SupplierModuleCode" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SupplierModuleDescription" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PlantingId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PlantingCode" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ProduceId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ProduceCode" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ProduceDescription" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.VarietyId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.VarietyCode" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.VarietyDescription" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SubVarietyId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SubVarietyCode" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SubVarietyDescription" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.InwardsReceiptId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.InwardsReceiptNumber" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ReceiptedDate" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ReceivedUnits" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ReceivedTce" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ActualRateToPay" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.DefaultRate" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.TotalToPay" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.DeletedDate" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.InvoiceNumber" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.InvoiceDate" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PaymentInvoiceId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PaymentAccountPaymentId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ExportedTime" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ExportedFile" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ExportedToBanking" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.Emailed" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.AdditionalNote" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.Exported" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PaymentAccountId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PaymentAccountCode" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PaymentAccountDescription" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PickTypeId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PickTypeCode" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PickTypeDescription" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.FreightChargeTypeId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.PaidToDate" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SoldUnits" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.GrossSales" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SoldWeight" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.ReceivedWeight" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.TotalSubsidies" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.SubsidyId" _
       & ", dbo.vw_PaymentPricingBinAdvanceInvoices.IRPickTypeCode" _
       & " FROM dbo.vw_PaymentPricingBinAdvanceInvoices"

        ' The WHERE text is derived from filterArgs before the command exists. The same
        ' filterArgs are then passed to CreateCommand along with that text.
        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The Try covers creating and executing the command but not the CreateWhereFromArrayList
        ' step above. A failure while deriving the WHERE text therefore reaches the caller with
        ' its own exception type, unlike failures inside this block.
        Try
            ' The command uses the transaction given to the constructor. The Return value is
            ' evaluated before the Using block disposes the command.
            Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatment, whereStatement, selectCommand, orderBy)
                ' ExecuteDataTable gets the same system arguments and transaction as
                ' CreateCommand, so the command is built and run within the caller's transaction.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
        Catch ex As Exception
            ' Any failure while building or running the query reaches the caller as a plain
            ' Exception that carries only the original message. The original exception type
            ' and inner exception are not passed on, so callers cannot catch a
            ' provider-specific exception from this method.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

End Class
