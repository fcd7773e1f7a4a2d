' Reads rows of the database view vw_RicePassing into a DataTable and supplies the names and typed
' filters needed to query it. A caller creates the class with system arguments and an optional
' transaction, fills a nested FilterArguments object with column conditions, and passes it to
' ListAsDataTable. That method turns the conditions into a WHERE clause, runs a fixed SELECT over
' the view and returns the rows, adding two computed columns for gross weight and line total. The
' column-name strings appear in several places: the Select Case mapping, the filter properties,
' the SQL text, the FieldNames constants and the column index enum. A renamed or added column
' therefore has to change in each of them to keep them in step.
Imports System.Runtime.Serialization

''' <summary>
''' The DataContract attribute comes from System.Runtime.Serialization. No member carries
''' DataMember, so a DataContractSerializer writes none of the private fields below.
''' </summary>
<DataContract()> Public Class vw_RicePassing
    ''' <summary>
    ''' Set once by the constructor and handed to every command-building and execution call in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Set once by the constructor and passed with every query, so all reads through one instance
    ''' share the same transaction object, or none if Nothing was given.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction
    ''' <summary>
    ''' Used as the view name by TableName and as the table key in every FilterArguments call, so
    ''' filter entries and this class refer to the same source.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RicePassing"


    ''' <summary>
    ''' Maps a property name, taken from reflection metadata, to the view column name used in filter
    ''' expressions. Most names map to themselves. The cases that differ are in capitalisation only:
    ''' DespatchId, PoNumber, UsdaSealNumber and UsdaCertNumber become DespatchID, PONumber,
    ''' USDASealNumber and USDACertNumber. The result is assigned to the function name instead of
    ''' returned directly, which has the same effect.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name

            ' Only the capitalisation changes here. Code that matches on the column name, such as
            ' DataTable lookups, has to use "DespatchID" and not the property spelling.
            Case "DespatchId"
                GetPropertysFieldName = "DespatchID"
            Case "DespatchRef"
                GetPropertysFieldName = "DespatchRef"
            Case "CustomerCode"
                GetPropertysFieldName = "CustomerCode"
            Case "DespatchDate"
                GetPropertysFieldName = "DespatchDate"
            Case "VendorName"
                GetPropertysFieldName = "VendorName"
            Case "FreightChargeCode"
                GetPropertysFieldName = "FreightChargeCode"
            Case "FreightChargeDescription"
                GetPropertysFieldName = "FreightChargeDescription"
            ' PoNumber is the property spelling and PONumber the column spelling, matching
            ' FieldNames.PoNumber and the FilterArguments entry.
            Case "PoNumber"
                GetPropertysFieldName = "PONumber"
            Case "DeliveryDocketNumber"
                GetPropertysFieldName = "DeliveryDocketNumber"
            Case "MinTemp"
                GetPropertysFieldName = "MinTemp"
            Case "MaxTemp"
                GetPropertysFieldName = "MaxTemp"
            Case "TempRecorder1"
                GetPropertysFieldName = "TempRecorder1"
            Case "SealNumber"
                GetPropertysFieldName = "SealNumber"
            ' The USDA prefix is upper case in the column, and the same holds for UsdaCertNumber
            ' below.
            Case "UsdaSealNumber"
                GetPropertysFieldName = "USDASealNumber"
            Case "UsdaCertNumber"
                GetPropertysFieldName = "USDACertNumber"
            Case "SolicitationItem"
                GetPropertysFieldName = "SolicitationItem"
            Case "SolicitationNumber"
                GetPropertysFieldName = "SolicitationNumber"
            Case "SolicitationDescription"
                GetPropertysFieldName = "SolicitationDescription"
            Case "LoadingTime"
                GetPropertysFieldName = "LoadingTime"
            Case "TransportCompanyCode"
                GetPropertysFieldName = "TransportCompanyCode"
            Case "TransportCompanyDescription"
                GetPropertysFieldName = "TransportCompanyDescription"
            Case "ContainerNumber"
                GetPropertysFieldName = "ContainerNumber"
            Case "Truck"
                GetPropertysFieldName = "Truck"
            Case "ShipToAddress"
                GetPropertysFieldName = "ShipToAddress"
            Case "ProductCode"
                GetPropertysFieldName = "ProductCode"
            Case "DeliveryNote"
                GetPropertysFieldName = "DeliveryNote"
            Case "ProductDescription"
                GetPropertysFieldName = "ProductDescription"
            Case "ProduceCode"
                GetPropertysFieldName = "ProduceCode"
            Case "ProduceDescription"
                GetPropertysFieldName = "ProduceDescription"
            Case "ItemQuantity"
                GetPropertysFieldName = "ItemQuantity"
            Case "PalletTareTotal"
                GetPropertysFieldName = "PalletTareTotal"
            Case "CountryOfOriginCode"
                GetPropertysFieldName = "CountryOfOriginCode"
            Case "CountryOfOriginDescription"
                GetPropertysFieldName = "CountryOfOriginDescription"
            Case "RequiredDate"
                GetPropertysFieldName = "RequiredDate"
            Case "EntityName"
                GetPropertysFieldName = "EntityName"
            Case "CustomerDescription"
                GetPropertysFieldName = "CustomerDescription"
            Case "EntityId"
                GetPropertysFieldName = "EntityId"
            Case "Weight"
                GetPropertysFieldName = "Weight"
            Case "Driver"
                GetPropertysFieldName = "Driver"
            Case "CustomOrderNumber"
                GetPropertysFieldName = "CustomOrderNumber"
            Case "GrossWeightPerUnit"
                GetPropertysFieldName = "GrossWeightPerUnit"
            Case "HasKgLine"
                GetPropertysFieldName = "HasKgLine"
            Case "BillofLadingComments"
                GetPropertysFieldName = "BillofLadingComments"
            Case "OrderNumber"
                GetPropertysFieldName = "OrderNumber"
            Case "PaymentTerms"
                GetPropertysFieldName = "PaymentTerms"
            Case "PricePerUnit"
                GetPropertysFieldName = "PricePerUnit"

            ' Any member without a case is rejected, including the list-valued DespatchIds and
            ' EntityIds filters and the computed GrossWeight and Total columns. Filtering on them
            ' by property name therefore fails with NotSupportedException instead of producing an
            ' unknown column.
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Returns the runtime type name, so a subclass would report its own name and not
    ''' "vw_RicePassing".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' Returns the name of the table or view represented by this file.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            ' Reads the constant, so every instance reports the same name whatever arguments it
            ' was built with.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds and runs one SELECT over the view and returns every matching row as a DataTable. The
    ''' WHERE text comes from the filter arguments, and the same filterArgs object also goes to
    ''' CreateCommand alongside that text. Beyond the view's own columns the result carries
    ''' GrossWeight and Total, which exist only in this query. Those two columns are not in
    ''' FieldNames or the column index enum, so they have to be read by name.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sql As String = String.Empty
        ' Both stay empty, so this method supplies no extra condition and no ORDER BY of its own.
        ' Row order is whatever the database returns unless the shared helpers add one.
        Dim extraWhere, orderBy As String
        extraWhere = String.Empty
        orderBy = String.Empty

        ' GrossWeight is GrossWeightPerUnit times ItemQuantity, for example 12.5 × 40 = 500. Total
        ' multiplies PricePerUnit by Weight when HasKgLine is 1 and by ItemQuantity otherwise. For
        ' example, HasKgLine 1, Weight 250.5 and price 2 give 501, while HasKgLine 0, quantity 10
        ' and price 2 give 20. Under SQL rules a NULL HasKgLine falls to the ELSE branch, and a
        ' NULL operand makes the product NULL.
        sql = "SELECT  dbo.vw_RicePassing.DespatchID, dbo.vw_RicePassing.DespatchRef, dbo.vw_RicePassing.CustomerCode, dbo.vw_RicePassing.DespatchDate, dbo.vw_RicePassing.VendorName, dbo.vw_RicePassing.FreightChargeCode, dbo.vw_RicePassing.FreightChargeDescription, dbo.vw_RicePassing.PONumber, dbo.vw_RicePassing.DeliveryDocketNumber, dbo.vw_RicePassing.MinTemp, dbo.vw_RicePassing.MaxTemp, dbo.vw_RicePassing.TempRecorder1, dbo.vw_RicePassing.SealNumber, dbo.vw_RicePassing.USDASealNumber, dbo.vw_RicePassing.USDACertNumber, dbo.vw_RicePassing.SolicitationItem, dbo.vw_RicePassing.SolicitationNumber, dbo.vw_RicePassing.SolicitationDescription, dbo.vw_RicePassing.LoadingTime, dbo.vw_RicePassing.TransportCompanyCode, dbo.vw_RicePassing.TransportCompanyDescription, dbo.vw_RicePassing.ContainerNumber, dbo.vw_RicePassing.Truck, dbo.vw_RicePassing.ShipToAddress, dbo.vw_RicePassing.ProductCode, dbo.vw_RicePassing.DeliveryNote, dbo.vw_RicePassing.ProductDescription, dbo.vw_RicePassing.ProduceCode, dbo.vw_RicePassing.ProduceDescription, dbo.vw_RicePassing.ItemQuantity, dbo.vw_RicePassing.PalletTareTotal, dbo.vw_RicePassing.CountryOfOriginCode, dbo.vw_RicePassing.CountryOfOriginDescription, dbo.vw_RicePassing.RequiredDate, dbo.vw_RicePassing.EntityName, dbo.vw_RicePassing.CustomerDescription, dbo.vw_RicePassing.EntityId, dbo.vw_RicePassing.Weight, dbo.vw_RicePassing.Driver, dbo.vw_RicePassing.CustomOrderNumber, dbo.vw_RicePassing.GrossWeightPerUnit, dbo.vw_RicePassing.HasKgLine, dbo.vw_RicePassing.BillofLadingComments, dbo.vw_RicePassing.OrderNumber, dbo.vw_RicePassing.PaymentTerms, dbo.vw_RicePassing.PricePerUnit, dbo.vw_RicePassing.OrderNumber, dbo.vw_RicePassing.PaymentTerms, (dbo.vw_RicePassing.GrossWeightPerUnit * dbo.vw_RicePassing.ItemQuantity) AS GrossWeight, (CASE WHEN HasKgLine = 1 THEN Weight ELSE ItemQuantity END) * PricePerUnit AS Total FROM dbo.vw_RicePassing"
        ' The WHERE text is built from the filters set on filterArgs before the call. Conditions
        ' set afterwards are not seen by this query.
        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command as soon as the table is returned or an
            ' exception leaves the block.
            Using sqlCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, extraWhere, orderBy)
                ' Execution uses the same system arguments and transaction as command creation, so
                ' the command runs inside whatever transaction the instance was built with.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCommand)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception holding only the original message. The original
            ' exception type, inner exception and stack trace are not carried over, so callers
            ' cannot catch specific database exception types from here.
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Stores both arguments for later queries and does no database work itself. A transaction
    ''' passed here stays bound to the instance for its whole life.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    ''' <summary>
    ''' A typed set of per-column conditions for the view. Each setter records a value, a DbType and
    ''' a comparison operator under TABLE_NAME and the column name through the base class. Each
    ''' getter reads back the stored value, with a type-appropriate fallback as the third argument.
    ''' ListAsDataTable turns the recorded conditions into SQL.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments



        ''' <summary>
        ''' These two attributes appear only on DespatchId. Their values are read by code outside
        ''' this class.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey("vw_RicePassing", "DespatchID")>
        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' The column key is "DespatchID", matching the view column and not the property
                ' spelling. The 0 is the fallback handed to the base class for this getter.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(value As Integer)
                ' The optional operator defaults to "=". A caller can pass another, as in
                ' DespatchId(">=") = 100, to record a different comparison for the same column.
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only because a list of IDs has no single value to read back. It records a
        ''' condition on the same DespatchID column as DespatchId, but with a list value.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The two extra "DespatchIds" arguments go to the base class's list overload
                ' alongside the list. Their use is decided there.
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property


        Public Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(value As String)
                ' AnsiString marks the parameter as non-Unicode text in ADO.NET. Every string
                ' filter in this class uses it.
                SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property CustomerCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback date handed to the base class for this getter.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from–to condition on DespatchDate through the base class instead of a single
        ''' comparison. The same pattern is used for LoadingTime and RequiredDate.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub


        Public Property VendorName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VendorName", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VendorName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property FreightChargeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FreightChargeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FreightChargeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property FreightChargeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FreightChargeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FreightChargeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DeliveryDocketNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryDocketNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DeliveryDocketNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Temperature, weight, tare and price filters are all passed as DbType.Decimal with
        ''' Decimal.Zero as the getter fallback.
        ''' </summary>
        Public Property MinTemp(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "MinTemp", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "MinTemp", DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property MaxTemp(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "MaxTemp", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "MaxTemp", DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property TempRecorder1(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TempRecorder1", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TempRecorder1", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property SealNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SealNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SealNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property UsdaSealNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "USDASealNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "USDASealNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property UsdaCertNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "USDACertNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "USDACertNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property SolicitationItem(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SolicitationItem", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SolicitationItem", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property SolicitationNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SolicitationNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SolicitationNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property SolicitationDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SolicitationDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SolicitationDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' LoadingTime is filtered as DbType.DateTime like the other date columns. It therefore
        ''' compares a full date and time, not only a date.
        ''' </summary>
        Public Property LoadingTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "LoadingTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "LoadingTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range filter for LoadingTime. It takes the same fromDate and toDate pair as
        ''' DespatchDateRangeSet.
        ''' </summary>
        Public Sub LoadingTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "LoadingTime", fromDate, toDate)
        End Sub


        Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ContainerNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ContainerNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ContainerNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property Truck(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Truck", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Truck", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ShipToAddress(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShipToAddress", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ShipToAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DeliveryNote(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryNote", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DeliveryNote", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' ItemQuantity is filtered as an Int32. It is also the quantity multiplied in both
        ''' computed columns of ListAsDataTable.
        ''' </summary>
        Public Property ItemQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ItemQuantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ItemQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PalletTareTotal(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PalletTareTotal", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PalletTareTotal", DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property CountryOfOriginCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CountryOfOriginCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property CountryOfOriginDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CountryOfOriginDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property RequiredDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "RequiredDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "RequiredDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range filter for RequiredDate, recorded through the same base-class call as the other
        ''' date ranges.
        ''' </summary>
        Public Sub RequiredDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "RequiredDate", fromDate, toDate)
        End Sub


        Public Property EntityName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EntityName", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "EntityName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property CustomerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Single-value filter on EntityId. The list form below records a condition on the same
        ''' column.
        ''' </summary>
        Public Property EntityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EntityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list filter on EntityId, built the same way as DespatchIds but with its own
        ''' "EntityIds" names.
        ''' </summary>
        Public WriteOnly Property EntityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
            End Set
        End Property

        ''' <summary>
        ''' Weight is the quantity used for Total when HasKgLine is 1. Filtering on it does not
        ''' change how Total is computed.
        ''' </summary>
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property Driver(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Driver", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Driver", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property CustomOrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomOrderNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomOrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property GrossWeightPerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "GrossWeightPerUnit", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "GrossWeightPerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' HasKgLine is filtered as an Int32. In ListAsDataTable only the value 1 selects Weight
        ''' for Total, and every other value selects ItemQuantity.
        ''' </summary>
        Public Property HasKgLine(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HasKgLine", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HasKgLine", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property BillofLadingComments(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BillofLadingComments", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BillofLadingComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PaymentTerms(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentTerms", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PaymentTerms", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' PricePerUnit is the multiplier in Total. A filter on it limits rows but does not affect
        ''' the computed values of the rows returned.
        ''' </summary>
        Public Property PricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerUnit", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The filter set starts empty. Every condition comes from the property setters and range
        ''' methods above.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class
    ''' <summary>
    ''' Zero-based positions of the view columns in the order ListAsDataTable selects them. For
    ''' example, CInt(PoNumber) is 7, the eighth column. The enum stops at PricePerUnit and has no
    ''' entries for GrossWeight or Total. Its order also matches FieldNames.ToArray, so
    ''' ToArray()(CInt(ListAsDataTableColumnIndex.PoNumber)) gives "PONumber".
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId
        DespatchRef
        CustomerCode
        DespatchDate
        VendorName
        FreightChargeCode
        FreightChargeDescription
        PoNumber
        DeliveryDocketNumber
        MinTemp
        MaxTemp
        TempRecorder1
        SealNumber
        UsdaSealNumber
        UsdaCertNumber
        SolicitationItem
        SolicitationNumber
        SolicitationDescription
        LoadingTime
        TransportCompanyCode
        TransportCompanyDescription
        ContainerNumber
        Truck
        ShipToAddress
        ProductCode
        DeliveryNote
        ProductDescription
        ProduceCode
        ProduceDescription
        ItemQuantity
        PalletTareTotal
        CountryOfOriginCode
        CountryOfOriginDescription
        RequiredDate
        EntityName
        CustomerDescription
        EntityId
        Weight
        Driver
        CustomOrderNumber
        GrossWeightPerUnit
        HasKgLine
        BillofLadingComments
        OrderNumber
        PaymentTerms
        PricePerUnit

    End Enum
    ''' <summary>
    ''' Column-name constants for the view, as the database spells them. Code indexing a DataTable
    ''' by name can use these instead of literals. The list matches the GetPropertysFieldName
    ''' mapping.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' The value keeps the database capitalisation "DespatchID", not the constant's spelling.
        ''' The same holds for PoNumber and the Usda constants below.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const VendorName As String = "VendorName"
        Public Const FreightChargeCode As String = "FreightChargeCode"
        Public Const FreightChargeDescription As String = "FreightChargeDescription"
        Public Const PoNumber As String = "PONumber"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const MinTemp As String = "MinTemp"
        Public Const MaxTemp As String = "MaxTemp"
        Public Const TempRecorder1 As String = "TempRecorder1"
        Public Const SealNumber As String = "SealNumber"
        Public Const UsdaSealNumber As String = "USDASealNumber"
        Public Const UsdaCertNumber As String = "USDACertNumber"
        Public Const SolicitationItem As String = "SolicitationItem"
        Public Const SolicitationNumber As String = "SolicitationNumber"
        Public Const SolicitationDescription As String = "SolicitationDescription"
        Public Const LoadingTime As String = "LoadingTime"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const ContainerNumber As String = "ContainerNumber"
        Public Const Truck As String = "Truck"
        Public Const ShipToAddress As String = "ShipToAddress"
        Public Const ProductCode As String = "ProductCode"
        Public Const DeliveryNote As String = "DeliveryNote"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const ItemQuantity As String = "ItemQuantity"
        Public Const PalletTareTotal As String = "PalletTareTotal"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const EntityName As String = "EntityName"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const EntityId As String = "EntityId"
        Public Const Weight As String = "Weight"
        Public Const Driver As String = "Driver"
        Public Const CustomOrderNumber As String = "CustomOrderNumber"
        Public Const GrossWeightPerUnit As String = "GrossWeightPerUnit"
        Public Const HasKgLine As String = "HasKgLine"
        Public Const BillofLadingComments As String = "BillofLadingComments"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const PricePerUnit As String = "PricePerUnit"
        ''' <summary>
        ''' A plain SELECT of the view columns without table qualification and without the
        ''' GrossWeight and Total expressions. Rows read through it therefore lack those computed
        ''' columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, CustomerCode, DespatchDate, VendorName, FreightChargeCode, FreightChargeDescription, PONumber, DeliveryDocketNumber, MinTemp, MaxTemp, TempRecorder1, SealNumber, USDASealNumber, USDACertNumber, SolicitationItem, SolicitationNumber, SolicitationDescription, LoadingTime, TransportCompanyCode, TransportCompanyDescription, ContainerNumber, Truck, ShipToAddress, ProductCode, DeliveryNote, ProductDescription, ProduceCode, ProduceDescription, ItemQuantity, PalletTareTotal, CountryOfOriginCode, CountryOfOriginDescription, RequiredDate, EntityName, CustomerDescription, EntityId, Weight, Driver, CustomOrderNumber, GrossWeightPerUnit, HasKgLine, BillofLadingComments, OrderNumber, PaymentTerms, PricePerUnit FROM dbo.vw_RicePassing"

        ''' <summary>
        ''' Returns a new array on each call, so a caller may change the result without affecting
        ''' other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The order follows ListAsDataTableColumnIndex, so an enum value cast to Integer
            ' indexes the matching name. Driver and PaymentTerms are written fully qualified but
            ' refer to the same constants as the unqualified names.
            Return New String() {DespatchId, DespatchRef, CustomerCode, DespatchDate, VendorName, FreightChargeCode, FreightChargeDescription, PoNumber, DeliveryDocketNumber, MinTemp, MaxTemp, TempRecorder1, SealNumber, UsdaSealNumber, UsdaCertNumber, SolicitationItem, SolicitationNumber, SolicitationDescription, LoadingTime, TransportCompanyCode, TransportCompanyDescription, ContainerNumber, Truck, ShipToAddress, ProductCode, DeliveryNote, ProductDescription, ProduceCode, ProduceDescription, ItemQuantity, PalletTareTotal, CountryOfOriginCode, CountryOfOriginDescription, RequiredDate, EntityName, CustomerDescription, EntityId, Weight, vw_RicePassing.FieldNames.Driver, CustomOrderNumber, GrossWeightPerUnit, HasKgLine, BillofLadingComments, OrderNumber, vw_RicePassing.FieldNames.PaymentTerms, PricePerUnit}
        End Function
    End Class
End Class
