' Reads rows of an invoice export view into a DataTable and gives callers a typed way to build
' WHERE criteria against it. A caller sets properties on the nested FilterArguments. Each property
' records a table name, a column name from FieldNames, a DbType and an operator. ListAsDataTable
' turns those arguments into a WHERE string and a command, then runs it with the system arguments
' and transaction given to the constructor. FieldNames holds the real column spellings,
' GetPropertysFieldName maps filter property names onto them, and ListAsDataTableColumnIndex names
' positions in the returned table, so the SELECT text, FieldNames.ToArray and the enum must keep
' one column order.
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Runtime.Serialization

<DataContract()> Public Class vw_ServiceInvoiceXeroExport
   ''' <summary>
   ''' Environment arguments handed to every Data helper call. Only the constructor sets them, so
   ''' each instance stays bound to the arguments it was created with.
   ''' </summary>
   Private mSysArgs As ISystemArguments
   ''' <summary>
   ''' Passed unchanged to both CreateCommand and ExecuteDataTable, so building and running the
   ''' command use the same transaction object the caller supplied.
   ''' </summary>
   Private mdbTransaction As DbTransaction
   ''' <summary>
   ''' A Const so it can appear in attribute arguments such as RadPropertyKey, and so the nested
   ''' filter class can pass it with each column name.
   ''' </summary>
   Public Const TABLE_NAME As String = "vw_ServiceInvoiceXeroExport"

   '''<summary>The name of the table or view this object represents.</summary>
    Public ReadOnly Property TableName As String
        Get
            ' Returns the shared constant, so every instance reports the same name whatever
            ' arguments it was built with.
            Return vw_ServiceInvoiceXeroExport.TABLE_NAME
        End Get
    End Property

    '''<summary>Execute a SQL SELECT statement to select multiple rows of data and return the result in a DataTable object.</summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Both fragments stay empty here and are passed by position to CreateCommand beside the
        ' WHERE text, so this method adds no FROM or WHERE pieces of its own.
        Dim strFrom As String = String.Empty
        Dim strWhere As String = String.Empty
        ' Every column is qualified with schema and view name. The order of this list sets the
        ' positions that ListAsDataTableColumnIndex names, so adding, removing or moving a column
        ' means changing the enum, FieldNames.ToArray and OpenRecordSelect to match.
        Dim query = "SELECT  dbo.vw_ServiceInvoiceXeroExport.ServiceInvoiceId, dbo.vw_ServiceInvoiceXeroExport.ContactName, dbo.vw_ServiceInvoiceXeroExport.EmailAddress, dbo.vw_ServiceInvoiceXeroExport.POAddressLine1, dbo.vw_ServiceInvoiceXeroExport.POAddressLine2, dbo.vw_ServiceInvoiceXeroExport.POAddressLine3, dbo.vw_ServiceInvoiceXeroExport.POAddressLine4, dbo.vw_ServiceInvoiceXeroExport.POCity, dbo.vw_ServiceInvoiceXeroExport.PORegion, dbo.vw_ServiceInvoiceXeroExport.POPostalCode, dbo.vw_ServiceInvoiceXeroExport.POCountry, dbo.vw_ServiceInvoiceXeroExport.InvoiceNumber, dbo.vw_ServiceInvoiceXeroExport.InvoiceDate, dbo.vw_ServiceInvoiceXeroExport.DueDate, dbo.vw_ServiceInvoiceXeroExport.InventoryItemCode, dbo.vw_ServiceInvoiceXeroExport.Description, dbo.vw_ServiceInvoiceXeroExport.Quantity, dbo.vw_ServiceInvoiceXeroExport.UnitAmount, dbo.vw_ServiceInvoiceXeroExport.AccountCode, dbo.vw_ServiceInvoiceXeroExport.TaxType, dbo.vw_ServiceInvoiceXeroExport.TrackingName1, dbo.vw_ServiceInvoiceXeroExport.TrackingOption1, dbo.vw_ServiceInvoiceXeroExport.TrackingName2, dbo.vw_ServiceInvoiceXeroExport.TrackingOption2, dbo.vw_ServiceInvoiceXeroExport.Currency FROM dbo.vw_ServiceInvoiceXeroExport"
        ' Built before the Try block, so an exception raised while composing the criteria reaches
        ' the caller as thrown, unlike failures during command creation or execution.
        Dim myWhereStr As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once the DataTable has been produced, so the
            ' returned table must not rely on the command staying alive.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, query, myWhereStr, strFrom, strWhere)
                ' Receives the same system arguments and transaction as CreateCommand did, so the
                ' read runs inside the caller's transaction.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Failures are rethrown as a new Exception that holds only the original message,
            ' without the original type or an inner exception. Callers must therefore catch
            ' Exception rather than a specific database exception type.
            Throw New Exception(ex.Message)
        End Try
    End Function

   ''' <summary>
   ''' Stores both arguments as given and opens or checks nothing, so any problem with them only
   ''' shows up when ListAsDataTable runs.
   ''' </summary>
   Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
      mSysArgs = sysArgs
      mdbTransaction = transaction
    End Sub

    ''' <summary>Get the name of the database column that matches a property name (e.g. passing "PoCity" will return "POCity").</summary>
    ''' <returns>The column name; a NotSupportedException is thrown if no match is found.</returns>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        ' Matches on the member's name only, so any member whose name is listed resolves to the
        ' same column. A lookup is needed because filter properties spell Po where the view spells
        ' PO: "PoPostalCode" returns "POPostalCode", while "ContactName" comes back unchanged.
        Select Case m.Name
            Case "ServiceInvoiceId" : Return FieldNames.ServiceInvoiceId
            Case "ContactName" : Return FieldNames.ContactName
            Case "EmailAddress" : Return FieldNames.EmailAddress
            Case "PoAddressLine1" : Return FieldNames.PoAddressLine1
            Case "PoAddressLine2" : Return FieldNames.PoAddressLine2
            Case "PoAddressLine3" : Return FieldNames.PoAddressLine3
            Case "PoAddressLine4" : Return FieldNames.PoAddressLine4
            Case "PoCity" : Return FieldNames.PoCity
            Case "PoRegion" : Return FieldNames.PoRegion
            Case "PoPostalCode" : Return FieldNames.PoPostalCode
            Case "PoCountry" : Return FieldNames.PoCountry
            Case "InvoiceNumber" : Return FieldNames.InvoiceNumber
            Case "InvoiceDate" : Return FieldNames.InvoiceDate
            Case "DueDate" : Return FieldNames.DueDate
            Case "InventoryItemCode" : Return FieldNames.InventoryItemCode
            Case "Description" : Return FieldNames.Description
            Case "Quantity" : Return FieldNames.Quantity
            Case "UnitAmount" : Return FieldNames.UnitAmount
            Case "AccountCode" : Return FieldNames.AccountCode
            Case "TaxType" : Return FieldNames.TaxType
            Case "TrackingName1" : Return FieldNames.TrackingName1
            Case "TrackingOption1" : Return FieldNames.TrackingOption1
            Case "TrackingName2" : Return FieldNames.TrackingName2
            Case "TrackingOption2" : Return FieldNames.TrackingOption2
            Case "Currency" : Return FieldNames.Currency
            ' Any name not listed ends here, including the list-valued ServiceInvoiceIds filter.
            ' The message names the member so the caller can see which filter expression used it.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name, so every instance prints as "vw_ServiceInvoiceXeroExport" whatever
    ''' its arguments.
    ''' </summary>
    Public Overloads Overrides Function toString() As String
        Return Me.GetType.Name
    End Function

    '''<summary>Class to represent the criteria in a WHERE clause.</summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        <RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceId), DisplayName("False")> Public Property ServiceInvoiceId(ByVal Optional arithOperator As String = "=") As Integer
            Get
                ' Reads back the value stored for this table and column, with 0 as the fallback.
                ' The getter never uses arithOperator, so it returns the same value whatever
                ' operator is passed.
                Return Me.GetFilterValue(Of Integer)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.ServiceInvoiceId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Records the criterion with an Int32 parameter type and the given operator, which
                ' is "=" when the caller omits it. For example, ServiceInvoiceId(">") = 100 stores
                ' a greater-than test against 100.
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.ServiceInvoiceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only and aimed at the same ServiceInvoiceId column as the property above, but it
        ''' takes a list of ids and passes two extra name arguments to SetFilter.
        ''' GetPropertysFieldName has no case for this name, so it cannot go through that mapping.
        ''' </summary>
        Public WriteOnly Property ServiceInvoiceIds(ByVal Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.ServiceInvoiceId, DbType.Int32, value, arithOperator, "ServiceInvoiceIds", "ServiceInvoiceIds")
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property ContactName(ByVal Optional arithOperator As String = "=") As String
            Get
                ' Text filters fall back to an empty string, the pattern every string property
                ' below repeats. As with the integer getter, the operator argument has no effect
                ' on the value read.
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.ContactName, "")
            End Get
            Set(ByVal value As String)
                ' Text columns use DbType.AnsiString, so the value is described to the provider as
                ' non-Unicode text.
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.ContactName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property EmailAddress(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.EmailAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.EmailAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property PoAddressLine1(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoAddressLine1, "")
            End Get
            Set(ByVal value As String)
                ' Uses the FieldNames constant, whose value is "POAddressLine1", so the stored
                ' criterion carries the view's real spelling rather than the property name.
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoAddressLine1, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property PoAddressLine2(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoAddressLine2, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoAddressLine2, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property PoAddressLine3(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoAddressLine3, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoAddressLine3, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property PoAddressLine4(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoAddressLine4, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoAddressLine4, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property PoCity(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoCity, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoCity, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property PoRegion(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoRegion, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoRegion, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property PoPostalCode(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoPostalCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoPostalCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property PoCountry(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoCountry, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.PoCountry, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property InvoiceNumber(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.InvoiceNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property InvoiceDate(ByVal Optional arithOperator As String = "=") As String
            Get
                ' The date columns are filtered as String with an empty-string fallback, not as
                ' DateTime, so callers pass dates already written as text. DueDate below does the
                ' same.
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.InvoiceDate, "")
            End Get
            Set(ByVal value As String)
                ' Sent as AnsiString like the other text columns, while the operator still chooses
                ' the comparison, for example ">=" for a lower bound.
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.InvoiceDate, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property DueDate(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.DueDate, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.DueDate, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property InventoryItemCode(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.InventoryItemCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.InventoryItemCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property Description(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.Description, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.Description, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property Quantity(ByVal Optional arithOperator As String = "=") As Decimal
            Get
                ' Decimal columns use 0D as the fallback and, in the setter, DbType.Decimal as the
                ' parameter type. UnitAmount below repeats this pair.
                Return Me.GetFilterValue(Of Decimal)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.Quantity, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property UnitAmount(ByVal Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.UnitAmount, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.UnitAmount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property AccountCode(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.AccountCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.AccountCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property TaxType(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TaxType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TaxType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property TrackingName1(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TrackingName1, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TrackingName1, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property TrackingOption1(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TrackingOption1, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TrackingOption1, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property TrackingName2(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TrackingName2, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TrackingName2, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property TrackingOption2(ByVal Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TrackingOption2, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.TrackingOption2, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>  
        ''' Gets Or sets the value of the member
        ''' </summary>  
        Public Property Currency(ByVal Optional arithOperator As String = "=") As String
            Get
                ' Filters are stored and read by table and column name, not by position, so the
                ' order of these properties does not affect the query they produce.
                Return Me.GetFilterValue(Of String)(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.Currency, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_ServiceInvoiceXeroExport.TABLE_NAME, FieldNames.Currency, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

   End Class

    '''<summary>Column names in vw_ServiceInvoiceXeroExport table / view.</summary>
    Public Class FieldNames
        ''' <summary>
        ''' Values are the exact column spellings in the view. These, not the property names, are
        ''' what the filter calls and GetPropertysFieldName hand on.
        ''' </summary>
        Public Const ServiceInvoiceId As String = "ServiceInvoiceId"
        Public Const ContactName As String = "ContactName"
        Public Const EmailAddress As String = "EmailAddress"
        ''' <summary>
        ''' The eight Po members map to upper-case PO columns and are the only constants whose value
        ''' differs from their name.
        ''' </summary>
        Public Const PoAddressLine1 As String = "POAddressLine1"
        Public Const PoAddressLine2 As String = "POAddressLine2"
        Public Const PoAddressLine3 As String = "POAddressLine3"
        Public Const PoAddressLine4 As String = "POAddressLine4"
        Public Const PoCity As String = "POCity"
        Public Const PoRegion As String = "PORegion"
        Public Const PoPostalCode As String = "POPostalCode"
        Public Const PoCountry As String = "POCountry"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const DueDate As String = "DueDate"
        Public Const InventoryItemCode As String = "InventoryItemCode"
        Public Const Description As String = "Description"
        Public Const Quantity As String = "Quantity"
        Public Const UnitAmount As String = "UnitAmount"
        Public Const AccountCode As String = "AccountCode"
        Public Const TaxType As String = "TaxType"
        Public Const TrackingName1 As String = "TrackingName1"
        Public Const TrackingOption1 As String = "TrackingOption1"
        Public Const TrackingName2 As String = "TrackingName2"
        Public Const TrackingOption2 As String = "TrackingOption2"
        Public Const Currency As String = "Currency"

        ''' <summary>
        ''' Lists the same columns in the same order as the ListAsDataTable query, but unqualified
        ''' and with no WHERE clause. It must be kept in step with that query whenever the view's
        ''' columns change.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceId, ContactName, EmailAddress, POAddressLine1, POAddressLine2, POAddressLine3, POAddressLine4, POCity, PORegion, POPostalCode, POCountry, InvoiceNumber, InvoiceDate, DueDate, InventoryItemCode, Description, Quantity, UnitAmount, AccountCode, TaxType, TrackingName1, TrackingOption1, TrackingName2, TrackingOption2, Currency FROM dbo.vw_ServiceInvoiceXeroExport"

        Public Shared Function ToArray() As String()
            ' Builds a new array of 25 names on each call, in SELECT order, so element i names
            ' column i of the table from ListAsDataTable. For example, element 7 is "POCity".
            Return New String() {ServiceInvoiceId, ContactName, EmailAddress, PoAddressLine1, PoAddressLine2, PoAddressLine3, PoAddressLine4, PoCity, PoRegion, PoPostalCode, PoCountry, InvoiceNumber, InvoiceDate, DueDate, InventoryItemCode, Description, Quantity, UnitAmount, AccountCode, TaxType, TrackingName1, TrackingOption1, TrackingName2, TrackingOption2, FieldNames.Currency}
        End Function
    End Class

   ''' <summary>
   ''' Zero-based positions of the columns in the DataTable from ListAsDataTable, in SELECT order.
   ''' Converted to Integer, a value indexes a row's items directly: PoCity is 7 and Currency is 24.
   ''' </summary>
   Public Enum ListAsDataTableColumnIndex
      ServiceInvoiceId
      ContactName
      EmailAddress
      PoAddressLine1
      PoAddressLine2
      PoAddressLine3
      PoAddressLine4
      PoCity
      PoRegion
      PoPostalCode
      PoCountry
      InvoiceNumber
      InvoiceDate
      DueDate
      InventoryItemCode
      Description
      Quantity
      UnitAmount
      AccountCode
      TaxType
      TrackingName1
      TrackingOption1
      TrackingName2
      TrackingOption2
      ''' <summary>
      ''' The last value, 24, matching the 25th selected column. A column appended to the SELECT
      ''' would take position 25 after it.
      ''' </summary>
      Currency
   End Enum

End Class
