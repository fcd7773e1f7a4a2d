' Queries the database view dbo.vw_DespatchInvoicePackagingSummary and returns its rows as a
' DataTable of 42 fixed columns, narrowed by typed filters. The nested FilterArguments records
' each filter against TABLE_NAME and a view column name. ListAsDataTable turns those records into
' WHERE text with Data.CreateWhereFromArrayList, then builds and runs the command through
' Data.CreateCommand and Data.ExecuteDataTable, using the system arguments and transaction held
' since construction. GetPropertysFieldName translates a reflected filter member into the same
' column names, and FieldNames, OpenRecordSelect, FieldNames.ToArray and
' ListAsDataTableColumnIndex repeat the column list by name and by position. Apart from ToArray,
' which reuses the FieldNames constants, each copy of the names and their order is written out by
' hand, so all of them have to agree.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Collections.Generic
Imports Torvovia.CoolstoreMap

''' <summary>
''' Read-only access to the despatch invoice packaging summary view. Build a FilterArguments,
''' pass it to ListAsDataTable, then read the columns by FieldNames or
''' ListAsDataTableColumnIndex.
''' </summary>
<DataContract>
Public Class vw_DespatchInvoicePackagingSummary
    ''' <summary>
    ''' Set only by the constructor; nothing in this class replaces them afterwards.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' This is the transaction given to both Data.CreateCommand and Data.ExecuteDataTable on each
    ''' ListAsDataTable call. This class never commits, rolls back or disposes it, so ending it is
    ''' left to the code that passed it in.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used as the table key in every SetFilter, GetFilterValue and SetDateRange call in
    ''' FilterArguments. ToString returns the type name, which equals this string only while the
    ''' class keeps its current name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchInvoicePackagingSummary"

    ''' <summary>
    ''' Maps a property name to the view column it filters on. Most names pass through
    ''' unchanged. Six differ only in casing: DespatchId, OrderId, OrderTypeId, PoNumber,
    ''' GstApplicable and GstApplicableProduct become DespatchID, OrderID, OrderTypeID,
    ''' PONumber, GSTApplicable and GSTApplicableProduct. GstRegistrationNo keeps its mixed
    ''' casing. The returned names must match the FieldNames constants.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only m.Name is examined, so any member with a listed name maps the same way, whatever
        ' its declaring type or kind. Passing Nothing for m fails here with a
        ' NullReferenceException before any case is tried.
        Select Case m.Name
            ' For example, the PropertyInfo for FilterArguments.DespatchId has Name "DespatchId",
            ' matches here and yields "DespatchID". That is the same string the DespatchId
            ' property hands to SetFilter and the value FieldNames.DespatchId holds.
            Case "DespatchId"
                Return "DespatchID"
            Case "DespatchRef"
                Return "DespatchRef"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "EstimatedArrivalDate"
                Return "EstimatedArrivalDate"
            Case "PalletSpaces"
                Return "PalletSpaces"
            ' OrderId and OrderTypeId return OrderID and OrderTypeID, the same keys their
            ' FilterArguments properties pass to GetFilterValue and SetFilter. Changing one
            ' spelling without the other makes the reflected name and the stored filter key
            ' disagree.
            Case "OrderId"
                Return "OrderID"
            Case "OrderTypeId"
                Return "OrderTypeID"
            Case "OrderNumber"
                Return "OrderNumber"
            Case "PoNumber"
                Return "PONumber"
            Case "SourceFacilityCode"
                Return "SourceFacilityCode"
            Case "SourceFacilityDestination"
                Return "SourceFacilityDestination"
            Case "SourceStreetNo"
                Return "SourceStreetNo"
            Case "SourceRoad"
                Return "SourceRoad"
            Case "SourceSuburb"
                Return "SourceSuburb"
            Case "SourceCity"
                Return "SourceCity"
            Case "SourceCountry"
                Return "SourceCountry"
            Case "SourcePostCode"
                Return "SourcePostCode"
            Case "DestinationCode"
                Return "DestinationCode"
            Case "DestinationDescription"
                Return "DestinationDescription"
            Case "DestinationStreetNo"
                Return "DestinationStreetNo"
            Case "DestinationRoad"
                Return "DestinationRoad"
            Case "DestinationSuburb"
                Return "DestinationSuburb"
            Case "DestinationCity"
                Return "DestinationCity"
            Case "DestinationCountry"
                Return "DestinationCountry"
            Case "DestinationPostCode"
                Return "DestinationPostCode"
            Case "CustomerProductNumber"
                Return "CustomerProductNumber"
            Case "CustomerProductDescription"
                Return "CustomerProductDescription"
            ' Quantity through TotalPrice keep their names unchanged. Their property types are a
            ' mix of Decimal and Integer, but this mapping returns only names, so the types play
            ' no part here.
            Case "Quantity"
                Return "Quantity"
            Case "UnitPrice"
                Return "UnitPrice"
            Case "PackQuantity"
                Return "PackQuantity"
            Case "TotalPrice"
                Return "TotalPrice"
            Case "VendorNumber"
                Return "VendorNumber"
            Case "TransportCompanyCode"
                Return "TransportCompanyCode"
            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"
            Case "GstRegistrationNo"
                Return "GstRegistrationNo"
            Case "CustomerGroupCode"
                Return "CustomerGroupCode"
            Case "PaymentTerms"
                Return "PaymentTerms"
            Case "PalletCount"
                Return "PalletCount"
            Case "ChepDocketNumber"
                Return "ChepDocketNumber"
            ' The view spells GST in capitals for the two flag columns but not for the
            ' registration number, so a new GST column should copy the exact column spelling
            ' rather than follow a pattern.
            Case "GstApplicable"
                Return "GSTApplicable"
            Case "FruitPerPack"
                Return "FruitPerPack"
            Case "GstApplicableProduct"
                Return "GSTApplicableProduct"
            Case Else
                ' Any member not listed throws, and that includes the list properties
                ' DespatchIds, OrderIds and OrderTypeIds. A member named "Foo" gives "Using
                ' the property 'Foo' in filter expressions is not supported." A new filter
                ' property needs a case here before it can be used in filter expressions.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Builds the result from the type name rather than TABLE_NAME. Renaming the class changes
    ''' what this returns but leaves TableName unchanged.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType returns the runtime type. An instance of a class derived from this one therefore
        ' reports the derived class name here, while TableName still gives TABLE_NAME.
        Return Me.GetType.Name
    End Function


    ''' <summary>
    ''' This is the instance counterpart of the shared TABLE_NAME constant. It returns the constant
    ''' directly, so unlike ToString it does not vary with the runtime type, and it is the one to
    ''' use where the view name itself is needed.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Creates a collection of matching vw_DespatchInvoicePackagingSummarys as a DataTable.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' This holds the WHERE text built from filterArgs. It is passed to Data.CreateCommand
        ' together with filterArgs itself, so the condition text and the filter values both come
        ' from the same object.
        Dim sqlWhere As String
        ' Both sort strings stay empty, so this method supplies no sort columns of its own.
        Dim sqlSortColumns As String = String.Empty
        Dim sqlSortColumnsOrderBy As String = String.Empty
        ' This is declared without a value and assigned only inside the Using block. The Return
        ' that reads it is reached only after that assignment succeeds, since any exception jumps
        ' to the Catch.
        Dim result As DataTable
        ' This column order fixes the positions named by ListAsDataTableColumnIndex.
        ' DespatchID is column 0, PaymentTerms is column 36 and GSTApplicableProduct is column
        ' 41, giving 42 columns in all. A new column has to go in at the matching place in the
        ' enum, FieldNames and GetPropertysFieldName, or positional reads elsewhere land on
        ' the wrong column.
        Dim sql As String = _
        "SELECT " & _
        " dbo.vw_DespatchInvoicePackagingSummary.DespatchID, dbo.vw_DespatchInvoicePackagingSummary.DespatchRef, dbo.vw_DespatchInvoicePackagingSummary.DespatchDate," & _
        " dbo.vw_DespatchInvoicePackagingSummary.EstimatedArrivalDate, dbo.vw_DespatchInvoicePackagingSummary.PalletSpaces, dbo.vw_DespatchInvoicePackagingSummary.OrderID," & _
        " dbo.vw_DespatchInvoicePackagingSummary.OrderTypeID, dbo.vw_DespatchInvoicePackagingSummary.OrderNumber, dbo.vw_DespatchInvoicePackagingSummary.PONumber," & _
        " dbo.vw_DespatchInvoicePackagingSummary.SourceFacilityCode, dbo.vw_DespatchInvoicePackagingSummary.SourceFacilityDestination," & _
        " dbo.vw_DespatchInvoicePackagingSummary.SourceStreetNo, dbo.vw_DespatchInvoicePackagingSummary.SourceRoad, dbo.vw_DespatchInvoicePackagingSummary.SourceSuburb," & _
        " dbo.vw_DespatchInvoicePackagingSummary.SourceCity, dbo.vw_DespatchInvoicePackagingSummary.SourceCountry, dbo.vw_DespatchInvoicePackagingSummary.SourcePostCode," & _
        " dbo.vw_DespatchInvoicePackagingSummary.DestinationCode, dbo.vw_DespatchInvoicePackagingSummary.DestinationDescription," & _
        " dbo.vw_DespatchInvoicePackagingSummary.DestinationStreetNo, dbo.vw_DespatchInvoicePackagingSummary.DestinationRoad, dbo.vw_DespatchInvoicePackagingSummary.DestinationSuburb," & _
        " dbo.vw_DespatchInvoicePackagingSummary.DestinationCity, dbo.vw_DespatchInvoicePackagingSummary.DestinationCountry, dbo.vw_DespatchInvoicePackagingSummary.DestinationPostCode, dbo.vw_DespatchInvoicePackagingSummary.CustomerProductNumber," & _
        " dbo.vw_DespatchInvoicePackagingSummary.CustomerProductDescription, dbo.vw_DespatchInvoicePackagingSummary.Quantity, dbo.vw_DespatchInvoicePackagingSummary.UnitPrice," & _
        " dbo.vw_DespatchInvoicePackagingSummary.PackQuantity, dbo.vw_DespatchInvoicePackagingSummary.TotalPrice, dbo.vw_DespatchInvoicePackagingSummary.VendorNumber," & _
        " dbo.vw_DespatchInvoicePackagingSummary.TransportCompanyCode, dbo.vw_DespatchInvoicePackagingSummary.TransportCompanyDescription, dbo.vw_DespatchInvoicePackagingSummary.GstRegistrationNo," & _
        " dbo.vw_DespatchInvoicePackagingSummary.CustomerGroupCode, dbo.vw_DespatchInvoicePackagingSummary.PaymentTerms, dbo.vw_DespatchInvoicePackagingSummary.PalletCount," & _
        " dbo.vw_DespatchInvoicePackagingSummary.ChepDocketNumber, dbo.vw_DespatchInvoicePackagingSummary.GSTApplicable, dbo.vw_DespatchInvoicePackagingSummary.FruitPerPack," & _
        " dbo.vw_DespatchInvoicePackagingSummary.GSTApplicableProduct" & _
    " FROM dbo.vw_DespatchInvoicePackagingSummary"

        ' This is built before the Try. A failure while building the WHERE text therefore
        ' reaches the caller with its own exception type, not rewrapped by the Catch below.
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Try

            ' The command is built from the same filterArgs as sqlWhere, together with the two
            ' empty sort strings. The Using block disposes it after ExecuteDataTable returns
            ' or throws.
            Using dbCommand As DbCommand = Data.CreateCommand(mSysArgs, _
                                            mdbTransaction, filterArgs, sql, sqlWhere, sqlSortColumns, sqlSortColumnsOrderBy)

                ' This runs the command built above with the same mSysArgs and mdbTransaction that
                ' were passed to CreateCommand, so building and running the command use one set of
                ' system arguments and one transaction.
                result = Data.ExecuteDataTable(mSysArgs, _
                                            mdbTransaction, dbCommand)
            End Using

            ' Returned from inside the Try, after the Using block has already disposed the
            ' command.
            Return result

        Catch ex As Exception
            ' Callers receive a plain Exception holding only the message text. The original
            ' type, stack trace and inner exception are not passed on, so a caller cannot
            ' catch a provider-specific exception type from this method.
            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Both arguments are kept for the life of the object and used by every ListAsDataTable
    ''' call. Every query from one instance therefore runs with the same system arguments and
    ''' the same transaction.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, _
            ByVal transaction As DbTransaction)
        ' Neither argument is checked. Whatever is passed, Nothing included, is stored as given
        ' and reaches the Data helpers unchanged on each ListAsDataTable call.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Every filter is recorded against TABLE_NAME under the column name spelt as in the view.
    ''' Those names must match the FieldNames constants, including casing. The DbType passed to
    ''' each SetFilter is paired with the property type: Int32 for Integer, Decimal for Decimal,
    ''' String for String, DateTime for Date and Boolean for Boolean. arithOperator defaults to
    ''' "=" on every property.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only DespatchId carries these two attributes. DisplayName sets its display name to the
        ''' literal text "False". RadPropertyKey repeats the view name and the DespatchID column as
        ''' literals, so renaming the view or the column means updating them along with TABLE_NAME
        ''' and FieldNames.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_DespatchInvoicePackagingSummary", "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator, so DespatchId(">") and DespatchId read the
                ' same stored value. It looks up "DespatchID", the key the setter writes, with 0
                ' as the default argument. The two literals must stay identical or reads stop
                ' matching what was set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The setter forwards the value, its DbType and the operator string unchanged, and
                ' this class does not validate the operator. For example, args.DespatchId(">=") =
                ' 100 records DespatchID, Int32, 100 and ">=" for the WHERE builder to use.
                SetFilter(TABLE_NAME, _
                          "DespatchID", _
                          DbType.Int32, _
                          value, _
                          arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the same DespatchID column as DespatchId but takes a list. It is write-only,
        ''' so the list cannot be read back through this class. OrderIds and OrderTypeIds follow
        ''' the same pattern for their columns.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' This uses the SetFilter overload with two extra string arguments, both the
                ' property name "DespatchIds". The column key is still "DespatchID", so this list
                ' and the single DespatchId value are both recorded against one column.
                SetFilter(TABLE_NAME, _
                          "DespatchID", _
                          DbType.Int32, _
                          value, _
                          arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String getters pass an empty string as the default argument. It is the String
                ' counterpart of the 0 used for Integer properties and the Decimal.Zero used for
                ' Decimal ones.
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal value As String)
                ' DbType.String is sent for every text column in this class. The value is passed
                ' as given, with no trimming or case change, so a Nothing value reaches SetFilter
                ' as Nothing.
                SetFilter(TABLE_NAME, _
                           "DespatchRef", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date getters pass Date.MinValue, midnight on 1 January 0001, as the default
                ' argument rather than using a nullable Date.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' The full Date value, time of day included, is handed to SetFilter with
                ' DbType.DateTime. Nothing here truncates it to a whole day.
                SetFilter(TABLE_NAME, _
                           "DespatchDate", _
                           DbType.DateTime, _
                           value, _
                           arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds of a DespatchDate range in one call, rather than through the
        ''' arithOperator of the DespatchDate property.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, _
                            ByVal toDate As Date)
            ' Both bounds go to SetDateRange under the "DespatchDate" key in one call. This method
            ' does not compare fromDate with toDate, so a reversed pair is passed on as given.
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' This has the same Date.MinValue default and the same ignored arithOperator as
                ' the DespatchDate getter.
                Return GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' As with DespatchDate, the whole Date value goes to SetFilter as DbType.DateTime.
                SetFilter(TABLE_NAME, _
                           "EstimatedArrivalDate", _
                           DbType.DateTime, _
                           value, _
                           arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds of an EstimatedArrivalDate range in one call, rather than through
        ''' the arithOperator of the EstimatedArrivalDate property.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, _
                            ByVal toDate As Date)
            ' The column literal here matches the one used by the EstimatedArrivalDate property,
            ' so the range filter and the single-value filter name the same column. Neither this
            ' method nor DespatchDateRangeSet checks the order of its bounds.
            SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' PalletSpaces is filtered as a Decimal, while PalletCount is an Integer. Each
        ''' property type and its DbType have to stay paired when a column's type changes.
        ''' </summary>
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The getter reads with Decimal as the type parameter and Decimal.Zero as the
                ' default argument, matching the DbType.Decimal the setter sends.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PalletSpaces", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' For example, args.PalletSpaces(">") = 2.5D records PalletSpaces, Decimal, 2.5
                ' and ">" for the WHERE builder.
                SetFilter(TABLE_NAME, _
                           "PalletSpaces", _
                           DbType.Decimal, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' This reads the "OrderID" key with a capital D, matching FieldNames.OrderId and
                ' GetPropertysFieldName. The property's own spelling is not what is stored.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                ' This is a single-value filter on OrderID. OrderIds below records a list against
                ' the same column key.
                SetFilter(TABLE_NAME, _
                          "OrderID", _
                          DbType.Int32, _
                          value, _
                          arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The List(Of Integer) is handed over with DbType.Int32, the element type rather
                ' than a list type. The list object itself, not a copy made here, is what
                ' SetFilter receives.
                SetFilter(TABLE_NAME, _
                          "OrderID", _
                          DbType.Int32, _
                          value, _
                          arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' OrderTypeID is an Integer key read with 0 as the default argument, like
                ' DespatchID and OrderID.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, _
                          "OrderTypeID", _
                          DbType.Int32, _
                          value, _
                          arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' This is the list filter on OrderTypeID, with "OrderTypeIds" as both trailing
                ' names. The three list properties are the only FilterArguments properties with no
                ' getter.
                SetFilter(TABLE_NAME, _
                          "OrderTypeID", _
                          DbType.Int32, _
                          value, _
                          arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' OrderNumber is text, unlike the Integer OrderID, so it is read with an
                ' empty-string default and matched with DbType.String.
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "OrderNumber", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter and setter both use the key "PONumber" in capitals while the property
                ' is PoNumber. This is the same pairing as FieldNames.PoNumber.
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "PONumber", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The Source group, SourceFacilityCode through SourcePostCode, is eight text
                ' filters built the same way, each with DbType.String and an empty-string default.
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "SourceFacilityCode", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property SourceFacilityDestination(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityDestination", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "SourceFacilityDestination", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceStreetNo", "")
            End Get
            Set(ByVal value As String)
                ' Street numbers are filtered as text, so a value such as "12A" is a valid setting
                ' here.
                SetFilter(TABLE_NAME, _
                           "SourceStreetNo", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceRoad", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "SourceRoad", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceSuburb", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "SourceSuburb", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceCity", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "SourceCity", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceCountry", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "SourceCountry", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourcePostCode", "")
            End Get
            Set(ByVal value As String)
                ' Post codes are also text, so leading zeros in a value such as "0600" are kept
                ' when the value is handed to SetFilter.
                SetFilter(TABLE_NAME, _
                           "SourcePostCode", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Destination group mirrors the Source group: eight text filters, DestinationCode
        ''' through DestinationPostCode, each keyed by its literal column name.
        ''' </summary>
        Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "DestinationCode", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "DestinationDescription", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationStreetNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "DestinationStreetNo", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationRoad", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "DestinationRoad", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationSuburb", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "DestinationSuburb", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCity", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "DestinationCity", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCountry", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "DestinationCountry", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationPostCode", "")
            End Get
            Set(ByVal value As String)
                ' The "DestinationPostCode" literal appears in both the getter and the setter and
                ' has to equal FieldNames.DestinationPostCode.
                SetFilter(TABLE_NAME, _
                           "DestinationPostCode", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Although the name says Number, this is text with DbType.String. Switching it to a
        ''' numeric filter would mean changing the property type, the default argument and the
        ''' DbType together.
        ''' </summary>
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerProductNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "CustomerProductNumber", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "CustomerProductDescription", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Quantity, UnitPrice and TotalPrice are Decimal filters, so fractional values such as
        ''' 2.5 are kept. PackQuantity and FruitPerPack are Integer filters.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The getter reads with a Decimal.Zero default, consistent with the DbType.Decimal
                ' the setter sends.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, _
                           "Quantity", _
                           DbType.Decimal, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "UnitPrice", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, _
                           "UnitPrice", _
                           DbType.Decimal, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Unlike Quantity, PackQuantity is an Integer sent as DbType.Int32, so this
                ' property cannot hold a fractional value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackQuantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, _
                          "PackQuantity", _
                          DbType.Int32, _
                          value, _
                          arithOperator)
            End Set
        End Property

        Public Property TotalPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' TotalPrice is filtered on its own. Nothing here ties it to Quantity times
                ' UnitPrice, so setting all three records three separate conditions.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TotalPrice", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, _
                           "TotalPrice", _
                           DbType.Decimal, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Vendor numbers are text filters with an empty-string default, like the other
                ' Number-named string columns.
                Return GetFilterValue(Of String)(TABLE_NAME, "VendorNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "VendorNumber", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' TransportCompanyCode and TransportCompanyDescription below are independent text
                ' filters, each keyed by its own column name.
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "TransportCompanyCode", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "TransportCompanyDescription", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The key "GstRegistrationNo" keeps a lower-case "st", unlike GSTApplicable.
                ' Writing GST capitals here would stop it matching FieldNames.GstRegistrationNo.
                Return GetFilterValue(Of String)(TABLE_NAME, "GstRegistrationNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "GstRegistrationNo", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerGroupCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "CustomerGroupCode", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                ' PaymentTerms is a plain text filter, so it is compared with whatever string is
                ' set, and the operator defaults to "=".
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentTerms", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "PaymentTerms", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property PalletCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' PalletCount reads with a 0 default as an Integer, while PalletSpaces above is a
                ' Decimal.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletCount", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, _
                          "PalletCount", _
                          DbType.Int32, _
                          value, _
                          arithOperator)
            End Set
        End Property

        Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The docket number is held as a string with DbType.String, so any letters or
                ' leading zeros it is given are kept.
                Return GetFilterValue(Of String)(TABLE_NAME, "ChepDocketNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, _
                           "ChepDocketNumber", _
                           DbType.String, _
                           value, _
                           arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The GST flags filter as Boolean with DbType.Boolean. The column names are
        ''' GSTApplicable and GSTApplicableProduct in capitals, unlike the property names.
        ''' </summary>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicable", False)
            End Get
            Set(ByVal value As Boolean)
                ' For example, args.GstApplicable = True records GSTApplicable, Boolean, True and
                ' "=". Any other operator string is passed on untouched.
                SetFilter(TABLE_NAME, _
                           "GSTApplicable", _
                           DbType.Boolean, _
                           value, _
                           arithOperator)
            End Set
        End Property

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' FruitPerPack has the same shape as PackQuantity: an Integer with DbType.Int32
                ' and a 0 default argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, _
                          "FruitPerPack", _
                          DbType.Int32, _
                          value, _
                          arithOperator)
            End Set
        End Property

        Public Property GstApplicableProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' This reads the capitalised "GSTApplicableProduct" key. The Gst casing of the
                ' property name is not what is stored.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicableProduct", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, _
                           "GSTApplicableProduct", _
                           DbType.Boolean, _
                           value, _
                           arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column names spelt as in the view. Use these rather than literal strings when reading
    ''' the returned table, because several differ in casing from the property names, for
    ''' example DespatchID, OrderID, PONumber and GSTApplicable.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' These are Const values, so they are compiled into calling code. Changing one needs
        ''' callers in other assemblies rebuilt before they see the new value.
        ''' </summary>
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
        Public Const Quantity As String = "Quantity"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const PackQuantity As String = "PackQuantity"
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
        ''' GSTApplicable and GSTApplicableProduct are the only names in this class with the capital
        ''' GST spelling.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const GstApplicableProduct As String = "GSTApplicableProduct"
        ''' <summary>
        ''' Lists the same 42 columns in the same order as the query in ListAsDataTable, but
        ''' without the table prefix on each column. A column added to that query needs adding
        ''' here too.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
            "SELECT " & _
            " DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityCode," & _
            " SourceFacilityDestination, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription," & _
            " DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, CustomerProductNumber," & _
            " CustomerProductDescription, Quantity, UnitPrice, PackQuantity, TotalPrice, VendorNumber, TransportCompanyCode, TransportCompanyDescription," & _
            " GstRegistrationNo, CustomerGroupCode, PaymentTerms, PalletCount, ChepDocketNumber, GSTApplicable, FruitPerPack, GSTApplicableProduct" & _
        " FROM dbo.vw_DespatchInvoicePackagingSummary"

        ''' <summary>
        ''' Returns the names in the same order as ListAsDataTableColumnIndex, so
        ''' ToArray()(ListAsDataTableColumnIndex.PaymentTerms) is "PaymentTerms" at index 36. A
        ''' new array is built on every call, so a caller may change its copy without affecting
        ''' other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The array follows the enum order, not alphabetical order. FieldNames.PaymentTerms is
            ' written qualified while the other names are not, but both forms resolve to the
            ' constants of this class.
            Return New String() _
            { _
                DespatchId, _
                DespatchRef, _
                DespatchDate, _
                EstimatedArrivalDate, _
                PalletSpaces, _
                OrderId, _
                OrderTypeId, _
                OrderNumber, _
                PoNumber, _
                SourceFacilityCode, _
                SourceFacilityDestination, _
                SourceStreetNo, _
                SourceRoad, _
                SourceSuburb, _
                SourceCity, _
                SourceCountry, _
                SourcePostCode, _
                DestinationCode, _
                DestinationDescription, _
                DestinationStreetNo, _
                DestinationRoad, _
                DestinationSuburb, _
                DestinationCity, _
                DestinationCountry, _
                DestinationPostCode, _
                CustomerProductNumber, _
                CustomerProductDescription, _
                Quantity, _
                UnitPrice, _
                PackQuantity, _
                TotalPrice, _
                VendorNumber, _
                TransportCompanyCode, _
                TransportCompanyDescription, _
                GstRegistrationNo, _
                CustomerGroupCode, _
                FieldNames.PaymentTerms, _
                PalletCount, _
                ChepDocketNumber, _
                GstApplicable, _
                FruitPerPack, _
                GstApplicableProduct _
            }
        End Function
    End Class

    ''' <summary>
    ''' Members take the implicit values 0 to 41 and are the column positions in the table
    ''' ListAsDataTable returns, so row(ListAsDataTableColumnIndex.Quantity) reads position 27.
    ''' Inserting or reordering a member shifts every later position. Keep this enum, the SELECT
    ''' list in ListAsDataTable, OpenRecordSelect and FieldNames.ToArray in the same order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId
        DespatchRef
        DespatchDate
        EstimatedArrivalDate
        PalletSpaces
        OrderId
        OrderTypeId
        OrderNumber
        PoNumber
        ''' <summary>
        ''' SourceFacilityCode is at position 9 and starts the eight Source columns, which end with
        ''' SourcePostCode at 16.
        ''' </summary>
        SourceFacilityCode
        SourceFacilityDestination
        SourceStreetNo
        SourceRoad
        SourceSuburb
        SourceCity
        SourceCountry
        SourcePostCode
        ''' <summary>
        ''' DestinationCode is at position 17, and the Destination group runs to DestinationPostCode
        ''' at 24.
        ''' </summary>
        DestinationCode
        DestinationDescription
        DestinationStreetNo
        DestinationRoad
        DestinationSuburb
        DestinationCity
        DestinationCountry
        DestinationPostCode
        CustomerProductNumber
        CustomerProductDescription
        Quantity
        UnitPrice
        PackQuantity
        ''' <summary>
        ''' TotalPrice is at position 30, with UnitPrice at 28 and PackQuantity at 29 between it and
        ''' Quantity.
        ''' </summary>
        TotalPrice
        VendorNumber
        TransportCompanyCode
        TransportCompanyDescription
        GstRegistrationNo
        CustomerGroupCode
        PaymentTerms
        PalletCount
        ChepDocketNumber
        ''' <summary>
        ''' GstApplicable is at position 39. GstApplicableProduct, the last member, is at 41, so a
        ''' column appended to the SELECT list would take position 42 after it.
        ''' </summary>
        GstApplicable
        FruitPerPack
        GstApplicableProduct
    End Enum

End Class
