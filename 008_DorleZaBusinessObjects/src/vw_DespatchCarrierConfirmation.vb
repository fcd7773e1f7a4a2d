' Reads rows of the database view dbo.vw_DespatchCarrierConfirmation into a DataTable, narrowed by
' typed filter conditions. A caller fills a FilterArguments object by assigning its column
' properties, each with an optional comparison operator. The caller then passes it to
' ListAsDataTable on an instance built from system arguments and a transaction. ListAsDataTable
' turns those conditions into a WHERE clause through Torvovia.Core.Data and runs a fixed 45-column
' SELECT. FieldNames holds the column names that every filter keys on, and
' ListAsDataTableColumnIndex gives each column's position in that SELECT. The SQL text,
' FieldNames.ToArray, FieldNames.OpenRecordSelect, GetPropertysFieldName and the enum must
' therefore keep the same columns in the same order.
Imports Torvovia.Interfaces

''' <summary>
''' No member of this class carries DataMemberAttribute, so DataContractSerializer writes none of
''' its fields, including mSysArgs and mdbTransaction; a deserialized instance has both left as
''' Nothing.
''' </summary>
<Global.System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_DespatchCarrierConfirmation


    ''' <summary>
    ''' Handed unchanged to every Torvovia.Core.Data call this class makes. Set only in the
    ''' constructor.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed unchanged, together with mSysArgs, to both CreateCommand and ExecuteDataTable in
    ''' ListAsDataTable, so the command is built and run against the same transaction. It is
    ''' assigned only in the constructor and may be Nothing if the caller passed Nothing.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Maps a member's name to the view column it filters on, matching by name text only, so a
    ''' MemberInfo from any type works if its Name appears in the list. Each case returns the same
    ''' string as the matching FieldNames constant. Adding or renaming a column means editing this
    ''' list, FieldNames and the SELECT statements together. A Nothing argument fails with
    ''' NullReferenceException when m.Name is read.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ShipStreetNum" : Return "ShipStreetNum"
            Case "ShipRoad" : Return "ShipRoad"
            Case "ShipSuburb" : Return "ShipSuburb"
            Case "ShipTown" : Return "ShipTown"
            Case "ShipCountry" : Return "ShipCountry"
            Case "ShipPostalCode" : Return "ShipPostalCode"
            Case "OrderNumber" : Return "OrderNumber"
            Case "ShipDate" : Return "ShipDate"
            ' The only case where the result differs from the member name: the property PoNumber
            ' maps to the column spelled PONumber, matching FieldNames.PoNumber.
            Case "PoNumber" : Return "PONumber"
            Case "TraderCode" : Return "TraderCode"
            Case "TraderDescription" : Return "TraderDescription"
            Case "Quantity" : Return "Quantity"
            Case "FullPalletQuantity" : Return "FullPalletQuantity"
            Case "PackWeight" : Return "PackWeight"
            Case "DeliveryDate" : Return "DeliveryDate"
            Case "CarrierCode" : Return "CarrierCode"
            Case "CarrierDescription" : Return "CarrierDescription"
            Case "ShipperCode" : Return "ShipperCode"
            Case "ShipperDescription" : Return "ShipperDescription"
            Case "WhrseCode" : Return "WhrseCode"
            Case "WhrseDescription" : Return "WhrseDescription"
            Case "Phone" : Return "Phone"
            Case "TransportTemp" : Return "TransportTemp"
            Case "ProductDescription" : Return "ProductDescription"
            Case "BrandCode" : Return "BrandCode"
            Case "ProductOf" : Return "ProductOf"
            Case "PalletCount" : Return "PalletCount"
            Case "CarrierConfirmationComments" : Return "CarrierConfirmationComments"
            Case "WhrseStreetNum" : Return "WhrseStreetNum"
            Case "WhrseRoad" : Return "WhrseRoad"
            Case "WhrseSuburb" : Return "WhrseSuburb"
            Case "WhrseCity" : Return "WhrseCity"
            Case "WhrseCountry" : Return "WhrseCountry"
            Case "WhrsePostalCode" : Return "WhrsePostalCode"
            Case "CustomerCode" : Return "CustomerCode"
            Case "CustomerDescription" : Return "CustomerDescription"
            Case "DespatchRef" : Return "DespatchRef"
            Case "PricePerUnit" : Return "PricePerUnit"
            Case "DeliveryDocketNumber" : Return "DeliveryDocketNumber"
            Case "PaymentTerms" : Return "PaymentTerms"
            Case "PaymentMethodDescription" : Return "PaymentMethodDescription"
            Case "OrderQuantity" : Return "OrderQuantity"
            Case "OrderDate" : Return "OrderDate"
            Case "PickTicketComments" : Return "PickTicketComments"
            ' OrderId is listed but the write-only FilterArguments.OrderIds is not, so passing the
            ' MemberInfo for OrderIds reaches Case Else and throws, even though OrderIds filters
            ' on the same OrderId column.
            Case "OrderId" : Return "OrderId"
            Case Else
                ' The match is case-sensitive because Select Case compares strings with the
                ' default binary comparison. A member named "poNumber" or "OrderIds", or any name
                ' not listed, ends here with NotSupportedException rather than returning a guess.
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    '--------------------------------------------------------------------------------------------------
    Public Overrides Function ToString() As String
        ' Uses the runtime type, so a derived class reports its own name here, not TABLE_NAME.
        Return Me.GetType.Name
    End Function
    '--------------------------------------------------------------------------------------------------
    Public ReadOnly Property TableName() As String
        Get
            ' Returns the view name without the "dbo." schema prefix that the SQL statements use.
            ' Example: "vw_DespatchCarrierConfirmation", not "dbo.vw_DespatchCarrierConfirmation".
            Return TABLE_NAME
        End Get
    End Property


    '--------------------------------------------------------------------------------------------------
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Both sortExpression and groupByExpression stay empty in this method, and nothing here
        ' sets them, so ListAsDataTable never requests an ordering or grouping of its own.
        Dim sortExpression As String = String.Empty
        Dim groupByExpression As String = String.Empty
        ' Columns are qualified with the view name and listed in the exact order of
        ' ListAsDataTableColumnIndex. Column 0 is ShipStreetNum and column 44 is OrderId, so code
        ' that reads the returned table by index depends on this order.
        Dim sqlStatement As String = "SELECT  dbo.vw_DespatchCarrierConfirmation.ShipStreetNum, dbo.vw_DespatchCarrierConfirmation.ShipRoad, dbo.vw_DespatchCarrierConfirmation.ShipSuburb, dbo.vw_DespatchCarrierConfirmation.ShipTown, dbo.vw_DespatchCarrierConfirmation.ShipCountry, dbo.vw_DespatchCarrierConfirmation.ShipPostalCode, dbo.vw_DespatchCarrierConfirmation.OrderNumber, dbo.vw_DespatchCarrierConfirmation.ShipDate, dbo.vw_DespatchCarrierConfirmation.PONumber, dbo.vw_DespatchCarrierConfirmation.TraderCode, dbo.vw_DespatchCarrierConfirmation.TraderDescription, dbo.vw_DespatchCarrierConfirmation.Quantity, dbo.vw_DespatchCarrierConfirmation.FullPalletQuantity, dbo.vw_DespatchCarrierConfirmation.PackWeight, dbo.vw_DespatchCarrierConfirmation.DeliveryDate, dbo.vw_DespatchCarrierConfirmation.CarrierCode, dbo.vw_DespatchCarrierConfirmation.CarrierDescription, dbo.vw_DespatchCarrierConfirmation.ShipperCode, dbo.vw_DespatchCarrierConfirmation.ShipperDescription, dbo.vw_DespatchCarrierConfirmation.WhrseCode, dbo.vw_DespatchCarrierConfirmation.WhrseDescription, dbo.vw_DespatchCarrierConfirmation.Phone, dbo.vw_DespatchCarrierConfirmation.TransportTemp, dbo.vw_DespatchCarrierConfirmation.ProductDescription, dbo.vw_DespatchCarrierConfirmation.BrandCode, dbo.vw_DespatchCarrierConfirmation.ProductOf, dbo.vw_DespatchCarrierConfirmation.PalletCount, dbo.vw_DespatchCarrierConfirmation.CarrierConfirmationComments, dbo.vw_DespatchCarrierConfirmation.WhrseStreetNum, dbo.vw_DespatchCarrierConfirmation.WhrseRoad, dbo.vw_DespatchCarrierConfirmation.WhrseSuburb, dbo.vw_DespatchCarrierConfirmation.WhrseCity, dbo.vw_DespatchCarrierConfirmation.WhrseCountry, dbo.vw_DespatchCarrierConfirmation.WhrsePostalCode, dbo.vw_DespatchCarrierConfirmation.CustomerCode, dbo.vw_DespatchCarrierConfirmation.CustomerDescription, dbo.vw_DespatchCarrierConfirmation.DespatchRef, dbo.vw_DespatchCarrierConfirmation.PricePerUnit, dbo.vw_DespatchCarrierConfirmation.DeliveryDocketNumber, dbo.vw_DespatchCarrierConfirmation.PaymentTerms, dbo.vw_DespatchCarrierConfirmation.PaymentMethodDescription, dbo.vw_DespatchCarrierConfirmation.OrderQuantity, dbo.vw_DespatchCarrierConfirmation.OrderDate, dbo.vw_DespatchCarrierConfirmation.PickTicketComments, dbo.vw_DespatchCarrierConfirmation.OrderId FROM dbo.vw_DespatchCarrierConfirmation"
        ' Built before the Try block, so any exception from CreateWhereFromArrayList reaches the
        ' caller with its original type instead of being rewrapped by the Catch below.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            Dim mList As System.Data.DataTable
            ' The statement, WHERE clause and empty sort and group strings are combined by
            ' CreateCommand together with filterArgs, which is passed a second time here as well
            ' as to CreateWhereFromArrayList. The Using block disposes the command once
            ' ExecuteDataTable returns or throws.
            Using Cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlStatement, whereClause, sortExpression, groupByExpression)
                ' Runs with the same mSysArgs and mdbTransaction that built the command, so both
                ' calls see the same connection context supplied to the constructor.
                mList = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)
            End Using
            ' The table is returned after the command has been disposed at End Using.
            Return mList
        Catch ex As System.Exception
            ' Only the message text survives this rethrow. Callers catching a specific type such
            ' as DbException see a plain System.Exception, and the original exception is not
            ' attached as InnerException, so its stack trace is not carried along.
            Throw New System.Exception(ex.Message)
        End Try
    End Function


    '--------------------------------------------------------------------------------------------------
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Neither argument is checked here. Whatever is passed, including Nothing, is what every
        ' later ListAsDataTable call hands to Torvovia.Core.Data.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Shared by TableName, by the RadPropertyKey attribute and by every FilterArguments accessor
    ''' as the first argument to GetFilterValue, SetFilter and SetDateRange. Changing it changes the
    ''' table key of every stored filter condition at once.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchCarrierConfirmation"

#End Region

    ''' <summary>
    ''' DefaultMemberAttribute names ShipStreetNum as the member that reflection APIs such as
    ''' Type.InvokeMember pick when given an empty member name. It does not make ShipStreetNum a VB
    ''' Default property, because that would need the Default keyword.
    ''' </summary>
    <System.Reflection.DefaultMember("ShipStreetNum")>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


        ''' <summary>
        ''' ShipStreetNum is the only property shown with RadPropertyKey and DisplayName attributes;
        ''' the DisplayName text is the literal string "False", not a Boolean value.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.ShipStreetNum), System.ComponentModel.DisplayName("False")>
        Public Property ShipStreetNum(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Every getter follows this pattern: it asks the base class for the stored value
                ' keyed by TABLE_NAME and the FieldNames constant, passing "" as the third
                ' argument for string columns. The getter never uses arithOperator, so reading
                ' ShipStreetNum(">") and ShipStreetNum() make identical calls.
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipStreetNum, "")
            End Get
            Set(ByVal Value As String)
                ' Every setter follows this pattern, forwarding the value, its DbType and the
                ' operator given in the property's argument list. Example:
                ' filter.ShipStreetNum("<>") = "12" passes "12", DbType.AnsiString and "<>";
                ' omitting the argument passes "=".
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipStreetNum, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the ShipRoad column.
        ''' </summary>
        Public Property ShipRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipRoad, "")
            End Get
            Set(ByVal Value As String)
                ' AnsiString marks the parameter as non-Unicode text, as for every String property
                ' in this class.
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipRoad, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the ShipSuburb column.
        ''' </summary>
        Public Property ShipSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipSuburb, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipSuburb, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on ShipTown; the warehouse address uses WhrseCity for the matching column
        ''' instead.
        ''' </summary>
        Public Property ShipTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipTown, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipTown, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the ShipCountry column.
        ''' </summary>
        Public Property ShipCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipCountry, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipCountry, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Postal codes are filtered as text, so leading zeros in the assigned value are kept as
        ''' written.
        ''' </summary>
        Public Property ShipPostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipPostalCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipPostalCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OrderNumber is filtered as text (AnsiString), while OrderId below is filtered as Int32.
        ''' The value assigned here is sent as a string even if it looks numeric.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderNumber, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Nothing converts to Date's zero value, so the third argument here is DateTime.MinValue
        ''' rather than an empty value, unlike the "" used for strings.
        ''' </summary>
        Public Property ShipDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                ' Sent as DbType.DateTime, so the full date and time of Value is forwarded with
                ' whatever operator is given, for example ShipDate(">=").
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to condition on ShipDate through the base class's SetDateRange instead of a
        ''' single comparison; fromDate goes before toDate in the call. Only ShipDate, DeliveryDate
        ''' and OrderDate offer such a range method.
        ''' </summary>
        Public Sub ShipDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The property is spelled PoNumber but FieldNames.PoNumber holds "PONumber", so the stored
        ''' key and the generated SQL use the column's own spelling.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PoNumber, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PoNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the TraderCode column.
        ''' </summary>
        Public Property TraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.TraderCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.TraderCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the TraderDescription column.
        ''' </summary>
        Public Property TraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.TraderDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.TraderDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter: Nothing becomes 0D as the third argument. Example:
        ''' filter.Quantity("&gt;") = 0D forwards 0D, DbType.Decimal and "&gt;".
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.Quantity, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                ' DbType.Decimal is used for every Decimal property in this class, so an Integer
                ' assigned to one is widened to Decimal before it reaches SetFilter.
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.Quantity, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same Decimal filter pattern, keyed on the FullPalletQuantity column.
        ''' </summary>
        Public Property FullPalletQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.FullPalletQuantity, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.FullPalletQuantity, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same Decimal filter pattern, keyed on the PackWeight column.
        ''' </summary>
        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PackWeight, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PackWeight, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same Date filter pattern as ShipDate, keyed on DeliveryDate.
        ''' </summary>
        Public Property DeliveryDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.DeliveryDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.DeliveryDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range counterpart of DeliveryDate, with the same argument order as ShipDateRangeSet.
        ''' </summary>
        Public Sub DeliveryDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.DeliveryDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same string filter pattern, keyed on the CarrierCode column.
        ''' </summary>
        Public Property CarrierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CarrierCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CarrierCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the CarrierDescription column.
        ''' </summary>
        Public Property CarrierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CarrierDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CarrierDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the ShipperCode column.
        ''' </summary>
        Public Property ShipperCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipperCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipperCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the ShipperDescription column.
        ''' </summary>
        Public Property ShipperDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipperDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ShipperDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the WhrseCode column.
        ''' </summary>
        Public Property WhrseCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the WhrseDescription column.
        ''' </summary>
        Public Property WhrseDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Phone is filtered as text, so a value with spaces or other separators is forwarded
        ''' exactly as written.
        ''' </summary>
        Public Property Phone(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.Phone, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.Phone, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' TransportTemp is typed String here, not numeric, so comparisons such as
        ''' TransportTemp("&lt;") forward a string value.
        ''' </summary>
        Public Property TransportTemp(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.TransportTemp, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.TransportTemp, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the ProductDescription column.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ProductDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ProductDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the BrandCode column.
        ''' </summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.BrandCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.BrandCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the ProductOf column.
        ''' </summary>
        Public Property ProductOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ProductOf, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.ProductOf, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletCount is typed Decimal, not Integer, so a fractional value such as 1.5D can be
        ''' assigned and is forwarded unchanged.
        ''' </summary>
        Public Property PalletCount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PalletCount, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PalletCount, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the CarrierConfirmationComments column.
        ''' </summary>
        Public Property CarrierConfirmationComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CarrierConfirmationComments, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CarrierConfirmationComments, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the WhrseStreetNum column.
        ''' </summary>
        Public Property WhrseStreetNum(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseStreetNum, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseStreetNum, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the WhrseRoad column.
        ''' </summary>
        Public Property WhrseRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseRoad, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseRoad, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the WhrseSuburb column.
        ''' </summary>
        Public Property WhrseSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseSuburb, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseSuburb, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the WhrseCity column.
        ''' </summary>
        Public Property WhrseCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseCity, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseCity, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the WhrseCountry column.
        ''' </summary>
        Public Property WhrseCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseCountry, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrseCountry, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the WhrsePostalCode column.
        ''' </summary>
        Public Property WhrsePostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrsePostalCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.WhrsePostalCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the CustomerCode column.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CustomerCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CustomerCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the CustomerDescription column.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CustomerDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.CustomerDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the DespatchRef column.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.DespatchRef, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.DespatchRef, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same Decimal filter pattern, keyed on the PricePerUnit column.
        ''' </summary>
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PricePerUnit, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PricePerUnit, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the DeliveryDocketNumber column.
        ''' </summary>
        Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.DeliveryDocketNumber, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.DeliveryDocketNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PaymentTerms is filtered as text, even if the stored terms look numeric.
        ''' </summary>
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PaymentTerms, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PaymentTerms, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same string filter pattern, keyed on the PaymentMethodDescription column.
        ''' </summary>
        Public Property PaymentMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PaymentMethodDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PaymentMethodDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same Decimal filter pattern, keyed on the OrderQuantity column, which is separate from
        ''' Quantity.
        ''' </summary>
        Public Property OrderQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderQuantity, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderQuantity, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same Date filter pattern, keyed on the OrderDate column.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range counterpart of OrderDate, built the same way as the other two range methods.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderDate, fromDate, toDate)
        End Sub

        Public Property PickTicketComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PickTicketComments, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.PickTicketComments, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The only Integer filter in the class; Nothing here becomes 0 as the third argument
        ''' passed to GetFilterValue.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                ' Sent as DbType.Int32, matching the Integer type of the property.
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only, so a list assigned here cannot be read back through this class. It targets
        ''' the same OrderId column and DbType.Int32 as OrderId, but passes the whole List(Of
        ''' Integer) as the value plus two extra "OrderIds" arguments. This makes it the only setter
        ''' using the seven-argument SetFilter call.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal Value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(vw_DespatchCarrierConfirmation.TABLE_NAME, vw_DespatchCarrierConfirmation.FieldNames.OrderId, DbType.Int32, Value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' VB inserts an implicit call to the base class's parameterless constructor here, so
        ''' BaseFilterArguments must provide one.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants used as filter keys by FilterArguments and matching the strings
    ''' returned by GetPropertysFieldName. Each constant is the exact column spelling in the view.
    ''' </summary>
    Public Class FieldNames

        Public Const ShipStreetNum As String = "ShipStreetNum"
        Public Const ShipRoad As String = "ShipRoad"
        Public Const ShipSuburb As String = "ShipSuburb"
        Public Const ShipTown As String = "ShipTown"
        Public Const ShipCountry As String = "ShipCountry"
        Public Const ShipPostalCode As String = "ShipPostalCode"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const ShipDate As String = "ShipDate"
        ''' <summary>
        ''' The only constant whose value differs from its member name: PoNumber holds "PONumber",
        ''' the column's own spelling in both SELECT statements.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const TraderCode As String = "TraderCode"
        Public Const TraderDescription As String = "TraderDescription"
        Public Const Quantity As String = "Quantity"
        Public Const FullPalletQuantity As String = "FullPalletQuantity"
        Public Const PackWeight As String = "PackWeight"
        Public Const DeliveryDate As String = "DeliveryDate"
        Public Const CarrierCode As String = "CarrierCode"
        Public Const CarrierDescription As String = "CarrierDescription"
        Public Const ShipperCode As String = "ShipperCode"
        Public Const ShipperDescription As String = "ShipperDescription"
        Public Const WhrseCode As String = "WhrseCode"
        Public Const WhrseDescription As String = "WhrseDescription"
        Public Const Phone As String = "Phone"
        Public Const TransportTemp As String = "TransportTemp"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const ProductOf As String = "ProductOf"
        Public Const PalletCount As String = "PalletCount"
        Public Const CarrierConfirmationComments As String = "CarrierConfirmationComments"
        Public Const WhrseStreetNum As String = "WhrseStreetNum"
        Public Const WhrseRoad As String = "WhrseRoad"
        Public Const WhrseSuburb As String = "WhrseSuburb"
        Public Const WhrseCity As String = "WhrseCity"
        Public Const WhrseCountry As String = "WhrseCountry"
        Public Const WhrsePostalCode As String = "WhrsePostalCode"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
        Public Const OrderQuantity As String = "OrderQuantity"
        Public Const OrderDate As String = "OrderDate"
        Public Const PickTicketComments As String = "PickTicketComments"
        Public Const OrderId As String = "OrderId"

        ''' <summary>
        ''' Lists the same 45 columns in the same order as the statement in ListAsDataTable, but
        ''' unqualified, so ListAsDataTableColumnIndex positions apply to its result as well.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ShipStreetNum, ShipRoad, ShipSuburb, ShipTown, ShipCountry, ShipPostalCode, OrderNumber, ShipDate, PONumber, TraderCode, TraderDescription, Quantity, FullPalletQuantity, PackWeight, DeliveryDate, CarrierCode, CarrierDescription, ShipperCode, ShipperDescription, WhrseCode, WhrseDescription, Phone, TransportTemp, ProductDescription, BrandCode, ProductOf, PalletCount, CarrierConfirmationComments, WhrseStreetNum, WhrseRoad, WhrseSuburb, WhrseCity, WhrseCountry, WhrsePostalCode, CustomerCode, CustomerDescription, DespatchRef, PricePerUnit, DeliveryDocketNumber, PaymentTerms, PaymentMethodDescription, OrderQuantity, OrderDate, PickTicketComments, OrderId FROM dbo.vw_DespatchCarrierConfirmation"

        ''' <summary>
        ''' Returns a new array on each call, so callers may modify it without affecting later
        ''' calls. Its order matches the SELECT statements and ListAsDataTableColumnIndex, for
        ''' example ToArray()(8) is "PONumber".
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The fully qualified PaymentTerms entry refers to the same constant as the
            ' unqualified names around it, so the array holds the same value at that position
            ' either way.
            Return New String() {ShipStreetNum, ShipRoad, ShipSuburb, ShipTown, ShipCountry, ShipPostalCode, OrderNumber, ShipDate, PoNumber, TraderCode, TraderDescription, Quantity, FullPalletQuantity, PackWeight, DeliveryDate, CarrierCode, CarrierDescription, ShipperCode, ShipperDescription, WhrseCode, WhrseDescription, Phone, TransportTemp, ProductDescription, BrandCode, ProductOf, PalletCount, CarrierConfirmationComments, WhrseStreetNum, WhrseRoad, WhrseSuburb, WhrseCity, WhrseCountry, WhrsePostalCode, CustomerCode, CustomerDescription, DespatchRef, PricePerUnit, DeliveryDocketNumber, vw_DespatchCarrierConfirmation.FieldNames.PaymentTerms, PaymentMethodDescription, OrderQuantity, OrderDate, PickTicketComments, OrderId}
        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the tables returned by ListAsDataTable, usable as
    ''' row(ListAsDataTableColumnIndex.OrderId) or Columns(index). Inserting or reordering a column
    ''' in the SELECT shifts every later value, so the enum must be renumbered in step.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ShipStreetNum = 0
        ShipRoad = 1
        ShipSuburb = 2
        ShipTown = 3
        ShipCountry = 4
        ShipPostalCode = 5
        OrderNumber = 6
        ShipDate = 7
        ''' <summary>
        ''' Named PoNumber like the filter property, though the column itself is spelled PONumber.
        ''' </summary>
        PoNumber = 8
        TraderCode = 9
        TraderDescription = 10
        Quantity = 11
        FullPalletQuantity = 12
        PackWeight = 13
        DeliveryDate = 14
        CarrierCode = 15
        CarrierDescription = 16
        ShipperCode = 17
        ShipperDescription = 18
        WhrseCode = 19
        WhrseDescription = 20
        Phone = 21
        TransportTemp = 22
        ProductDescription = 23
        BrandCode = 24
        ProductOf = 25
        PalletCount = 26
        CarrierConfirmationComments = 27
        WhrseStreetNum = 28
        WhrseRoad = 29
        WhrseSuburb = 30
        WhrseCity = 31
        WhrseCountry = 32
        WhrsePostalCode = 33
        CustomerCode = 34
        CustomerDescription = 35
        DespatchRef = 36
        PricePerUnit = 37
        DeliveryDocketNumber = 38
        PaymentTerms = 39
        PaymentMethodDescription = 40
        OrderQuantity = 41
        OrderDate = 42
        PickTicketComments = 43
        ''' <summary>
        ''' The last column, giving 45 columns numbered 0 through 44, the same count as
        ''' FieldNames.ToArray returns.
        ''' </summary>
        OrderId = 44
    End Enum

End Class
