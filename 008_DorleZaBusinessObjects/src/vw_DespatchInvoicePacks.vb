' Reads despatch invoice pack rows from the dbo.vw_DespatchInvoicePacks database view into a
' DataTable, narrowed by conditions the caller supplies. A caller fills a nested FilterArguments
' object, whose properties record per-column conditions keyed by the view name and a FieldNames
' column constant. ListAsDataTable turns those conditions into a where clause and runs a fixed
' SELECT using the system arguments and transaction given to the constructor. FieldNames and the
' ListAsDataTableColumnIndex enum describe the same 44 columns in the same order, so callers can
' read result cells by position. GetPropertysFieldName maps a member name back to its column for
' filter expressions.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel

''' <summary>
''' Query object for one view, bound at construction to one set of system arguments and one
''' transaction. Its only data access is the read in ListAsDataTable; the nested types supply the
''' filter object, the column names and the column positions that read works with.
''' </summary>
<global.System.Runtime.Serialization.DataContractAttribute()>  _
Public Class vw_DespatchInvoicePacks

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
    ''' every ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by the constructor and passed on to every command this instance builds. The class
    ''' never commits, rolls back or disposes it, so its lifetime belongs to whoever constructed
    ''' this object.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Key that every FilterArguments property passes to SetFilter and GetFilterValue, so
    ''' conditions are stored against this name; TableName also returns it. The SELECT in
    ''' ListAsDataTable spells the view name out in full rather than reading this constant, so
    ''' renaming the view means changing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchInvoicePacks"

    ''' <summary>
    ''' Maps a member to the view column it stands for, using only its Name, so a property named
    ''' PoNumber yields "PONumber" and GstApplicable yields "GSTApplicable". Each Case compares
    ''' against NameOf a FieldNames constant, which is the constant's identifier rather than its
    ''' value. That is why identifier spellings such as FilterArguments' property names match, while
    ''' the column spellings are returned. The member's declaring type is never checked, so a member
    ''' of any class with a matching name resolves the same way.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case NameOf(FieldNames.DespatchId)
                Return FieldNames.DespatchId
            Case NameOf(FieldNames.DespatchRef)
                Return FieldNames.DespatchRef
            Case NameOf(FieldNames.DespatchDate)
                Return FieldNames.DespatchDate
            Case NameOf(FieldNames.EstimatedArrivalDate)
                Return FieldNames.EstimatedArrivalDate
            Case NameOf(FieldNames.PalletSpaces)
                Return FieldNames.PalletSpaces
            Case NameOf(FieldNames.OrderId)
                Return FieldNames.OrderId
            Case NameOf(FieldNames.OrderTypeId)
                Return FieldNames.OrderTypeId
            Case NameOf(FieldNames.OrderNumber)
                Return FieldNames.OrderNumber
            Case NameOf(FieldNames.PoNumber)
                Return FieldNames.PoNumber
            Case NameOf(FieldNames.SourceFacilityCode)
                Return FieldNames.SourceFacilityCode
            Case NameOf(FieldNames.SourceFacilityDestination)
                Return FieldNames.SourceFacilityDestination
            Case NameOf(FieldNames.SourceStreetNo)
                Return FieldNames.SourceStreetNo
            Case NameOf(FieldNames.SourceRoad)
                Return FieldNames.SourceRoad
            Case NameOf(FieldNames.SourceSuburb)
                Return FieldNames.SourceSuburb
            Case NameOf(FieldNames.SourceCity)
                Return FieldNames.SourceCity
            Case NameOf(FieldNames.SourceCountry)
                Return FieldNames.SourceCountry
            Case NameOf(FieldNames.SourcePostCode)
                Return FieldNames.SourcePostCode
            Case NameOf(FieldNames.DestinationCode)
                Return FieldNames.DestinationCode
            Case NameOf(FieldNames.DestinationDescription)
                Return FieldNames.DestinationDescription
            Case NameOf(FieldNames.DestinationStreetNo)
                Return FieldNames.DestinationStreetNo
            Case NameOf(FieldNames.DestinationRoad)
                Return FieldNames.DestinationRoad
            Case NameOf(FieldNames.DestinationSuburb)
                Return FieldNames.DestinationSuburb
            Case NameOf(FieldNames.DestinationCity)
                Return FieldNames.DestinationCity
            Case NameOf(FieldNames.DestinationCountry)
                Return FieldNames.DestinationCountry
            Case NameOf(FieldNames.DestinationPostCode)
                Return FieldNames.DestinationPostCode
            Case NameOf(FieldNames.CustomerProductNumber)
                Return FieldNames.CustomerProductNumber
            Case NameOf(FieldNames.CustomerProductDescription)
                Return FieldNames.CustomerProductDescription
            Case NameOf(FieldNames.PackQuantity)
                Return FieldNames.PackQuantity
            Case NameOf(FieldNames.Quantity)
                Return FieldNames.Quantity
            Case NameOf(FieldNames.UnitPrice)
                Return FieldNames.UnitPrice
            Case NameOf(FieldNames.TotalPrice)
                Return FieldNames.TotalPrice
            Case NameOf(FieldNames.VendorNumber)
                Return FieldNames.VendorNumber
            Case NameOf(FieldNames.TransportCompanyCode)
                Return FieldNames.TransportCompanyCode
            Case NameOf(FieldNames.TransportCompanyDescription)
                Return FieldNames.TransportCompanyDescription
            Case NameOf(FieldNames.GstRegistrationNo)
                Return FieldNames.GstRegistrationNo
            Case NameOf(FieldNames.CustomerGroupCode)
                Return FieldNames.CustomerGroupCode
            Case NameOf(FieldNames.PaymentTerms)
                Return FieldNames.PaymentTerms
            Case NameOf(FieldNames.PalletCount)
                Return FieldNames.PalletCount
            Case NameOf(FieldNames.ChepDocketNumber)
                Return FieldNames.ChepDocketNumber
            Case NameOf(FieldNames.GstApplicable)
                Return FieldNames.GstApplicable
            Case NameOf(FieldNames.FruitPerPack)
                Return FieldNames.FruitPerPack
            Case NameOf(FieldNames.GstApplicableProduct)
                Return FieldNames.GstApplicableProduct
            Case NameOf(FieldNames.PrimaryDespatch)
                Return FieldNames.PrimaryDespatch
            Case NameOf(FieldNames.CurrencyCode)
                Return FieldNames.CurrencyCode
        ' Any other name is rejected with NotSupportedException rather than passed through. This
        ' includes IncludeCreditNotes, OpenRecordSelect and the three extra columns the SELECT
        ' reads (OrderUnitTypeID, ProduceId, TransportCost). A new column therefore needs its own
        ' Case here before it can be used in a filter expression.
        Case Else
            Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Defaults to False. It has no Case in GetPropertysFieldName, so naming it in a filter
    ''' expression throws NotSupportedException.
    ''' </summary>
    Public Property IncludeCreditNotes As Boolean = False

    ''' <summary>
    ''' Returns the runtime type name, which is "vw_DespatchInvoicePacks" unless a subclass is used,
    ''' rather than any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME; always returns the same value as the constant.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the fixed SELECT against the view and returns the matching rows as a DataTable whose 47
    ''' columns follow the order of the SELECT list. filterArgs is given both to
    ''' CreateWhereFromArrayList, which builds the where text, and to CreateCommand, along with the
    ''' stored system arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim where As String
        ' Passed empty, so no ORDER BY is requested and rows come back in whatever order the
        ' database returns. Callers that need a stable order must sort the table themselves.
        Dim orderBy As String = String.Empty
        ' Passed empty; every column read comes from the view itself, so no join text is supplied.
        Dim innerJoin As String = String.Empty
        ' The columns are listed in the same order as FieldNames.ToArray and
        ' ListAsDataTableColumnIndex, so the enum values index straight into the returned table; the three last
        ' (OrderUnitTypeID, ProduceId, TransportCost), which the sales invoice reads, are after them all.
        ' Adding, removing or moving a column here means shifting both of those in step. For
        ' example, UnitPrice is the 30th name, so it sits at index 29.
        Dim strSql As String = "SELECT  dbo.vw_DespatchInvoicePacks.DespatchID, dbo.vw_DespatchInvoicePacks.DespatchRef, dbo.vw_DespatchInvoicePacks.DespatchDate, dbo.vw_DespatchInvoicePacks.EstimatedArrivalDate, dbo.vw_DespatchInvoicePacks.PalletSpaces, dbo.vw_DespatchInvoicePacks.OrderID, dbo.vw_DespatchInvoicePacks.OrderTypeID, dbo.vw_DespatchInvoicePacks.OrderNumber, dbo.vw_DespatchInvoicePacks.PONumber, dbo.vw_DespatchInvoicePacks.SourceFacilityCode, dbo.vw_DespatchInvoicePacks.SourceFacilityDestination, dbo.vw_DespatchInvoicePacks.SourceStreetNo, dbo.vw_DespatchInvoicePacks.SourceRoad, dbo.vw_DespatchInvoicePacks.SourceSuburb, dbo.vw_DespatchInvoicePacks.SourceCity, dbo.vw_DespatchInvoicePacks.SourceCountry, dbo.vw_DespatchInvoicePacks.SourcePostCode, dbo.vw_DespatchInvoicePacks.DestinationCode, dbo.vw_DespatchInvoicePacks.DestinationDescription, dbo.vw_DespatchInvoicePacks.DestinationStreetNo, dbo.vw_DespatchInvoicePacks.DestinationRoad, dbo.vw_DespatchInvoicePacks.DestinationSuburb, dbo.vw_DespatchInvoicePacks.DestinationCity, dbo.vw_DespatchInvoicePacks.DestinationCountry, dbo.vw_DespatchInvoicePacks.DestinationPostCode, dbo.vw_DespatchInvoicePacks.CustomerProductNumber, dbo.vw_DespatchInvoicePacks.CustomerProductDescription, dbo.vw_DespatchInvoicePacks.PackQuantity, dbo.vw_DespatchInvoicePacks.Quantity, dbo.vw_DespatchInvoicePacks.UnitPrice, dbo.vw_DespatchInvoicePacks.TotalPrice, dbo.vw_DespatchInvoicePacks.VendorNumber, dbo.vw_DespatchInvoicePacks.TransportCompanyCode, dbo.vw_DespatchInvoicePacks.TransportCompanyDescription, dbo.vw_DespatchInvoicePacks.GstRegistrationNo, dbo.vw_DespatchInvoicePacks.CustomerGroupCode, dbo.vw_DespatchInvoicePacks.PaymentTerms, dbo.vw_DespatchInvoicePacks.PalletCount, dbo.vw_DespatchInvoicePacks.ChepDocketNumber, dbo.vw_DespatchInvoicePacks.GSTApplicable, dbo.vw_DespatchInvoicePacks.FruitPerPack, dbo.vw_DespatchInvoicePacks.GSTApplicableProduct, dbo.vw_DespatchInvoicePacks.PrimaryDespatch, dbo.vw_DespatchInvoicePacks.CurrencyCode, dbo.vw_DespatchInvoicePacks.OrderUnitTypeID, dbo.vw_DespatchInvoicePacks.ProduceId, dbo.vw_DespatchInvoicePacks.TransportCost"  & " FROM dbo.vw_DespatchInvoicePacks"
        ' Built before the Try, so a failure while building the where text reaches the caller with
        ' its own exception type. Failures inside the Try are rewrapped instead.
        where = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command as soon as ExecuteDataTable returns, and also
            ' when it throws.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSql, where, innerJoin, orderBy)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Rewraps any failure from building or running the command as a plain Exception
            ' holding only the message. Callers see neither the original exception type nor its
            ' stack trace or inner exception, so handlers must catch Exception itself.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Binds the instance to one set of system arguments and one transaction for all later list
    ''' calls. Neither argument is checked here, and both are kept by reference.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Collects column conditions for ListAsDataTable. Each setter records a condition on one view
    ''' column through SetFilter, keyed by TABLE_NAME and the column's FieldNames value, with the
    ''' DbType that matches the property type; getters read through GetFilterValue. The optional
    ''' arithOperator index argument, "=" by default, goes to SetFilter with the value, so
    ''' args.DespatchDate("&gt;=") = someDate records a comparison other than equality. Only the 44
    ''' FieldNames columns have properties; OrderUnitTypeID, ProduceId and TransportCost are
    ''' selected but cannot be filtered here.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' DespatchId is the only property carrying these two attributes. DisplayName holds the
        ''' literal text "False", not a Boolean.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "DespatchID")>
        <DisplayName("False")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator, so args.DespatchId(">") reads back through the
                ' same call as args.DespatchId. The third argument is a value of the property's
                ' own type; each getter passes its own, namely 0, 0D, "", Date.MinValue or False.
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                ' DbType.Int32 travels with the value so the condition is typed as an integer.
                ' String properties pass DbType.String, Decimal ones DbType.Decimal, dates
                ' DbType.DateTime and flags DbType.Boolean, and a new property must pick the
                ' DbType matching its column.
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of DespatchId: it sets a condition on the same DespatchID column
        ''' with a List(Of Integer) and passes "DespatchIds" twice as extra arguments. It has no
        ''' getter, so a list condition cannot be read back through this class. Because it shares
        ''' its column key with DespatchId, how the two combine when both are set is left to
        ''' SetFilter.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        ''' <summary>
        ''' First of the String filters, which all follow this pattern with DbType.String. The
        ''' operator text is passed on unchanged; this class does not check it.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DespatchRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DespatchRef, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DespatchDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to pair on the DespatchDate column through SetDateRange, instead of a
        ''' single operator condition. Whether the ends are inclusive, and how any time of day is
        ''' treated, is left to SetDateRange.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.EstimatedArrivalDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same as DespatchDateRangeSet, but for the EstimatedArrivalDate column.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' PalletSpaces is a Decimal sent as DbType.Decimal, while PalletCount further down is an
        ''' Integer sent as DbType.Int32. A fractional pallet figure can therefore only be filtered
        ''' here.
        ''' </summary>
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PalletSpaces, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PalletSpaces, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of OrderId, built like DespatchIds with "OrderIds" as both extra arguments;
        ''' write-only.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property
        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.OrderTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of OrderTypeId, built like DespatchIds. The list holds Integer values to match
        ''' DbType.Int32.
        ''' </summary>
        Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.OrderNumber, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PoNumber, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceFacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceFacilityCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SourceFacilityDestination(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceFacilityDestination, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceFacilityDestination, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceStreetNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceStreetNo, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceRoad, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceRoad, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceSuburb, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceSuburb, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceCity, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceCity, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceCountry, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourceCountry, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourcePostCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.SourcePostCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationStreetNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationStreetNo, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationRoad, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationRoad, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationSuburb, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationSuburb, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationCity, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationCity, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationCountry, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationCountry, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationPostCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.DestinationPostCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.CustomerProductNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.CustomerProductNumber, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.CustomerProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.CustomerProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PackQuantity is an Integer while Quantity below is a Decimal. A value such as 2.5 can be
        ''' carried by a Quantity condition but not by a PackQuantity one.
        ''' </summary>
        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PackQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PackQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.Quantity, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.UnitPrice, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property TotalPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.TotalPrice, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.TotalPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.VendorNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.VendorNumber, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.TransportCompanyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.TransportCompanyCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.TransportCompanyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.TransportCompanyDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.GstRegistrationNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.GstRegistrationNo, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.CustomerGroupCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.CustomerGroupCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PaymentTerms, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PaymentTerms, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PalletCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PalletCount, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PalletCount, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.ChepDocketNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.ChepDocketNumber, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' GstApplicable, GstApplicableProduct and PrimaryDespatch are the Boolean filters and use
        ''' DbType.Boolean. Their keys follow the column spelling, so GstApplicable records against
        ''' "GSTApplicable".
        ''' </summary>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property GstApplicableProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.GstApplicableProduct, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.GstApplicableProduct, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property PrimaryDespatch(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PrimaryDespatch, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.PrimaryDespatch, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.CurrencyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DespatchInvoicePacks.TABLE_NAME, FieldNames.CurrencyCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Only calls the base constructor; conditions come solely from the property setters and
        ''' range methods called afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

#Region "Fields"
    ''' <summary>
    ''' Column names as the view spells them, used as filter keys by FilterArguments, as return
    ''' values of GetPropertysFieldName and, through ToArray, as a list in result column order.
    ''' Several differ in case from the matching identifier (OrderId is "OrderID", PoNumber is
    ''' "PONumber"). Code that needs a column name should use these constants rather than retyping
    ''' it.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const PalletSpaces As String = "PalletSpaces"
        Public Const OrderId As String = "OrderID"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const SourceFacilityCode As String = "SourceFacilityCode"
        Public Const SourceFacilityDestination As String = "SourceFacilityDestination"
        Public Const SourceStreetNo As String = "SourceStreetNo"
        Public Const SourceRoad As String = "SourceRoad"
        Public Const SourceSuburb As String = "SourceSuburb"
        Public Const SourceCity As String = "SourceCity"
        Public Const SourceCountry As String = "SourceCountry"
        Public Const SourcePostCode As String = "SourcePostCode"
        Public Const DestinationCode As String = "DestinationCode"
        Public Const DestinationDescription As String = "DestinationDescription"
        Public Const DestinationStreetNo As String = "DestinationStreetNo"
        Public Const DestinationRoad As String = "DestinationRoad"
        Public Const DestinationSuburb As String = "DestinationSuburb"
        Public Const DestinationCity As String = "DestinationCity"
        Public Const DestinationCountry As String = "DestinationCountry"
        Public Const DestinationPostCode As String = "DestinationPostCode"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const PackQuantity As String = "PackQuantity"
        Public Const Quantity As String = "Quantity"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const TotalPrice As String = "TotalPrice"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const GstRegistrationNo As String = "GstRegistrationNo"
        Public Const CustomerGroupCode As String = "CustomerGroupCode"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const PalletCount As String = "PalletCount"
        Public Const ChepDocketNumber As String = "ChepDocketNumber"
        ''' <summary>
        ''' The value uses upper-case GST, as does GstApplicableProduct below, matching the spelling
        ''' in both SELECT lists.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const GstApplicableProduct As String = "GSTApplicableProduct"
        Public Const PrimaryDespatch As String = "PrimaryDespatch"
        Public Const CurrencyCode As String = "CurrencyCode"
        ''' <summary>
        ''' A second SELECT over the same view naming the same 44 columns, unqualified, in the same
        ''' order as ToArray and ListAsDataTableColumnIndex. It leaves out OrderUnitTypeID,
        ''' ProduceId and TransportCost, so a table read with it has 44 columns where
        ''' ListAsDataTable's has 47; only indexes 0 to 43 mean the same in both.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDestination, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, CustomerProductNumber, CustomerProductDescription, PackQuantity, Quantity, UnitPrice, TotalPrice, VendorNumber, TransportCompanyCode, TransportCompanyDescription, GstRegistrationNo, CustomerGroupCode, PaymentTerms, PalletCount, ChepDocketNumber, GSTApplicable, FruitPerPack, GSTApplicableProduct, PrimaryDespatch, CurrencyCode" & " FROM dbo.vw_DespatchInvoicePacks"

        ''' <summary>
        ''' Returns the 44 column names in result order, so ToArray()(i) names the column at
        ''' ListAsDataTableColumnIndex value i; for example, ToArray()(43) is "CurrencyCode". The
        ''' array literal builds a new array on each call, so a caller may change the one it gets
        ''' without affecting later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
                DespatchId,
                DespatchRef,
                DespatchDate,
                EstimatedArrivalDate,
                PalletSpaces,
                OrderId,
                OrderTypeId,
                OrderNumber,
                PoNumber,
                SourceFacilityCode,
                SourceFacilityDestination,
                SourceStreetNo,
                SourceRoad,
                SourceSuburb,
                SourceCity,
                SourceCountry,
                SourcePostCode,
                DestinationCode,
                DestinationDescription,
                DestinationStreetNo,
                DestinationRoad,
                DestinationSuburb,
                DestinationCity,
                DestinationCountry,
                DestinationPostCode,
                CustomerProductNumber,
                CustomerProductDescription,
                PackQuantity,
                Quantity,
                UnitPrice,
                TotalPrice,
                VendorNumber,
                TransportCompanyCode,
                TransportCompanyDescription,
                GstRegistrationNo,
                CustomerGroupCode,
                FieldNames.PaymentTerms,
                PalletCount,
                ChepDocketNumber,
                GstApplicable,
                FruitPerPack,
                GstApplicableProduct,
                PrimaryDespatch,
                CurrencyCode
            }
        End Function
    End Class
#End Region
    ''' <summary>
    ''' Zero-based positions of the 44 FieldNames columns in a table from ListAsDataTable or
    ''' OpenRecordSelect, so row(CInt(ListAsDataTableColumnIndex.TotalPrice)) reads column 30. In a
    ''' ListAsDataTable result, the three extra columns sit at 44, 45 and 46 and have no member
    ''' here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Values are explicit and run from 0 with no gaps. Inserting a column means renumbering
        ''' every member after it by hand, or two members would share an index.
        ''' </summary>
        DespatchId = 0
        DespatchRef = 1
        DespatchDate = 2
        EstimatedArrivalDate = 3
        PalletSpaces = 4
        OrderId = 5
        OrderTypeId = 6
        OrderNumber = 7
        PoNumber = 8
        SourceFacilityCode = 9
        SourceFacilityDestination = 10
        SourceStreetNo = 11
        SourceRoad = 12
        SourceSuburb = 13
        SourceCity = 14
        SourceCountry = 15
        SourcePostCode = 16
        DestinationCode = 17
        DestinationDescription = 18
        DestinationStreetNo = 19
        DestinationRoad = 20
        DestinationSuburb = 21
        DestinationCity = 22
        DestinationCountry = 23
        DestinationPostCode = 24
        CustomerProductNumber = 25
        CustomerProductDescription = 26
        PackQuantity = 27
        Quantity = 28
        UnitPrice = 29
        TotalPrice = 30
        VendorNumber = 31
        TransportCompanyCode = 32
        TransportCompanyDescription = 33
        GstRegistrationNo = 34
        CustomerGroupCode = 35
        PaymentTerms = 36
        PalletCount = 37
        ChepDocketNumber = 38
        GstApplicable = 39
        FruitPerPack = 40
        GstApplicableProduct = 41
        PrimaryDespatch = 42
        ''' <summary>
        ''' Last member, at 43. Index 44 of a ListAsDataTable result is OrderUnitTypeID, the first
        ''' column without a member.
        ''' </summary>
        CurrencyCode = 43
    End Enum
End Class
