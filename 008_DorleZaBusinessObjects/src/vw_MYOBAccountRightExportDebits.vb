' Reads rows of the database view dbo.vw_MYOBAccountRightExportDebits into a DataTable, with
' optional filters on each column. A caller builds the class with system arguments and a
' transaction, fills a nested FilterArguments with values and comparison operators, and passes it
' to ListAsDataTable. ListAsDataTable turns those filters into a WHERE clause and runs the query
' through shared helpers. FieldNames holds the view's real column names, several with spaces; the
' filter setters and GetPropertysFieldName both draw on it. The SELECT list, FieldNames.ToArray
' and the ListAsDataTableColumnIndex enum keep the same 26-column order, so they must change
' together.
Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations


<DataContractAttribute ()>
Public Class vw_MYOBAccountRightExportDebits

    ''' <summary>
    ''' Set only by the constructor; passed unchanged to both CreateCommand and ExecuteDataTable on
    ''' every ListAsDataTable call.
    ''' </summary>
    Dim mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by the constructor and shared by every query this instance runs; handed as-is to
    ''' CreateCommand and ExecuteDataTable alongside mSysArgs.
    ''' </summary>
    Dim mdbTransaction As Global.System.Data.Common.DbTransaction
    ''' <summary>
    ''' Turns a member name, taken from MemberInfo.Name, into the column name the SQL uses by
    ''' matching it against the listed property names. For example, a member named NameonCard yields
    ''' "Name on Card" and ChargeMethodDate yields "Date". Any other name throws, including the
    ''' list-only filter properties Ids and SourceFacilityIds.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name

            Case "Id"
                Return FieldNames.Id
            Case "AccountName"
                Return FieldNames.AccountName
            Case "AccountNumber"
                Return FieldNames.AccountNumber
            Case "NameonCard"
                Return FieldNames.NameonCard
            Case "RawTaxAmount"
                Return FieldNames.RawTaxAmount
            Case "TaxAmount"
                Return FieldNames.TaxAmount
            Case "InvoiceNo"
                Return FieldNames.InvoiceNo
            Case "TermsPaymentisdue"
                Return FieldNames.TermsPaymentisdue
            Case "CustomerPo"
                Return FieldNames.CustomerPo
            Case "TaxCode"
                Return FieldNames.TaxCode
            Case "AccountNo"
                Return FieldNames.AccountNo
            Case "RawAmount"
                Return FieldNames.RawAmount
            Case "Amount"
                Return FieldNames.Amount
            Case "Description"
                Return FieldNames.Description
            Case "Inclusive"
                Return FieldNames.Inclusive
            Case "RawJournalMemo"
                Return FieldNames.RawJournalMemo
            Case "JournalMemo"
                Return FieldNames.JournalMemo
            Case "JobNumber"
                Return FieldNames.JobNumber
            Case "SortOrder"
                Return FieldNames.SortOrder
            ' The other entries differ from their column at most by spaces or letter case, as
            ' CustomerPo maps to "Customer PO". This property instead maps to the column named
            ' Date.
            Case "ChargeMethodDate"
                Return FieldNames.ChargeMethodDate
            Case "SourceFacilityId"
                Return FieldNames.SourceFacilityId
            Case "RawQuantity"
                Return FieldNames.RawQuantity
            Case "Quantity"
                Return FieldNames.Quantity
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "RawUnitPrice"
                Return FieldNames.RawUnitPrice
            Case "UnitPrice"
                Return FieldNames.UnitPrice


            ' Unlisted names raise NotSupportedException naming the property, so a new view column
            ' needs its own Case here as well as a FieldNames constant.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Returns the class name, which is the same text as TABLE_NAME, whatever the instance state.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Gives the bare view name without the dbo schema prefix that the SQL in ListAsDataTable uses.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs one SELECT over the view and returns the matching rows as a DataTable whose 26 columns
    ''' follow ListAsDataTableColumnIndex. filterArgs is used twice: once to build the WHERE text
    ''' and again as an argument to CreateCommand.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Both stay empty, so this method hands CreateCommand no separate field list or ordering
        ' string of its own.
        Dim SQLFieldsList As String = String.Empty
        Dim SQLOrderby As String = String.Empty
        ' Column names containing spaces are bracketed, and each must match a FieldNames constant
        ' because filters name columns through those constants. ListAsDataTableColumnIndex indexes
        ' this order, so inserting a column here shifts every later index.
        Dim SqlStatement As String = "SELECT  dbo.vw_MYOBAccountRightExportDebits.Id, " & _
            "dbo.vw_MYOBAccountRightExportDebits.[Account Name], " & _
            "dbo.vw_MYOBAccountRightExportDebits.[Account Number], " & _
            "dbo.vw_MYOBAccountRightExportDebits.[Name on Card], " & _
            "dbo.vw_MYOBAccountRightExportDebits.RawTaxAmount, " & _
            "dbo.vw_MYOBAccountRightExportDebits.TaxAmount, " & _
            "dbo.vw_MYOBAccountRightExportDebits.[Invoice No], " & _
            "dbo.vw_MYOBAccountRightExportDebits.[Terms Payment is due], " & _
            "dbo.vw_MYOBAccountRightExportDebits.[Customer PO], " & _
            "dbo.vw_MYOBAccountRightExportDebits.[Tax Code], " & _
            "dbo.vw_MYOBAccountRightExportDebits.[Account No], " & _
            "dbo.vw_MYOBAccountRightExportDebits.RawAmount, " & _
            "dbo.vw_MYOBAccountRightExportDebits.Amount, " & _
            "dbo.vw_MYOBAccountRightExportDebits.Description, " & _
            "dbo.vw_MYOBAccountRightExportDebits.Inclusive, " & _
            "dbo.vw_MYOBAccountRightExportDebits.RawJournalMemo, " & _
            "dbo.vw_MYOBAccountRightExportDebits.JournalMemo, " & _
            "dbo.vw_MYOBAccountRightExportDebits.[Job Number], " & _
            "dbo.vw_MYOBAccountRightExportDebits.SortOrder, " & _
            "dbo.vw_MYOBAccountRightExportDebits.Date, " & _
            "dbo.vw_MYOBAccountRightExportDebits.SourceFacilityId, " & _
            "dbo.vw_MYOBAccountRightExportDebits.RawQuantity, " & _
            "dbo.vw_MYOBAccountRightExportDebits.Quantity, " & _
            "dbo.vw_MYOBAccountRightExportDebits.ProductCode, " & _
            "dbo.vw_MYOBAccountRightExportDebits.RawUnitPrice, " & _
            "dbo.vw_MYOBAccountRightExportDebits.UnitPrice " & _
             "FROM dbo.vw_MYOBAccountRightExportDebits"

        ' Built before the Try block, so an exception raised while building the WHERE text reaches
        ' the caller with its own type rather than being rewrapped below.
        Dim SqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Try



            ' Using disposes the command once ExecuteDataTable returns or throws.
            Using cmd As Global.System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlStatement, SqlWhere, SQLFieldsList, SQLOrderby)

                ' Assigning to the function name sets the return value; the filled table is
                ' returned after the Using block has disposed the command.
                ListAsDataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

            End Using

        Catch ex As Exception
            ' Any failure in creating or running the command reaches the caller as a plain
            ' Exception carrying only the original message. Callers therefore cannot catch a more
            ' specific exception type from this point.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Only stores the two arguments; nothing touches the database until ListAsDataTable is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Global.System.Data.Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

    ''' <summary>
    ''' Passed as the table argument to every GetFilterValue, SetFilter and SetDateRange call in
    ''' FilterArguments, so each filter is keyed by this view name plus a FieldNames column.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_MYOBAccountRightExportDebits"

    ''' <summary>
    ''' Typed filter holder for ListAsDataTable. Each property takes an operator argument that
    ''' defaults to "=", so a caller writes, for example, args.SortOrder("&gt;") = 5 to set a
    ''' SortOrder filter with operator &gt;. Setters pass the value, column and a DbType to
    ''' SetFilter. Getters ignore the operator and ask GetFilterValue for the column, supplying 0,
    ''' an empty string or Nothing as the default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_MYOBAccountRightExportDebits", "Id")>
        Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Id = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                ' Registers the value against the Id column as Int32, together with whatever
                ' operator was given in the property's argument list.
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the Id filter: the whole List(Of Integer) goes to SetFilter
        ''' under the Id column, with the name Ids passed twice as extra arguments. No getter
        ''' exists, so the list cannot be read back through this class.
        ''' </summary>
        WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property


        Property AccountName(Optional ByVal arithOperator As String = "=") As String
            Get
                AccountName = GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property AccountNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                AccountNumber = GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property NameonCard(Optional ByVal arithOperator As String = "=") As String
            Get
                NameonCard = GetFilterValue(Of String)(TABLE_NAME, FieldNames.NameonCard, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.NameonCard, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' RawTaxAmount filters with a Decimal bound as DbType.Decimal. TaxAmount below takes a
        ''' String bound as DbType.AnsiString, so an operator such as "&gt;" there is applied to a
        ''' text value rather than a number.
        ''' </summary>
        Property RawTaxAmount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                RawTaxAmount = GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.RawTaxAmount, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.RawTaxAmount, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' String counterpart of RawTaxAmount; its value is bound as AnsiString, not Decimal.
        ''' </summary>
        Property TaxAmount(Optional ByVal arithOperator As String = "=") As String
            Get
                TaxAmount = GetFilterValue(Of String)(TABLE_NAME, FieldNames.TaxAmount, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TaxAmount, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property InvoiceNo(Optional ByVal arithOperator As String = "=") As String
            Get
                InvoiceNo = GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.InvoiceNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property TermsPaymentisdue(Optional ByVal arithOperator As String = "=") As String
            Get
                TermsPaymentisdue = GetFilterValue(Of String)(TABLE_NAME, FieldNames.TermsPaymentisdue, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TermsPaymentisdue, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property CustomerPo(Optional ByVal arithOperator As String = "=") As String
            Get
                CustomerPo = GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerPo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerPo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property TaxCode(Optional ByVal arithOperator As String = "=") As String
            Get
                TaxCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.TaxCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TaxCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property AccountNo(Optional ByVal arithOperator As String = "=") As String
            Get
                AccountNo = GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Decimal form of the amount filter; Amount below is its String form bound as AnsiString.
        ''' </summary>
        Property RawAmount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                RawAmount = GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.RawAmount, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.RawAmount, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the Amount column; RawAmount above carries the numeric Decimal form.
        ''' </summary>
        Property Amount(Optional ByVal arithOperator As String = "=") As String
            Get
                Amount = GetFilterValue(Of String)(TABLE_NAME, FieldNames.Amount, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Amount, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property Description(Optional ByVal arithOperator As String = "=") As String
            Get
                Description = GetFilterValue(Of String)(TABLE_NAME, FieldNames.Description, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Description, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property Inclusive(Optional ByVal arithOperator As String = "=") As String
            Get
                Inclusive = GetFilterValue(Of String)(TABLE_NAME, FieldNames.Inclusive, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Inclusive, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property RawJournalMemo(Optional ByVal arithOperator As String = "=") As String
            Get
                RawJournalMemo = GetFilterValue(Of String)(TABLE_NAME, FieldNames.RawJournalMemo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.RawJournalMemo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property JournalMemo(Optional ByVal arithOperator As String = "=") As String
            Get
                JournalMemo = GetFilterValue(Of String)(TABLE_NAME, FieldNames.JournalMemo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.JournalMemo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property JobNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                JobNumber = GetFilterValue(Of String)(TABLE_NAME, FieldNames.JobNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.JobNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' SortOrder is one of four Int32 filters, with Id, SourceFacilityId and RawQuantity; the
        ''' rest are String, Decimal or DateTime.
        ''' </summary>
        Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                SortOrder = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SortOrder, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SortOrder, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The Date column is exposed under the property name ChargeMethodDate, matching
        ''' FieldNames.ChargeMethodDate.
        ''' </summary>
        Property ChargeMethodDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' The default passed is Nothing, which for the value type DateTime means
                ' DateTime.MinValue, not a null reference.
                ChargeMethodDate = GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ChargeMethodDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.ChargeMethodDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on the Date column through SetDateRange rather than a single value
        ''' and operator; both bounds are required parameters.
        ''' </summary>
        Sub ChargeMethodDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.ChargeMethodDate, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Has a single-value form here and a write-only list form below, as Id does.
        ''' </summary>
        Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                SourceFacilityId = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SourceFacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of SourceFacilityId, passing the name SourceFacilityIds twice as extra
        ''' SetFilter arguments, in the same way Ids does for Id.
        ''' </summary>
        WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)

            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
            End Set
        End Property


        ''' <summary>
        ''' RawQuantity binds as Int32, while Quantity below binds a String as AnsiString.
        ''' </summary>
        Property RawQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                RawQuantity = GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.RawQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.RawQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text form of the quantity filter; use RawQuantity for an integer comparison.
        ''' </summary>
        Property Quantity(Optional ByVal arithOperator As String = "=") As String
            Get
                Quantity = GetFilterValue(Of String)(TABLE_NAME, FieldNames.Quantity, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ProductCode = GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Decimal form of the unit price filter, paired with the String UnitPrice below.
        ''' </summary>
        Property RawUnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                RawUnitPrice = GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.RawUnitPrice, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.RawUnitPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Last filter property; like the other non-Raw value columns it binds its String as
        ''' AnsiString.
        ''' </summary>
        Property UnitPrice(Optional ByVal arithOperator As String = "=") As String
            Get
                UnitPrice = GetFilterValue(Of String)(TABLE_NAME, FieldNames.UnitPrice, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.UnitPrice, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Starts with no filters; they are added only through the property setters and
        ''' ChargeMethodDateRangeSet.
        ''' </summary>
        Sub New()
        End Sub

    End Class



    ''' <summary>
    ''' Column names of the view, used by the filter properties, GetPropertysFieldName and ToArray.
    ''' The values are database names, so several differ from the constant names, as CustomerPo
    ''' holds "Customer PO".
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "Id"
        Public Const AccountName As String = "Account Name"
        Public Const AccountNumber As String = "Account Number"
        Public Const NameonCard As String = "Name on Card"
        Public Const RawTaxAmount As String = "RawTaxAmount"
        Public Const TaxAmount As String = "TaxAmount"
        Public Const InvoiceNo As String = "Invoice No"
        Public Const TermsPaymentisdue As String = "Terms Payment is due"
        Public Const CustomerPo As String = "Customer PO"
        Public Const TaxCode As String = "Tax Code"
        Public Const AccountNo As String = "Account No"
        Public Const RawAmount As String = "RawAmount"
        Public Const Amount As String = "Amount"
        Public Const Description As String = "Description"
        Public Const Inclusive As String = "Inclusive"
        Public Const RawJournalMemo As String = "RawJournalMemo"
        Public Const JournalMemo As String = "JournalMemo"
        Public Const JobNumber As String = "Job Number"
        Public Const SortOrder As String = "SortOrder"
        ''' <summary>
        ''' The constant takes its name from the ChargeMethodDate property, while its value is the
        ''' view's Date column.
        ''' </summary>
        Public Const ChargeMethodDate As String = "Date"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const RawQuantity As String = "RawQuantity"
        Public Const Quantity As String = "Quantity"
        Public Const ProductCode As String = "ProductCode"
        Public Const RawUnitPrice As String = "RawUnitPrice"
        Public Const UnitPrice As String = "UnitPrice"

        ''' <summary>
        ''' Lists the same 26 columns in the same order as ListAsDataTable's SELECT, but with
        ''' unqualified column names and no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
"SELECT  Id, [Account Name], [Account Number], [Name on Card], RawTaxAmount, TaxAmount, [Invoice No], [Terms Payment is due], [Customer PO], [Tax Code], [Account No], RawAmount, Amount, Description, Inclusive, RawJournalMemo, JournalMemo, [Job Number], SortOrder, Date, SourceFacilityId, RawQuantity, Quantity, ProductCode, RawUnitPrice, UnitPrice FROM dbo.vw_MYOBAccountRightExportDebits"

        ''' <summary>
        ''' Builds a new array on each call, in ListAsDataTableColumnIndex order. For example,
        ''' ToArray()(ListAsDataTableColumnIndex.ChargeMethodDate) gives "Date" at index 19.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Id, AccountName, AccountNumber, NameonCard, RawTaxAmount, TaxAmount, InvoiceNo, TermsPaymentisdue, CustomerPo, TaxCode, AccountNo, RawAmount, Amount, Description, Inclusive, RawJournalMemo, JournalMemo, JobNumber, SortOrder, ChargeMethodDate, SourceFacilityId, RawQuantity, Quantity, ProductCode, RawUnitPrice, UnitPrice}
        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the table ListAsDataTable returns. For example,
    ''' Amount is 12, the thirteenth column. Values come from declaration order with no explicit
    ''' numbers, so reordering members renumbers everything after the change.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        Id
        AccountName
        AccountNumber
        NameonCard
        RawTaxAmount
        TaxAmount
        InvoiceNo
        TermsPaymentisdue
        CustomerPo
        TaxCode
        AccountNo
        RawAmount
        Amount
        Description
        Inclusive
        RawJournalMemo
        JournalMemo
        JobNumber
        SortOrder
        ChargeMethodDate
        SourceFacilityId
        RawQuantity
        Quantity
        ProductCode
        RawUnitPrice
        ''' <summary>
        ''' Last member, value 25, giving 26 positions. A column added to the SELECT must be added
        ''' here at the same position.
        ''' </summary>
        UnitPrice
    End Enum

End Class
