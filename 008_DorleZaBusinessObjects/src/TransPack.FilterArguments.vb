' Builds the criteria for querying TransPack rows: each property of the nested FilterArguments
' class stands for one column of the table named by TransPack.TABLE_NAME and gives it a typed
' value. Setting a property passes the column name, a DbType, the value and a comparison operator
' to SetFilter, inherited from BaseFilterArguments. Reading it calls GetFilterValue with the same
' table and column, plus a default that suits the type. The operator is an optional property
' parameter that defaults to "=", so a plain assignment makes an equality filter and
' PackrunId(">") = 100 asks for another comparison. Date columns also have a RangeSet method that
' hands a from/to pair to SetDateRange. All filter state is held by the base class; this class
' only fixes column names, value types and DbTypes.
Imports DorleZa.ApplicationConstants
Imports DorleZa.DataAccess
Imports DorleZa.Interfaces
Imports Z.BulkOperations
Imports Torvovia.Core

Partial Public Class TransPack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    Partial Public Class FilterArguments

        Inherits BaseFilterArguments

        ''' <summary>
        ''' Sets the pattern every property below follows: the getter ignores arithOperator and
        ''' reads by table and column only, so PackNumber("&gt;") and PackNumber return the same
        ''' thing. The string "PackNumber" must match the column name exactly. Renaming the property
        ''' is harmless, but changing the string moves the filter to another column.
        ''' </summary>
        Public Property PackNumber(Optional arithOperator As String = "=") As String
            Get
                ' Passes "" as the default argument for String columns. Integer columns pass 0 and
                ' date columns pass DateTime.MinValue.
                Return GetFilterValue(Of String)(TransPack.TABLE_NAME, "PackNumber", "")
            End Get
            Set(value As String)
                ' The operator string goes to SetFilter unchanged and is never checked here. For
                ' example, PackNumber("<>") = "A1" sends the value "A1" with "<>" for this column,
                ' while PackNumber = "A1" sends "=".
                SetFilter(TransPack.TABLE_NAME, "PackNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column text here is "PlantingID", with a capital D, while the property is
        ''' PlantingId. When editing, copy the column string from the table definition, not from the
        ''' property name.
        ''' </summary>
        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "PlantingID", 0)
            End Get
            Set(value As Integer)
                ' Integer properties pair with DbType.Int32. If the VB type and the DbType
                ' disagree, the value SetFilter receives no longer matches the parameter type it
                ' declares.
                SetFilter(TransPack.TABLE_NAME, "PlantingID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                ' As with every Integer getter, the default argument is 0. An example:
                ' PackrunId(">=") = 5 stores 5 under "PackrunID", and reading PackrunId afterwards
                ' asks GetFilterValue for that same column.
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "PackrunID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date columns use DateTime in the property and pass DateTime.MinValue as the getter's
        ''' default, the date counterpart of 0 and "".
        ''' </summary>
        Public Property PackedOnDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TransPack.TABLE_NAME, "PackedOnDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                ' Pairs with DbType.DateTime. For a single bound, pass the operator, e.g.
                ' PackedOnDate("<") = cutoff; for a span, use the range method below.
                SetFilter(TransPack.TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Takes both bounds at once and has no operator parameter, so how fromDate and toDate
        ''' become comparisons is up to SetDateRange. It is an alternative to setting PackedOnDate
        ''' twice with two operators.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Uses the same column string as the PackedOnDate property. The two must change
            ' together, or the range and the single-value filter would target different columns.
            SetDateRange(TransPack.TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same DateTime pattern as PackedOnDate, for the "BestBeforeDate" column. It is paired
        ''' with BestBeforeDateRangeSet below.
        ''' </summary>
        Public Property BestBeforeDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TransPack.TABLE_NAME, "BestBeforeDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TransPack.TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A two-bound filter on "BestBeforeDate", handed to SetDateRange.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TransPack.TABLE_NAME, "BestBeforeDate", fromDate, toDate)
        End Sub

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "ProductID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "PalletID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "PalletID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Status columns such as "PackStatusID" are filtered by their integer id. For example,
        ''' PackStatusId("&lt;&gt;") = 3 asks SetFilter for rows whose value is not 3.
        ''' </summary>
        Public Property PackStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "PackStatusID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "PackStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackedOrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "PackedOrderLineID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "PackedOrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column string is spelled "ReTippedPackrunID", with a capital T. It differs from
        ''' "PackrunID" above, so the two filters target separate columns.
        ''' </summary>
        Public Property ReTippedPackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "ReTippedPackrunID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "ReTippedPackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackJobId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "PackJobID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A third date column that follows the PackedOnDate pattern. Its range method is
        ''' DespatchDateRangeSet.
        ''' </summary>
        Public Property DespatchDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TransPack.TABLE_NAME, "DespatchDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TransPack.TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Two-bound filter on "DespatchDate".
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TransPack.TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the row's "CreatedDateTime" column. Use the operator form for one bound and
        ''' CreatedDateTimeRangeSet for two.
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TransPack.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TransPack.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same SetDateRange call as the other range methods, here for "CreatedDateTime".
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TransPack.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The only array-typed filter. The getter's default is Nothing rather than an empty array,
        ''' so callers reading it must allow for Nothing.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TransPack.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value() As Byte)
                ' Pairs the byte array with DbType.Binary. With the default "=", the filter
                ' compares the whole stored value with the bytes passed in.
                SetFilter(TransPack.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' String column "DespatchRef", with the same "" default and DbType.String pairing as
        ''' PackNumber.
        ''' </summary>
        Public Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TransPack.TABLE_NAME, "DespatchRef", "")
            End Get
            Set(value As String)
                SetFilter(TransPack.TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' "OrderID" uses the capital-D suffix that the earlier Integer columns use.
        ''' </summary>
        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "OrderID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DespatchStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "DespatchStatusID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "DespatchStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Truck(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TransPack.TABLE_NAME, "Truck", "")
            End Get
            Set(value As String)
                SetFilter(TransPack.TABLE_NAME, "Truck", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Driver(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TransPack.TABLE_NAME, "Driver", "")
            End Get
            Set(value As String)
                SetFilter(TransPack.TABLE_NAME, "Driver", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer id column "EntityAddressID", filtered like the other id columns with a default
        ''' of 0.
        ''' </summary>
        Public Property EntityAddressId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "EntityAddressID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "EntityAddressID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String column "DeliveryNote"; any operator string is forwarded to SetFilter as given.
        ''' </summary>
        Public Property DeliveryNote(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TransPack.TABLE_NAME, "DeliveryNote", "")
            End Get
            Set(value As String)
                SetFilter(TransPack.TABLE_NAME, "DeliveryNote", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' "DespatchID" and the next property's "DespatchOrderLineID" are distinct columns, and
        ''' each has its own entry.
        ''' </summary>
        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "DespatchID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DespatchOrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "DespatchOrderLineID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "DespatchOrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ReasonForLossId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "ReasonForLossID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "ReasonForLossID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The literal 0 passed as the default widens to Decimal to match the type argument. The
        ''' setter pairs Decimal with DbType.Decimal, e.g. WriteOffValue("&gt;") = 10.5D.
        ''' </summary>
        Public Property WriteOffValue(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TransPack.TABLE_NAME, "WriteOffValue", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TransPack.TABLE_NAME, "WriteOffValue", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ConsignmentId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "ConsignmentID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "ConsignmentID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "SupplierID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "SupplierID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean columns pass False as the getter's default and DbType.Boolean to the setter.
        ''' Plain assignment gives an "=" filter on true or false.
        ''' </summary>
        Public Property Exported(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TransPack.TABLE_NAME, "Exported", False)
            End Get
            Set(value As Boolean)
                SetFilter(TransPack.TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property LocalTransportCompanyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "LocalTransportCompanyID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "LocalTransportCompanyID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OutofTownTransportCompanyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "OutofTownTransportCompanyID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "OutofTownTransportCompanyID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property and its column string both use the spelling "CharageableFreight". A rename
        ''' of the property must leave the string as it is, or the filter stops matching the column.
        ''' </summary>
        Public Property CharageableFreight(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TransPack.TABLE_NAME, "CharageableFreight", False)
            End Get
            Set(value As Boolean)
                SetFilter(TransPack.TABLE_NAME, "CharageableFreight", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Reprint(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TransPack.TABLE_NAME, "Reprint", False)
            End Get
            Set(value As Boolean)
                SetFilter(TransPack.TABLE_NAME, "Reprint", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean column "Contract", following the same pattern as Exported and Reprint.
        ''' </summary>
        Public Property Contract(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TransPack.TABLE_NAME, "Contract", False)
            End Get
            Set(value As Boolean)
                SetFilter(TransPack.TABLE_NAME, "Contract", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' From here on, most column strings end in "Id" rather than "ID" (e.g. "BatchId"). Each
        ''' string is kept exactly as its column is named, so don't normalise the casing across
        ''' properties.
        ''' </summary>
        Public Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "BatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer column "InwardsReceiptId", with the mixed-case "Id" suffix.
        ''' </summary>
        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal column "Weight". For example, Weight("&gt;=") = 20D sends 20 with "&gt;=" to
        ''' SetFilter.
        ''' </summary>
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TransPack.TABLE_NAME, "Weight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TransPack.TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DespatchPackId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "DespatchPackId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "DespatchPackId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CreditNoteId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "CreditNoteId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "CreditNoteId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal column "CreditRate", with the same 0 default and DbType.Decimal pairing as
        ''' WriteOffValue.
        ''' </summary>
        Public Property CreditRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TransPack.TABLE_NAME, "CreditRate", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TransPack.TABLE_NAME, "CreditRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' "ReworkRunPackId", "ReworkResultId" and "ReworkRunId" are three separate columns, each
        ''' with its own property.
        ''' </summary>
        Public Property ReworkRunPackId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "ReworkRunPackId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "ReworkRunPackId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ReworkResultId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "ReworkResultId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "ReworkResultId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ReworkRunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "ReworkRunId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "ReworkRunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "CustomerId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "CustomerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer column "PackrunQcLotId". Its casing differs from "PackrunID" above, and the
        ''' string must stay as it is.
        ''' </summary>
        Public Property PackrunQcLotId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TransPack.TABLE_NAME, "PackrunQcLotId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPack.TABLE_NAME, "PackrunQcLotId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String column "CustomerPackingNumber", with a default of "".
        ''' </summary>
        Public Property CustomerPackingNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TransPack.TABLE_NAME, "CustomerPackingNumber", "")
            End Get
            Set(value As String)
                SetFilter(TransPack.TABLE_NAME, "CustomerPackingNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is GstApplicable but the column string is "GSTApplicable". As with the ID
        ''' columns, the string follows the column, not the property name.
        ''' </summary>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TransPack.TABLE_NAME, "GSTApplicable", False)
            End Get
            Set(value As Boolean)
                SetFilter(TransPack.TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime column "DisplayUntilDate"; its two-bound form is DisplayUntilDateRangeSet.
        ''' </summary>
        Public Property DisplayUntilDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TransPack.TABLE_NAME, "DisplayUntilDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TransPack.TABLE_NAME, "DisplayUntilDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range filter on "DisplayUntilDate", built by SetDateRange from the two bounds.
        ''' </summary>
        Public Sub DisplayUntilDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TransPack.TABLE_NAME, "DisplayUntilDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' DateTime column "HarvestDate", using the single-value form with an optional operator.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TransPack.TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TransPack.TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range filter on "HarvestDate". It is the last of the date columns that have both single
        ''' and range setters.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TransPack.TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
    
        ''' <summary>
        ''' Boolean column "FirstPackAdded", with False as the default and DbType.Boolean.
        ''' </summary>
        Public Property FirstPackAdded(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TransPack.TABLE_NAME, "FirstPackAdded", False)
            End Get
            Set(value As Boolean)
                SetFilter(TransPack.TABLE_NAME, "FirstPackAdded", DbType.Boolean, value, arithOperator)
            End Set
        End Property
    
        ''' <summary>
        ''' Boolean column "LastPackRemoved". Like every property here, it adds only a column name
        ''' and type pairing; the filter itself is held and applied by BaseFilterArguments.
        ''' </summary>
        Public Property LastPackRemoved(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TransPack.TABLE_NAME, "LastPackRemoved", False)
            End Get
            Set(value As Boolean)
                SetFilter(TransPack.TABLE_NAME, "LastPackRemoved", DbType.Boolean, value, arithOperator)
            End Set
        End Property
    
    End Class

End Class
