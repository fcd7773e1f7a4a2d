' Reads rows from the database view dbo.vw_OperationalCostReportCreditNote. Column names are kept
' in FieldNames and GetPropertysFieldName, and filters are collected through the nested
' FilterArguments class. ListAsDataTable turns those filters into a grouped SELECT and returns a
' DataTable. A caller first constructs the class with system arguments and a transaction. It then
' fills a FilterArguments instance through its parameterised properties and passes that instance
' to ListAsDataTable. Column names appear as string literals in the mapping, the constants, both
' SELECT strings, the GROUP BY text and the filter keys, so renaming a view column means editing
' all of them together.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.DateTimeFunctions


''' <summary>
''' Holds only the system arguments and the transaction, and keeps no row data. Each ListAsDataTable
''' call therefore queries the view afresh, and two calls on the same instance can return different
''' rows if the data changes in between.
''' </summary>
<DataContract> _
Public Class vw_OperationalCostReportCreditNote
#Region "Member Variables"
    ''' <summary>
    ''' Set once by the constructor and handed unchanged to both CreateCommand and ExecuteDataTable.
    ''' No other member of the class reads or replaces it.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The transaction the query is built and run under. It is stored exactly as given by the
    ''' constructor. The class never commits it, rolls it back or disposes it, so its lifetime stays
    ''' with the caller.
    ''' </summary>
    Private mdbTransaction As DbTransaction
#End Region

#Region " Constants and Enumerations "

    ''' <summary>
    ''' The same string keys every filter that FilterArguments stores and every RadPropertyKey
    ''' attribute, and TableName returns it. The SQL strings spell the view name separately, so
    ''' renaming the view means changing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OperationalCostReportCreditNote"

    ''' <summary>
    ''' Translates a member's name into the view column name used in filter expressions. For
    ''' example, a MemberInfo named "OrderId" gives "OrderID". Every other listed name maps to
    ''' itself; only CustomerId and OrderId change, both to an upper-case trailing "ID". Unlisted
    ''' names such as VendorDueDate or AccountingCode fall to Case Else and raise
    ''' NotSupportedException, so a column used in filter expressions throws until a case is added
    ''' here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Matches on the member's own name, not on any attribute. Under the default Option Compare
        ' Binary the match is case-sensitive, so "orderid" would not reach the OrderId case.
        Select Case m.Name
            Case "Type"
                Return "Type"
            Case "TypeId"
                Return "TypeId"
            Case "CreditNoteOperationalCostId"
                Return "CreditNoteOperationalCostId"
            Case "SundryCostTypeId"
                Return "SundryCostTypeId"
            Case "VendorId"
                Return "VendorId"
            Case "VendorRate"
                Return "VendorRate"
            Case "InvoiceNumber"
                Return "InvoiceNumber"
            Case "Comment"
                Return "Comment"
            Case "Reference"
                Return "Reference"
            Case "InvoiceDate"
                Return "InvoiceDate"
            Case "Rate"
                Return "Rate"
            Case "Quantity"
                Return "Quantity"
            Case "Number"
                Return "Number"
            Case "CreditDate"
                Return "CreditDate"
            Case "EstimatedArrivalDate"
                Return "EstimatedArrivalDate"
            Case "RequiredDate"
                Return "RequiredDate"
            Case "PackrunStartDate"
                Return "PackrunStartDate"
            Case "PackrunEndDate"
                Return "PackrunEndDate"
            Case "ReceiptedDate"
                Return "ReceiptedDate"
            Case "CustomerCode"
                Return "CustomerCode"
            Case "CustomerDescription"
                Return "CustomerDescription"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "FacilityDescription"
                Return "FacilityDescription"
            Case "GraderCode"
                Return "GraderCode"
            Case "GraderDescription"
                Return "GraderDescription"
            Case "ExternalReference"
                Return "ExternalReference"
            Case "ExternalLoadNumber"
                Return "ExternalLoadNumber"
            Case "SundryCostTypeCode"
                Return "SundryCostTypeCode"
            Case "SundryCostTypeDescription"
                Return "SundryCostTypeDescription"
            Case "OperationalCostGroupCode"
                Return "OperationalCostGroupCode"
            Case "OperationalCostGroupDescription"
                Return "OperationalCostGroupDescription"
            Case "ChargeMethodCode"
                Return "ChargeMethodCode"
            Case "ChargeMethodDescription"
                Return "ChargeMethodDescription"
            Case "VendorCode"
                Return "VendorCode"
            Case "VendorDescription"
                Return "VendorDescription"
            Case "OperationalCostGroupId"
                Return "OperationalCostGroupId"
            Case "FacilityId"
                Return "FacilityId"
            ' The member CustomerId maps to the column CustomerID, which is the spelling
            ' FieldNames.CustomerId and the CustomerId filter keys also use.
            Case "CustomerId"
                Return "CustomerID"
            ' The same case shift applies here: OrderId becomes OrderID. Keep this in step with
            ' FieldNames.OrderId and the OrderID keys in FilterArguments.
            Case "OrderId"
                Return "OrderID"
            Case "GstApplicable"
                Return "GstApplicable"
            Case "CreditToCustomer"
                Return "CreditToCustomer"
            Case "InternalCredit"
                Return "InternalCredit"
            Case "Total"
                Return "Total"
            Case "OrderDate"
                Return "OrderDate"
            Case "Paid"
                Return "Paid"
            Case "Exported"
                Return "Exported"
            ' Reached for any name not listed above, including view columns that only
            ' ListAsDataTable selects. The exception message quotes the member name, which
            ' identifies the case that needs adding.
            Case Else
                Throw New NotSupportedException( _
                  "Using the property '" & m.Name _
                    & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' One constant per column of OpenRecordSelect, so callers can name view columns without
    ''' writing literals. Each constant's value is the column name as the view spells it, not
    ''' necessarily the constant's own name.
    ''' </summary>
    Public Class FieldNames
        Public Const [Type] As String = "Type"
        Public Const [TypeId] As String = "TypeId"
        Public Const [CreditNoteOperationalCostId] As String = "CreditNoteOperationalCostId"
        Public Const [SundryCostTypeId] As String = "SundryCostTypeId"
        Public Const [VendorId] As String = "VendorId"
        Public Const [VendorRate] As String = "VendorRate"
        Public Const [InvoiceNumber] As String = "InvoiceNumber"
        Public Const [Comment] As String = "Comment"
        Public Const [Reference] As String = "Reference"
        Public Const [InvoiceDate] As String = "InvoiceDate"
        Public Const [Rate] As String = "Rate"
        Public Const [Quantity] As String = "Quantity"
        Public Const [Number] As String = "Number"
        Public Const [CreditDate] As String = "CreditDate"
        Public Const [EstimatedArrivalDate] As String = "EstimatedArrivalDate"
        Public Const [RequiredDate] As String = "RequiredDate"
        Public Const [PackrunStartDate] As String = "PackrunStartDate"
        Public Const [PackrunEndDate] As String = "PackrunEndDate"
        Public Const [ReceiptedDate] As String = "ReceiptedDate"
        Public Const [CustomerCode] As String = "CustomerCode"
        Public Const [CustomerDescription] As String = "CustomerDescription"
        Public Const [SupplierCode] As String = "SupplierCode"
        Public Const [SupplierDescription] As String = "SupplierDescription"
        Public Const [FacilityCode] As String = "FacilityCode"
        Public Const [FacilityDescription] As String = "FacilityDescription"
        Public Const [GraderCode] As String = "GraderCode"
        Public Const [GraderDescription] As String = "GraderDescription"
        Public Const [ExternalReference] As String = "ExternalReference"
        Public Const [ExternalLoadNumber] As String = "ExternalLoadNumber"
        Public Const [SundryCostTypeCode] As String = "SundryCostTypeCode"
        Public Const [SundryCostTypeDescription] As String = "SundryCostTypeDescription"
        Public Const [OperationalCostGroupCode] As String = "OperationalCostGroupCode"
        Public Const [OperationalCostGroupDescription] As String = "OperationalCostGroupDescription"
        Public Const [ChargeMethodCode] As String = "ChargeMethodCode"
        Public Const [ChargeMethodDescription] As String = "ChargeMethodDescription"
        Public Const [VendorCode] As String = "VendorCode"
        Public Const [VendorDescription] As String = "VendorDescription"
        Public Const [OperationalCostGroupId] As String = "OperationalCostGroupId"
        Public Const [FacilityId] As String = "FacilityId"
        ''' <summary>
        ''' CustomerId and OrderId (next line) hold the upper-case "ID" spelling of the view
        ''' columns. The mapping in GetPropertysFieldName returns the same text for those two
        ''' members.
        ''' </summary>
        Public Const [CustomerId] As String = "CustomerID"
        Public Const [OrderId] As String = "OrderID"
        Public Const [GstApplicable] As String = "GstApplicable"
        Public Const [CreditToCustomer] As String = "CreditToCustomer"
        Public Const [InternalCredit] As String = "InternalCredit"
        Public Const [Total] As String = "Total"
        Public Const [OrderDate] As String = "OrderDate"
        Public Const [Paid] As String = "Paid"
        Public Const [Exported] As String = "Exported"

        ''' <summary>
        ''' Names all 48 view columns in the same order as the constants above and ToArray, with no
        ''' alias, WHERE or GROUP BY. ListAsDataTable does not use this string; it builds its own
        ''' select list with a different set of columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Type, TypeId, CreditNoteOperationalCostId, SundryCostTypeId, VendorId, VendorRate, InvoiceNumber, Comment, Reference, InvoiceDate, Rate, Quantity, Number, CreditDate, EstimatedArrivalDate, RequiredDate, PackrunStartDate, PackrunEndDate, ReceiptedDate, CustomerCode, CustomerDescription, SupplierCode, SupplierDescription, FacilityCode, FacilityDescription, GraderCode, GraderDescription, ExternalReference, ExternalLoadNumber, SundryCostTypeCode, SundryCostTypeDescription, OperationalCostGroupCode, OperationalCostGroupDescription, ChargeMethodCode, ChargeMethodDescription, VendorCode, VendorDescription, OperationalCostGroupId, FacilityId, CustomerID, OrderID, GstApplicable, CreditToCustomer, InternalCredit, Total, OrderDate, Paid, Exported FROM dbo.vw_OperationalCostReportCreditNote"

        ''' <summary>
        ''' Builds a new array on every call, so a caller may change the returned array without
        ''' affecting later calls. Index 0 is "Type" and index 47 is "Exported", the same order as
        ''' OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
            {[Type], [TypeId], [CreditNoteOperationalCostId], [SundryCostTypeId], [VendorId], [VendorRate], [InvoiceNumber], [Comment], [Reference], [InvoiceDate], [Rate], [Quantity], [Number], [CreditDate], [EstimatedArrivalDate], [RequiredDate], [PackrunStartDate], [PackrunEndDate], [ReceiptedDate], [CustomerCode], [CustomerDescription], [SupplierCode], [SupplierDescription], [FacilityCode], [FacilityDescription], [GraderCode], [GraderDescription], [ExternalReference], [ExternalLoadNumber], [SundryCostTypeCode], [SundryCostTypeDescription], [OperationalCostGroupCode], [OperationalCostGroupDescription], [ChargeMethodCode], [ChargeMethodDescription], [VendorCode], [VendorDescription], [OperationalCostGroupId], [FacilityId], [CustomerId], [OrderId], [GstApplicable], [CreditToCustomer], [InternalCredit], [Total], [OrderDate], [Paid], [Exported]}
        End Function
    End Class

    ''' <summary>
    ''' Members are plain ordinals numbered from 0 in declaration order, so Type = 0, Reference = 8,
    ''' VendorDueDate = 9 and Exported = 47. The list follows FieldNames name for name except at
    ''' value 9, where it has VendorDueDate and FieldNames has InvoiceDate.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        Type
        TypeId
        CreditNoteOperationalCostId
        SundryCostTypeId
        VendorId
        VendorRate
        InvoiceNumber
        Comment
        Reference
        ''' <summary>
        ''' VendorDueDate is a view column that ListAsDataTable selects and groups on. It has no
        ''' FieldNames constant, no GetPropertysFieldName case and no filter property.
        ''' </summary>
        VendorDueDate
        Rate
        Quantity
        Number
        CreditDate
        EstimatedArrivalDate
        RequiredDate
        PackrunStartDate
        PackrunEndDate
        ReceiptedDate
        CustomerCode
        CustomerDescription
        SupplierCode
        SupplierDescription
        FacilityCode
        FacilityDescription
        GraderCode
        GraderDescription
        ExternalReference
        ExternalLoadNumber
        SundryCostTypeCode
        SundryCostTypeDescription
        OperationalCostGroupCode
        OperationalCostGroupDescription
        ChargeMethodCode
        ChargeMethodDescription
        VendorCode
        VendorDescription
        OperationalCostGroupId
        FacilityId
        CustomerId
        OrderId
        GstApplicable
        CreditToCustomer
        InternalCredit
        Total
        OrderDate
        Paid
        Exported
    End Enum
#End Region

#Region "New and Standard Methods"
    ''' <summary>
    ''' Uses the runtime type name rather than TABLE_NAME. For this class both give the same text,
    ''' but a derived class would report its own name here while TableName stays fixed.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance accessor for the shared TABLE_NAME constant, so it returns the same value whatever
    ''' the instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs one grouped query against the view and returns the result as a DataTable. filterArgs
    ''' goes first to CreateWhereFromArrayList for the WHERE text, then to CreateCommand together
    ''' with the base select, that text, an empty ordering list and the GROUP BY clause. The
    ''' returned columns are those named in BaseSelect, three of them renamed by AS, not the 48
    ''' listed in FieldNames.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim strWhere As String = String.Empty
        ' Never assigned, so this method supplies no ordering columns. Any row order in the result
        ' comes from CreateCommand or from the server.
        Dim strOrderByColumnNameList As String = String.Empty
        Dim strGroupByClause As String = String.Empty

        ' Built before the command, so the same filterArgs instance feeds both the WHERE text here
        ' and CreateCommand below.
        strWhere = CreateWhereFromArrayList(filterArgs)
        ' Returns 43 columns, each qualified with the view name. Type comes back as CostLineType,
        ' and SundryCostTypeCode and SundryCostTypeDescription come back as
        ' OperationalCostTypeCode and OperationalCostTypeDescription, so DataTable consumers must
        ' read those alias names. The Id columns, InvoiceDate, Paid and Exported are not selected.
        ' VendorDueDate and the five accounting columns are selected, although FieldNames has none
        ' of them.
        Dim BaseSelect As String = "SELECT  dbo.vw_OperationalCostReportCreditNote.Type AS CostLineType, dbo.vw_OperationalCostReportCreditNote.VendorRate, dbo.vw_OperationalCostReportCreditNote.InvoiceNumber, dbo.vw_OperationalCostReportCreditNote.Comment, dbo.vw_OperationalCostReportCreditNote.Reference, dbo.vw_OperationalCostReportCreditNote.VendorDueDate, dbo.vw_OperationalCostReportCreditNote.Rate, dbo.vw_OperationalCostReportCreditNote.Quantity, dbo.vw_OperationalCostReportCreditNote.Number, dbo.vw_OperationalCostReportCreditNote.CreditDate, dbo.vw_OperationalCostReportCreditNote.EstimatedArrivalDate, dbo.vw_OperationalCostReportCreditNote.RequiredDate, dbo.vw_OperationalCostReportCreditNote.PackrunStartDate, dbo.vw_OperationalCostReportCreditNote.PackrunEndDate, dbo.vw_OperationalCostReportCreditNote.ReceiptedDate, dbo.vw_OperationalCostReportCreditNote.CustomerCode, dbo.vw_OperationalCostReportCreditNote.CustomerDescription, dbo.vw_OperationalCostReportCreditNote.SupplierCode, dbo.vw_OperationalCostReportCreditNote.SupplierDescription, dbo.vw_OperationalCostReportCreditNote.FacilityCode, dbo.vw_OperationalCostReportCreditNote.FacilityDescription, dbo.vw_OperationalCostReportCreditNote.GraderCode, dbo.vw_OperationalCostReportCreditNote.GraderDescription, dbo.vw_OperationalCostReportCreditNote.ExternalReference, dbo.vw_OperationalCostReportCreditNote.ExternalLoadNumber, dbo.vw_OperationalCostReportCreditNote.SundryCostTypeCode AS OperationalCostTypeCode, dbo.vw_OperationalCostReportCreditNote.SundryCostTypeDescription AS OperationalCostTypeDescription, dbo.vw_OperationalCostReportCreditNote.OperationalCostGroupCode, dbo.vw_OperationalCostReportCreditNote.OperationalCostGroupDescription, dbo.vw_OperationalCostReportCreditNote.ChargeMethodCode, dbo.vw_OperationalCostReportCreditNote.ChargeMethodDescription, dbo.vw_OperationalCostReportCreditNote.VendorCode, dbo.vw_OperationalCostReportCreditNote.VendorDescription, dbo.vw_OperationalCostReportCreditNote.GstApplicable, dbo.vw_OperationalCostReportCreditNote.CreditToCustomer, dbo.vw_OperationalCostReportCreditNote.InternalCredit, dbo.vw_OperationalCostReportCreditNote.Total, dbo.vw_OperationalCostReportCreditNote.OrderDate, dbo.vw_OperationalCostReportCreditNote.AccountingCode, dbo.vw_OperationalCostReportCreditNote.AccountingDescription, dbo.vw_OperationalCostReportCreditNote.AccountingTaxType, dbo.vw_OperationalCostReportCreditNote.AlternateAccountingCode, dbo.vw_OperationalCostReportCreditNote.AlternateAccountingTaxType FROM dbo.vw_OperationalCostReportCreditNote"
        ' Groups on the underlying name of every selected column, which SQL requires when the
        ' select list has no aggregates. A column added to BaseSelect without a matching line here
        ' makes the query fail. Without aggregates, grouping merges rows that are equal in every
        ' grouped column, much like DISTINCT. Paid and Exported are grouped but not selected, so
        ' view rows that differ only in those flags stay separate and look identical in the
        ' result. Rows that differ only in ungrouped columns such as TypeId merge into one.
        strGroupByClause = vbCrLf & "            GROUP BY" & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.[Type]," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.VendorRate," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.InvoiceNumber," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.Comment," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.Reference," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.VendorDueDate," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.Rate," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.Quantity," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.[Number]," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.CreditDate," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.EstimatedArrivalDate," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.RequiredDate," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.PackrunStartDate," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.PackrunEndDate," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.ReceiptedDate," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.CustomerCode," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.CustomerDescription," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.SupplierCode," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.SupplierDescription," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.FacilityCode," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.FacilityDescription," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.GraderCode," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.GraderDescription," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.ExternalReference," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.ExternalLoadNumber," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.SundryCostTypeCode," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.SundryCostTypeDescription," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.OperationalCostGroupCode," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.OperationalCostGroupDescription," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.ChargeMethodCode," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.ChargeMethodDescription," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.VendorCode," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.VendorDescription," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.GstApplicable," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.CreditToCustomer," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.InternalCredit," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.Total," & _
vbCrLf & "                dbo.vw_OperationalCostReportCreditNote.OrderDate," & _
vbCrLf & "dbo.vw_OperationalCostReportCreditNote.Paid," & _
vbCrLf & "dbo.vw_OperationalCostReportCreditNote.Exported, " & _
vbCrLf & "dbo.vw_OperationalCostReportCreditNote.AccountingCode, " & _
vbCrLf & "dbo.vw_OperationalCostReportCreditNote.AccountingDescription, " & _
vbCrLf & "dbo.vw_OperationalCostReportCreditNote.AccountingTaxType, " & _
vbCrLf & "dbo.vw_OperationalCostReportCreditNote.AlternateAccountingCode, " & _
vbCrLf & "dbo.vw_OperationalCostReportCreditNote.AlternateAccountingTaxType" & vbCrLf
        ' The Try covers creating the command, running it and disposing it. A failure at any of
        ' those steps goes to the same handler.
        Try
            ' The stored sysArgs and transaction go to both CreateCommand and ExecuteDataTable, so
            ' the command is built and run under the same pair. The Using block disposes the
            ' command after ExecuteDataTable has produced the table and before the method hands
            ' that table back.
            Using dbCmd As DbCommand = CreateCommand(Me.mSysArgs, mdbTransaction, filterArgs, BaseSelect, strWhere, strOrderByColumnNameList, strGroupByClause)
                Return ExecuteDataTable(Me.mSysArgs, mdbTransaction, dbCmd)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception that carries only the original
            ' message. Upstream catch blocks therefore see the type Exception, not a
            ' database-specific type, and the original exception is not attached as
            ' InnerException.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The only constructor. Both arguments are stored as given and then used by every
    ''' ListAsDataTable call made through this instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

#End Region

#Region " FilterArguments "
    ''' <summary>
    ''' A typed front end to the base FilterArguments. Each property reads or stores one condition
    ''' keyed by TABLE_NAME and a view column name, and ListAsDataTable consumes the filled
    ''' instance. The optional arithOperator index picks the comparison and defaults to "=". For
    ''' example, args.Total("&gt;") = 100D records a condition on Total with operator "&gt;" and
    ''' value 100, while args.Total = 100D uses "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' String columns are passed as DbType.AnsiString, a non-Unicode parameter type, and the
        ''' getter passes an empty string as its fallback. This filters the view column Type, which
        ''' ListAsDataTable returns under the alias CostLineType; an alias cannot be used in a WHERE
        ''' condition.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Type"), DisplayName("False")> _
Public Property Type(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Type", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Type", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A WHERE condition can name any column of the view, so TypeId can be filtered even though
        ''' ListAsDataTable does not return it. Integer columns use DbType.Int32 and fall back to 0.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "TypeId"), DisplayName("False")> _
Public Property TypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "TypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for the same TypeId column. The whole List(Of Integer) goes to the
        ''' list overload of SetFilter, which also receives "TypeIds" twice as extra names. There is
        ''' no getter, so the list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property TypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "TypeId", DbType.Int32, value, arithOperator, "TypeIds", "TypeIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "CreditNoteOperationalCostId"), DisplayName("False")> _
Public Property CreditNoteOperationalCostId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "CreditNoteOperationalCostId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CreditNoteOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for CreditNoteOperationalCostId, following the same pattern as TypeIds, with
        ''' the plural property name passed twice to SetFilter.
        ''' </summary>
        Public WriteOnly Property CreditNoteOperationalCostIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CreditNoteOperationalCostId", DbType.Int32, value, arithOperator, "CreditNoteOperationalCostIds", "CreditNoteOperationalCostIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "SundryCostTypeId"), DisplayName("False")> _
Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for SundryCostTypeId. Like the other list setters, it keys the condition by
        ''' the singular column name and adds the plural name.
        ''' </summary>
        Public WriteOnly Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "VendorId"), DisplayName("False")> _
Public Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "VendorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VendorId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for VendorId. Setting it passes the list, the operator and the name
        ''' "VendorIds" to SetFilter.
        ''' </summary>
        Public WriteOnly Property VendorIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "VendorId", DbType.Int32, value, arithOperator, "VendorIds", "VendorIds")
            End Set
        End Property

        ''' <summary>
        ''' Decimal columns use DbType.Decimal and pass 0D as the getter's fallback. VendorRate is
        ''' also one of the columns ListAsDataTable returns.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "VendorRate"), DisplayName("False")> _
Public Property VendorRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, "VendorRate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "VendorRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' InvoiceNumber is filtered as a string column, and ListAsDataTable also returns it under
        ''' the same name.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "InvoiceNumber"), DisplayName("False")> _
Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "InvoiceNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InvoiceNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property name is bracketed, while the column key passed to GetFilterValue and
        ''' SetFilter stays the plain text "Comment".
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Comment"), DisplayName("False")> _
Public Property [Comment](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Comment", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "Reference"), DisplayName("False")> _
        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Reference", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Reference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date columns use DbType.DateTime, and the getter passes Date.MinValue as its fallback
        ''' rather than Nothing. InvoiceDate is not among ListAsDataTable's output columns, but a
        ''' condition on it still applies to the view.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "InvoiceDate"), DisplayName("False")> _
Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "InvoiceDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to pair on InvoiceDate in one call through the base SetDateRange, rather
        ''' than as a single-operator condition set through the property.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "Rate"), DisplayName("False")> _
Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Rate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "Quantity"), DisplayName("False")> _
Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Number is passed as a string parameter (AnsiString) despite its name, so a numeric
        ''' comparison needs the value supplied as text.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Number"), DisplayName("False")> _
Public Property [Number](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Number", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Number", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CreditDate follows the same date pattern as InvoiceDate, but unlike InvoiceDate it is
        ''' also returned by ListAsDataTable.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "CreditDate"), DisplayName("False")> _
Public Property CreditDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "CreditDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreditDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for CreditDate, which hands both bounds to the base SetDateRange under the
        ''' key "CreditDate".
        ''' </summary>
        Public Sub CreditDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreditDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "EstimatedArrivalDate"), DisplayName("False")> _
Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "EstimatedArrivalDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for EstimatedArrivalDate. Both bounds go to the base class in a single call.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "RequiredDate"), DisplayName("False")> _
Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "RequiredDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "RequiredDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for RequiredDate, keyed by TABLE_NAME and "RequiredDate" like the
        ''' single-value property above.
        ''' </summary>
        Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "RequiredDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "PackrunStartDate"), DisplayName("False")> _
Public Property PackrunStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "PackrunStartDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PackrunStartDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for PackrunStartDate. It constrains only the start column; PackrunEndDate has
        ''' its own range setter below.
        ''' </summary>
        Public Sub PackrunStartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "PackrunStartDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "PackrunEndDate"), DisplayName("False")> _
Public Property PackrunEndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "PackrunEndDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PackrunEndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for PackrunEndDate, kept separate from PackrunStartDate so each column can be
        ''' given its own bounds.
        ''' </summary>
        Public Sub PackrunEndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "PackrunEndDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "ReceiptedDate"), DisplayName("False")> _
Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ReceiptedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for ReceiptedDate, using the same base SetDateRange call as the other date
        ''' columns.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' CustomerCode is one of the code/description string pairs. Each member of a pair filters
        ''' its own view column independently of the other.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "CustomerCode"), DisplayName("False")> _
Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "CustomerDescription"), DisplayName("False")> _
Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierCode and SupplierDescription are both string filters passed as AnsiString, and
        ''' both are returned by ListAsDataTable.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "SupplierCode"), DisplayName("False")> _
Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "SupplierDescription"), DisplayName("False")> _
Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FacilityCode filters on text, whereas FacilityId further down filters the same facility
        ''' by integer key.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "FacilityCode"), DisplayName("False")> _
Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "FacilityDescription"), DisplayName("False")> _
Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' GraderCode and GraderDescription are string filters; neither has an Id counterpart in
        ''' this class.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "GraderCode"), DisplayName("False")> _
Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "GraderCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GraderCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "GraderDescription"), DisplayName("False")> _
Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "GraderDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GraderDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ExternalReference and ExternalLoadNumber are string filters keyed by their own view
        ''' columns.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "ExternalReference"), DisplayName("False")> _
        Public Property ExternalReference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ExternalReference", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExternalReference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "ExternalLoadNumber"), DisplayName("False")> _
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ExternalLoadNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExternalLoadNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key is the view's name SundryCostTypeCode, even though ListAsDataTable returns this
        ''' column as OperationalCostTypeCode.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "SundryCostTypeCode"), DisplayName("False")> _
Public Property SundryCostTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SundryCostTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SundryCostTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keyed as SundryCostTypeDescription; in ListAsDataTable's result the same column is named
        ''' OperationalCostTypeDescription.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "SundryCostTypeDescription"), DisplayName("False")> _
Public Property SundryCostTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SundryCostTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SundryCostTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OperationalCostGroupCode filters by code, while OperationalCostGroupId and
        ''' OperationalCostGroupIds filter the same group by integer key.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "OperationalCostGroupCode"), DisplayName("False")> _
Public Property OperationalCostGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "OperationalCostGroupCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OperationalCostGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "OperationalCostGroupDescription"), DisplayName("False")> _
Public Property OperationalCostGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "OperationalCostGroupDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OperationalCostGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ChargeMethodCode and ChargeMethodDescription are string filters on view columns that
        ''' ListAsDataTable also returns.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "ChargeMethodCode"), DisplayName("False")> _
Public Property ChargeMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ChargeMethodCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ChargeMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "ChargeMethodDescription"), DisplayName("False")> _
Public Property ChargeMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ChargeMethodDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ChargeMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' VendorCode filters by text. VendorId and VendorIds above filter the vendor by integer
        ''' key instead.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "VendorCode"), DisplayName("False")> _
Public Property VendorCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "VendorCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VendorCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "VendorDescription"), DisplayName("False")> _
Public Property VendorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "VendorDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VendorDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OperationalCostGroupId is an integer filter with a fallback of 0. It is not returned by
        ''' ListAsDataTable.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "OperationalCostGroupId"), DisplayName("False")> _
Public Property OperationalCostGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "OperationalCostGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OperationalCostGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for OperationalCostGroupId, which passes "OperationalCostGroupIds" twice to
        ''' SetFilter as its extra names.
        ''' </summary>
        Public WriteOnly Property OperationalCostGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OperationalCostGroupId", DbType.Int32, value, arithOperator, "OperationalCostGroupIds", "OperationalCostGroupIds")
            End Set
        End Property

        ''' <summary>
        ''' FacilityId is an integer filter on a column that ListAsDataTable neither selects nor
        ''' groups on.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "FacilityId"), DisplayName("False")> _
Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for FacilityId, following the same SetFilter pattern as the other integer
        ''' lists.
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Keyed by "CustomerID", the same spelling GetPropertysFieldName returns for the member
        ''' CustomerId.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "CustomerID"), DisplayName("False")> _
Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "CustomerID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for CustomerID. The column key is the upper-case spelling, while the extra
        ''' names are "CustomerIds".
        ''' </summary>
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        ''' <summary>
        ''' Both the getter and the setter use the key "OrderID", the same text as
        ''' FieldNames.OrderId.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "OrderId"), DisplayName("False")> _
Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for OrderID, with "OrderIds" passed twice as the extra names.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Boolean columns use DbType.Boolean, and the getter passes False as its fallback. A
        ''' getter result of False therefore matches both a stored False and the fallback.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "GstApplicable"), DisplayName("False")> _
Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "GstApplicable", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CreditToCustomer is a Boolean filter that ListAsDataTable also returns and groups on.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "CreditToCustomer"), DisplayName("False")> _
Public Property CreditToCustomer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "CreditToCustomer", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "CreditToCustomer", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' InternalCredit is handled the same way as CreditToCustomer: a Boolean condition with a
        ''' False fallback.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "InternalCredit"), DisplayName("False")> _
Public Property InternalCredit(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "InternalCredit", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "InternalCredit", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Total is a decimal filter. Combined with arithOperator it can express comparisons such
        ''' as Total("&gt;=").
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Total"), DisplayName("False")> _
Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Total", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OrderDate is a date filter. ListAsDataTable returns it, and it has its own range setter
        ''' below.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "OrderDate"), DisplayName("False")> _
Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "OrderDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for OrderDate, passing both bounds to the base SetDateRange under
        ''' "OrderDate".
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Paid can be filtered on. ListAsDataTable groups on it without returning it, so rows that
        ''' differ only in Paid still come back as separate rows.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Paid"), DisplayName("False")> _
Public Property Paid(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Paid", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Paid", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Exported behaves like Paid: it is filterable and grouped on in ListAsDataTable, but
        ''' absent from that method's output columns.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Exported"), DisplayName("False")> _
Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Only runs the base constructor. This class declares no fields, so every condition set
        ''' through the properties is held by the base FilterArguments.
        ''' </summary>
        Public Sub New()
            MyBase.new()
        End Sub
    End Class
#End Region

End Class
