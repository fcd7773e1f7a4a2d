' Reads rows of the vw_CustomFileExportOperationalCosts database view into a DataTable. A caller
' fills the nested FilterArguments, whose setters each record a column, a DbType, a value and a
' comparison operator. ListAsDataTable turns those recorded filters into WHERE text, builds a
' command with the system arguments and transaction captured by the constructor, and executes it.
' FieldNames, GetPropertysFieldName, the SELECT text and the ListAsDataTableColumnIndex enum each
' spell out the same 22 view columns in the same order. A column change must therefore be made in
' all of them together.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Class which represents the data from the vw_CustomFileExportOperationalCosts view. 
''' </summary>
<DataContract()>
Public Class vw_CustomFileExportOperationalCosts
    Inherits BaseViewObject

    ''' <summary>
    ''' Captured by the constructor and handed to both CreateCommand and ExecuteDataTable in
    ''' ListAsDataTable, so every fetch through this instance runs with the same system arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments ' reference to the system arguments being used to load this object.
    ''' <summary>
    ''' Passed alongside mSysArgs on every ListAsDataTable call, so queries made through this
    ''' instance run with the transaction supplied at construction rather than one chosen per call.
    ''' </summary>
    Private mdbTransaction As DbTransaction ' reference to the database transaction being used to load this object. 

#Region "View Properties"

    ''' <summary>
    ''' Name of the view described by this class as a constant string.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomFileExportOperationalCosts"

    ''' <summary>
    ''' Returns the name of a property (from the object) to a column header in a datatable
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Translates a property's member name into the view column it filters on; only the 22
        ' names listed are accepted. Every case returns its own name except ObjectId. For example,
        ' a MemberInfo named UnitPrice yields UnitPrice, while one named TableName falls through
        ' to Case Else.
        Select Case m.Name
            Case "OperationalCostObjectTypeId" : Return "OperationalCostObjectTypeId"
            Case "OperationalCostObjectTypeDescription" : Return "OperationalCostObjectTypeDescription"
            ' The one entry whose column text differs from the property name: ObjectId maps to the
            ' view's ObjectID spelling, which FieldNames.ObjectId and the FilterArguments ObjectId
            ' properties also use.
            Case "ObjectId" : Return "ObjectID"
            Case "KeyId" : Return "KeyId"
            Case "VendorDescription" : Return "VendorDescription"
            Case "VendorInvoiceNumber" : Return "VendorInvoiceNumber"
            Case "VendorDueDate" : Return "VendorDueDate"
            Case "InvoiceDate" : Return "InvoiceDate"
            Case "UnitAmount" : Return "UnitAmount"
            Case "VendorStreetNumber" : Return "VendorStreetNumber"
            Case "VendorStreetRoad" : Return "VendorStreetRoad"
            Case "VendorSuburb" : Return "VendorSuburb"
            Case "VendorCity" : Return "VendorCity"
            Case "VendorCountry" : Return "VendorCountry"
            Case "VendorPostalCode" : Return "VendorPostalCode"
            Case "VendorFreightAddress" : Return "VendorFreightAddress"
            Case "VendorRegion" : Return "VendorRegion"
            Case "AccountingCode" : Return "AccountingCode"
            Case "TaxType" : Return "TaxType"
            Case "GstApplicable" : Return "GstApplicable"
            Case "Quantity" : Return "Quantity"
            Case "UnitPrice" : Return "UnitPrice"
            Case Else
                ' Any member not listed above, including a property newly added to the class,
                ' raises NotSupportedException naming that member, so a new filterable column
                ' needs its own Case here.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Uses the runtime type rather than a constant, so an instance of this class gives
    ''' vw_CustomFileExportOperationalCosts and a derived instance gives the subclass name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Fetches the records for this view with the given filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">An object implementing IFilterArguments from which the SQL where filter clause will
    ''' be constructed to query the database view. To know which field is associated with a property, 
    ''' use the constants in <see cref="FieldNames">FieldNames</see></param>
    ''' <returns></returns>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Every column is qualified with dbo.vw_CustomFileExportOperationalCosts, and the list
        ' order matches ListAsDataTableColumnIndex (for example, InvoiceDate is position 7 in
        ' both), so reordering or adding a column here must be mirrored in the enum, FieldNames
        ' and GetPropertysFieldName.
        Dim sqlSelect As String = "SELECT  dbo.vw_CustomFileExportOperationalCosts.OperationalCostObjectTypeId, dbo.vw_CustomFileExportOperationalCosts.OperationalCostObjectTypeDescription," &
                                  " dbo.vw_CustomFileExportOperationalCosts.ObjectID, dbo.vw_CustomFileExportOperationalCosts.KeyId, dbo.vw_CustomFileExportOperationalCosts.VendorDescription, dbo.vw_CustomFileExportOperationalCosts.VendorInvoiceNumber," &
                                  " dbo.vw_CustomFileExportOperationalCosts.VendorDueDate, dbo.vw_CustomFileExportOperationalCosts.InvoiceDate," &
                                  " dbo.vw_CustomFileExportOperationalCosts.UnitAmount, dbo.vw_CustomFileExportOperationalCosts.VendorStreetNumber, dbo.vw_CustomFileExportOperationalCosts.VendorStreetRoad, dbo.vw_CustomFileExportOperationalCosts.VendorSuburb," &
                                  " dbo.vw_CustomFileExportOperationalCosts.VendorCity, dbo.vw_CustomFileExportOperationalCosts.VendorCountry, dbo.vw_CustomFileExportOperationalCosts.VendorPostalCode, dbo.vw_CustomFileExportOperationalCosts.VendorFreightAddress," &
                                  " dbo.vw_CustomFileExportOperationalCosts.VendorRegion, dbo.vw_CustomFileExportOperationalCosts.AccountingCode," &
                                  " dbo.vw_CustomFileExportOperationalCosts.TaxType, dbo.vw_CustomFileExportOperationalCosts.GstApplicable," &
                                  " dbo.vw_CustomFileExportOperationalCosts.Quantity, dbo.vw_CustomFileExportOperationalCosts.UnitPrice" &
                                  " FROM dbo.vw_CustomFileExportOperationalCosts"
        ' The WHERE text is built from the filters that the FilterArguments setters accumulated in
        ' filterArgs. filterArgs itself is also passed to CreateCommand next to this text, so both
        ' must come from the same object.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Ordering and grouping are handed to CreateCommand as their own arguments, separate from
        ' the select and where text; this method sets both to String.Empty.
        Dim sql_OrderBy As String = String.Empty
        Dim sql_GroupBy As String = String.Empty

        Try
            'Execute the query
            Dim dt As DataTable
            ' The Using block disposes the command once ExecuteDataTable has returned or thrown;
            ' the filled table is held in dt and outlives the command.
            Using sqlCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sql_GroupBy, sql_OrderBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCmd)
            End Using

            ' Returns the table that ExecuteDataTable produced; the rows are those of the view
            ' that pass the filters recorded in filterArgs.
            Return dt
        Catch ex As Exception
            ' Any failure while building or running the query reaches the caller as a new
            ' System.Exception that carries only the original message text, so callers see that
            ' type rather than the original exception type.
            Throw New Exception(ex.Message)
        End Try


    End Function

#Region "Constructor"

    ''' <summary>
    ''' Constructor which takes a ISystemArguments object. To fetch the records with
    ''' this object we call the ListAsDataTable() method.
    ''' </summary>
    ''' <param name="sysArgs">An object implementing ISystemArguments interface which
    ''' will then be used to create a database connection to query the database view.</param>
    ''' <param name="transaction"></param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' The base class receives the same system arguments and transaction; the copies kept below
        ' are what ListAsDataTable uses for its command.
        MyBase.New(sysArgs, transaction)
        'Transfer variables...
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

    ''' <summary>
    ''' Returns the field names contained in the view.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        ' Builds a fresh 22-element array from the FieldNames constants on each call, in the same
        ' column order as the SELECT list and the enum.
        Return vw_CustomFileExportOperationalCosts.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Returns the name of the view described by this class.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            ' Returns TABLE_NAME, the same view name that each FilterArguments setter passes as
            ' the table part of its filter.
            Return TABLE_NAME
        End Get
    End Property

#Region "Filter Arguments"

    ''' <summary>
    ''' Class used to set the filter for any required objects.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filtered list by ID.
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public WriteOnly Property KeyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Records a list-valued filter on the KeyId column with the given operator, which
                ' defaults to =. It targets the same column as the single-value KeyId property
                ' below. Unlike the single-value setters, the list form passes two more arguments
                ' to SetFilter.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "KeyId", DbType.Int32, value, arithOperator, "KeyIds", "KeyIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter the list of objects by the given OperationalCostObjectTypeId.
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OperationalCostObjectTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Getters ignore arithOperator and read the stored value for this column. Here 0
                ' is given to GetFilterValue as the fallback; the other getters use an empty
                ' string, Date.MinValue, 0D or False according to their type.
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "OperationalCostObjectTypeId", 0I)
            End Get
            Set(ByVal value As Integer)
                ' A call such as OperationalCostObjectTypeId("<>") = 3 records the column,
                ' DbType.Int32, the value 3 and the operator <>. The WHERE text is built from
                ' these only later, when ListAsDataTable calls CreateWhereFromArrayList.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "OperationalCostObjectTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OperationalCostObjectTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form of the filter above, aimed at the same OperationalCostObjectTypeId
                ' column and passing its own name as the two extra arguments.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "OperationalCostObjectTypeId", DbType.Int32, value, arithOperator, "OperationalCostObjectTypeIds", "OperationalCostObjectTypeIds")
            End Set
        End Property

        Public Property OperationalCostObjectTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "OperationalCostObjectTypeDescription", "")
            End Get
            Set(ByVal value As String)
                ' String filters throughout this class are typed DbType.AnsiString, which marks
                ' the value as non-Unicode text for the database provider.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "OperationalCostObjectTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ObjectId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads and writes under the ObjectID spelling, matching FieldNames.ObjectId and
                ' GetPropertysFieldName rather than the property's own name.
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "ObjectID", 0I)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "ObjectID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ObjectIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form of ObjectId, recording several values for the ObjectID column with one
                ' operator.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "ObjectID", DbType.Int32, value, arithOperator, "ObjectIds", "ObjectIds")
            End Set
        End Property

        Public Property KeyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "KeyId", 0I)
            End Get
            Set(ByVal value As Integer)
                ' Single-value filter on the same KeyId column that the KeyIds list setter at the
                ' top of this class targets.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "KeyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VendorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorInvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorInvoiceNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorInvoiceNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorDueDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorDueDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Dates are typed DbType.DateTime and compared with the given operator against one
                ' value; for a span, VendorDueDateRangeSet records a from and to date for the same
                ' column instead.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorDueDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub VendorDueDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Records a from/to pair on VendorDueDate through SetDateRange rather than SetFilter,
            ' so it takes no operator argument and no DbType.
            SetDateRange(TABLE_NAME, "VendorDueDate", fromDate, toDate)
        End Sub

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "InvoiceDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Same range form as VendorDueDateRangeSet, applied to the InvoiceDate column.
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property UnitAmount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "UnitAmount", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Decimal columns take DbType.Decimal. For example, UnitAmount(">=") = 100D
                ' records a filter that keeps rows whose UnitAmount is at least 100.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "UnitAmount", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property VendorStreetNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorStreetNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorStreetNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorStreetRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorStreetRoad", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorStreetRoad", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorSuburb", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorSuburb", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorCity", "")
            End Get
            Set(ByVal value As String)
                ' Like the other vendor address parts, the city is filtered on its own column,
                ' with its own operator.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorCity", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorCountry", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorCountry", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorPostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorPostalCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorPostalCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorFreightAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorFreightAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorFreightAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorRegion", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "VendorRegion", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "AccountingCode", "")
            End Get
            Set(ByVal value As String)
                ' The accounting code is filtered as AnsiString text with the default = operator
                ' unless another operator is supplied.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "AccountingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "TaxType", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "TaxType", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "GstApplicable", False)
            End Get
            Set(ByVal value As Boolean)
                ' The only Boolean column, typed DbType.Boolean; setting GstApplicable = True
                ' records an equality filter on that flag.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Quantity is filtered as DbType.Decimal like UnitAmount and UnitPrice, so
                ' fractional quantities can be compared.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(vw_CustomFileExportOperationalCosts.TABLE_NAME, "UnitPrice", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Last filterable column. A new view column needs a property here, as well as
                ' entries in FieldNames, ToArray, the SELECT text, GetPropertysFieldName and the
                ' enum.
                SetFilter(vw_CustomFileExportOperationalCosts.TABLE_NAME, "UnitPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "Field Names"

    ''' <summary>
    ''' Holds the field names contained in the view. This holds the string part
    ''' for the SQL Select statement.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Name of the field in the database view.
        ''' OperationalCostObjectTypeId
        ''' </summary>
        Public Const OperationalCostObjectTypeId As String = "OperationalCostObjectTypeId"
        Public Const OperationalCostObjectTypeDescription As String = "OperationalCostObjectTypeDescription"
        ''' <summary>
        ''' The only constant whose text differs from its own name: it holds the ObjectID spelling
        ''' that the view and the filters use.
        ''' </summary>
        Public Const ObjectId As String = "ObjectID"
        Public Const KeyId As String = "KeyId"
        Public Const VendorDescription As String = "VendorDescription"
        Public Const VendorInvoiceNumber As String = "VendorInvoiceNumber"
        Public Const VendorDueDate As String = "VendorDueDate"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const UnitAmount As String = "UnitAmount"
        Public Const VendorStreetNumber As String = "VendorStreetNumber"
        Public Const VendorStreetRoad As String = "VendorStreetRoad"
        Public Const VendorSuburb As String = "VendorSuburb"
        Public Const VendorCity As String = "VendorCity"
        Public Const VendorCountry As String = "VendorCountry"
        Public Const VendorPostalCode As String = "VendorPostalCode"
        Public Const VendorFreightAddress As String = "VendorFreightAddress"
        Public Const VendorRegion As String = "VendorRegion"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const TaxType As String = "TaxType"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const Quantity As String = "Quantity"
        Public Const UnitPrice As String = "UnitPrice"

        ''' <summary>
        ''' SQL Select statement which fetches all the records from the database view.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OperationalCostObjectTypeId, OperationalCostObjectTypeDescription," &
                                  " ObjectID, KeyId, VendorDescription, VendorInvoiceNumber," &
                                  " VendorDueDate, InvoiceDate," &
                                  " UnitAmount, VendorStreetNumber, VendorStreetRoad, VendorSuburb," &
                                  " VendorCity, VendorCountry, VendorPostalCode, VendorFreightAddress," &
                                  " VendorRegion, AccountingCode," &
                                  " TaxType, GstApplicable," &
                                  " Quantity, UnitPrice FROM dbo.vw_CustomFileExportOperationalCosts"
        ''' <summary>
        ''' Return the property names available in this object as an array of Strings.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Returns the 22 constants in view column order, the same order as
            ' ListAsDataTableColumnIndex; GetFieldNames exposes this array.
            Return New String() {OperationalCostObjectTypeId, OperationalCostObjectTypeDescription, ObjectId, KeyId, VendorDescription, VendorInvoiceNumber, VendorDueDate, InvoiceDate, UnitAmount, VendorStreetNumber, VendorStreetRoad, VendorSuburb, VendorCity, VendorCountry, VendorPostalCode, VendorFreightAddress, VendorRegion, AccountingCode, TaxType, GstApplicable, Quantity, UnitPrice}
        End Function
    End Class

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Values are numbered implicitly from 0 for OperationalCostObjectTypeId to 21 for UnitPrice,
    ''' following the SELECT list in ListAsDataTable, so inserting a member shifts every later
    ''' index.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        OperationalCostObjectTypeId
        OperationalCostObjectTypeDescription
        ObjectId
        KeyId
        VendorDescription
        VendorInvoiceNumber
        VendorDueDate
        InvoiceDate
        ''' <summary>
        ''' UnitAmount is 8, the ninth column in the SELECT list.
        ''' </summary>
        UnitAmount
        VendorStreetNumber
        VendorStreetRoad
        VendorSuburb
        VendorCity
        VendorCountry
        VendorPostalCode
        VendorFreightAddress
        VendorRegion
        AccountingCode
        TaxType
        ''' <summary>
        ''' GstApplicable is 19, matching its place between TaxType and Quantity in the SELECT list
        ''' and in FieldNames.ToArray.
        ''' </summary>
        GstApplicable
        Quantity
        ''' <summary>
        ''' UnitPrice is 21, the last of the 22 selected columns.
        ''' </summary>
        UnitPrice
    End Enum

#End Region

End Class
