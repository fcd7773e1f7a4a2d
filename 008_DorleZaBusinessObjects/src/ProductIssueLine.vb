' Maps one row of the ProductIssueLine table to a business object that keeps its field values in
' the DataRow mDataRow built by mDataTableInit. It exposes typed properties, lazily loaded
' ProductIssue, Product and Planting objects, and a nested FilterArguments type that queries and
' deletes use to describe their WHERE clause. Most data operations first check
' mSysArgs.ClientType: Winforms and ASP.NET clients hand the call to DalvaVanProvider, while other
' clients run SQL here through the Torvovia.Core.Data helpers and the base class. Saves run
' ValidateRecord, then a ConcurTimeStamp check, then an INSERT or an UPDATE whose WHERE includes
' the stored timestamp, and read the key and timestamp back through output parameters. OldId holds
' the key the row was loaded or last saved under and is the key the UPDATE targets, and mbIsNew
' decides insert versus update; both are refreshed only after a successful save or load.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.SqlClient
''' <summary>
''' One line of a product issue, held in mDataRow. OldId tracks the key as stored and
''' ConcurTimeStamp guards concurrent saves. Winforms and ASP.NET clients route through
''' DalvaVanProvider, and other client types run the SQL in this class.
''' </summary>
<DataContract> _
Public Class ProductIssueLine 
    Inherits Torvovia.Core.BaseBusinessClass


#Region "Class Declarations & Enums"
    'Define Class SQL Constants
    Public Const DISPLAY_FIELDNAME As String = "ProductIssueId"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so it is the name that appears in DeleteRecord's
    ''' messages built from ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Issue Line"
    ''' <summary>
    ''' Bracketed, schema-qualified name used as the table key for every FilterArguments parameter,
    ''' so each filter built here is tied to this table's columns.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductIssueLine]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Message attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored row no longer matches the one in memory.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base SELECT for ListAsDataTable on non-provider clients; the WHERE built from the filter
    ''' arguments and LIST_SQL_ORDER_BY are joined to it by CreateCommand, and the alias gives the
    ''' grid a readable heading.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductIssueLineId, ProductIssueId As [Product Issue] FROM [dbo].[ProductIssueLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductIssueId"

#Region "Nested Classes"
    'Nested Filter Argument Class to define specific Parameters for this class' Filters
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Each filter property reads back the value currently set for its column, or the given
        ''' default (0 here) when none is set, and its setter registers the value under TABLE_NAME
        ''' and the column with the optional operator, so .Id("&gt;") = 10 passes "&gt;" instead of
        ''' the default "=".
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductIssueLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductIssueLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keyed on DISPLAY_FIELDNAME, which is the ProductIssueId column, so this filter,
        ''' DisplayMember and FindMember all share one column name.
        ''' </summary>
        Public Property ProductIssueId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filters default to Nothing, which is Date.MinValue in VB, when unset. The By...
        ''' list and count methods set this with "&gt;=" so that only lines whose DeletedDate is at
        ''' or after the given date come back.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through SetDateRange instead of a single operator
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Binary filter used by IsTimeStampCurrent to match a row by both its key and the
        ''' timestamp held in memory.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Double filter registered with DbType.Double, unlike the Int32 quantity filter above.
        ''' </summary>
        Public Property EstimatedQuantity(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return Me.GetFilterValue(Of Double)(TABLE_NAME, "EstimatedQuantity", 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, "EstimatedQuantity", DbType.Double, value, arithOperator)
            End Set
        End Property
        Public Property SourcePlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SourcePlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SourcePlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        'Constructor
        Public Sub New()
            ' Every new filter starts with the base class's default DeletedDate parameter, so
            ' callers that set only other fields still get deleted-date filtering; methods that
            ' call ClearFilterParameters first reset what this constructor added before adding
            ' their own values.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    'Class to hold field names as static values
    Public Class FieldNames
        ''' <summary>
        ''' Id and ProductIssueLineId name the same key column; Id is the one used through the class
        ''' for mDataRow access and PrimaryKeyFieldName.
        ''' </summary>
        Public Const Id As String = "ProductIssueLineId"
        Public Const ProductIssueLineId As String = "ProductIssueLineId"
        Public Const ProductIssueId As String = "ProductIssueId"
        Public Const ProductId As String = "ProductId"
        Public Const Quantity As String = "Quantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const EstimatedQuantity As String = "EstimatedQuantity"
        Public Const SourcePlantingId As String = "SourcePlantingId"

        ''' <summary>
        ''' Selects all nine columns in the same order as ToArray and mDataTableInit;
        ''' ProductIssueLines, ListAsProductIssueLines and GetOpenRecordSelect use it, and
        ''' OpenRecordByDataRow fills objects from rows of this shape.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
            "SELECT  ProductIssueLineId, ProductIssueId, ProductId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, EstimatedQuantity, SourcePlantingId " & _
            "FROM [dbo].[ProductIssueLine]"

        ''' <summary>
        ''' Field list handed to the base InitDataRow and returned by GetFieldNames; a new column
        ''' has to be added here, to OpenRecordSelect and to mDataTableInit together to stay
        ''' consistent.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductIssueLineId, ProductIssueId, ProductId, Quantity, DeletedDate, CreatedDateTime, _
                ConcurTimeStamp, EstimatedQuantity, SourcePlantingId}
        End Function
    End Class
#End Region

#End Region

#Region "Inherited Property Getters"
    ''' <summary>
    ''' Lets base-class code that only knows IFilterArguments create a filter carrying this table's
    ''' default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name, e.g. a member named
    ''' ID becomes ProductIssueLineId. Any member not listed, including the related-object
    ''' properties such as Product or SourcePlanting, raises NotSupportedException naming the
    ''' member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "ProductIssueLineId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "ProductId"
                Return "ProductId"
            Case "Quantity"
                Return "Quantity"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "EstimatedQuantity"
                Return "EstimatedQuantity"
            Case "SourcePlantingId"
                Return "SourcePlantingId"
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text from ProductIssueId alone, e.g. a line with ProductIssueId 42 gives "42";
    ''' ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim Result As New StringBuilder
            If Result.Length > 0 Then Result.Append(", ")
            Result.Append(Me.ProductIssueId.ToString)
            Return Result.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember, ValueMember and DisplayMember tell list controls how to bind: values come from
    ''' the key column, while displayed text and lookups use ProductIssueId.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property


    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    	Get		
    		Return MyBase.ObjectHasBeenUpdated
    	End Get	
    End Property
#End Region

#Region "Properties"

    ''' <summary>
    ''' Key as stored in mDataRow; a DBNull key reads as 0, which OpenRecord and DeleteRecord treat
    ''' as not specified. The setter stores DBNull for Nothing or DBNull so the row never holds a VB
    ''' Nothing.
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the column with implicit conversion, so it holds -1 on a new row until set (see
    ''' mDataTableInit) and a DBNull value would raise InvalidCastException. The attributes supply
    ''' the display name, required-field message, dropdown editor hint and list-filter flag.
    ''' </summary>
    <System.ComponentModel.DisplayName("Product Issue"), RadPropertyKey(TABLE_NAME, "ProductIssueId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product Issue is required"), System.ComponentModel.DataAnnotations.UIHint("DDLProductIssues"), RadListFilter(True, 0)> _
    Public Property ProductIssueId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Cached related object, created on first use with this instance's mSysArgs and mDbTransaction
    ''' so it reads inside the same transaction.
    ''' </summary>
    Private _productIssue As ProductIssue
    ''' <summary>
    ''' Returns a ProductIssue matching ProductIssueId, reopening only when the cached object's ID
    ''' differs. Example: ProductIssueId 12 and a freshly added cache with ID 0 cause
    ''' OpenRecord(12); the next call finds ID 12 and returns the cache untouched. A value of -1,
    ''' the column default, gives a blank new ProductIssue instead.
    ''' </summary>
    Public ReadOnly Property ProductIssue() As ProductIssue
        Get
            'If the Current value is nothing then create a new instance of the associated object
            'depending on if this is a new reord or not we will either create a new associated Object
            'or open the existing record associated with the currently loaded object.
            If _productIssue Is Nothing Then
                _productIssue = New ProductIssue(mSysArgs, mDbTransaction)
                _productIssue.AddNew()
            End If


            With _productIssue
                If CInt(.ID) <> Me.ProductIssueId Then
                    If Me.ProductIssueId = -1 Then
                        .AddNew()
                    Else
                        Dim OpenResult As IMethodResult = .OpenRecord(Me.ProductIssueId)
                        If OpenResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The With block captured the object before the field is cleared, so
                            ' .ClassNameAsWords in the message still reads from the object that
                            ' failed to open; clearing the field makes the next call start over
                            ' with a new instance.
                            _productIssue = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & OpenResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

			
            Return _productIssue
        End Get
    End Property

    <System.ComponentModel.DisplayName("Product"), RadPropertyKey(TABLE_NAME, "ProductId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required"), System.ComponentModel.DataAnnotations.UIHint("DDLProducts"), RadListFilter(True, 0)> _
    Public Property ProductId() As Integer
        Get
            Return mDataRow(FieldNames.ProductId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.ProductId) = value
        End Set
    End Property

    Private _product As Product
    ''' <summary>
    ''' Same caching and reopen rule as ProductIssue, keyed on ProductId: -1 gives a blank Product,
    ''' any other differing value opens that record or throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property Product() As Product
        Get
            'If the Current value is nothing then create a new instance of the associated object
            'depending on if this is a new reord or not we will either create a new associated Object
            'or open the existing record associated with the currently loaded object.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If


            With _product
                If CInt(.ID) <> Me.ProductId Then
                    If Me.ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim OpenResult As IMethodResult = .OpenRecord(Me.ProductId)
                        If OpenResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & OpenResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

			
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' The Required attribute only checks presence; ValidateRecord separately rejects a Quantity of
    ''' exactly 0.
    ''' </summary>
    <System.ComponentModel.DisplayName("Quantity"), RadPropertyKey(TABLE_NAME, "Quantity"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Integer
        Get
            Return mDataRow(FieldNames.Quantity)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.Quantity) = value
        End Set
    End Property

    ''' <summary>
    ''' Displayed as day/month/two-digit year, without the time part.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing (Date.MinValue) is normalised to EmptyDateValue, the value AddNew
            ' uses for a record that is not deleted, so both spellings are stored the same way.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If

            ' RecordIsDeleted follows the stored value: any date other than EmptyDateValue marks
            ' the object deleted, and assigning EmptyDateValue clears the flag, which
            ' ReActivateRecord relies on.
            Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only here: AddNew or a load fills it, and a row without a value returns Nothing instead
    ''' of throwing on DBNull.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Kept as raw bytes and sent back in the UPDATE's WHERE clause; a new record has none, which
    ''' the getter reports as Nothing. The HiddenInput hint keeps it out of visible editors.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
     Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Double, unlike Quantity; ValidateRecord rejects exactly 0.0 only, so a value such as 0.25
    ''' passes.
    ''' </summary>
    <System.ComponentModel.DisplayName("Estimated Quantity"), RadPropertyKey(TABLE_NAME, "EstimatedQuantity"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Estimated Quantity is required")> _
    Public Property EstimatedQuantity() As Double
        Get
            Return mDataRow(FieldNames.EstimatedQuantity)
        End Get
        Set(ByVal value As Double)
            mDataRow(FieldNames.EstimatedQuantity) = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to -1 on a new row, and the SourcePlanting property treats -1 as no planting.
    ''' </summary>
    <System.ComponentModel.DisplayName("Source Planting"), RadPropertyKey(TABLE_NAME, "SourcePlantingId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Source Planting is required"), System.ComponentModel.DataAnnotations.UIHint("DDLPlantings"), RadListFilter(True, 0)> _
    Public Property SourcePlantingId() As Integer
        Get
            Return mDataRow(FieldNames.SourcePlantingId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.SourcePlantingId) = value
        End Set
    End Property

    Private _sourcePlanting As Planting
    ''' <summary>
    ''' Same caching and reopen rule as ProductIssue, keyed on SourcePlantingId and loading a
    ''' Planting in this object's transaction.
    ''' </summary>
    Public ReadOnly Property SourcePlanting() As Planting
        Get
            'If the Current value is nothing then create a new instance of the associated object
            'depending on if this is a new reord or not we will either create a new associated Object
            'or open the existing record associated with the currently loaded object.
            If _sourcePlanting Is Nothing Then
                _sourcePlanting = New Planting(mSysArgs, mDbTransaction)
                _sourcePlanting.AddNew()
            End If


            With _sourcePlanting
                If CInt(.ID) <> Me.SourcePlantingId Then
                    If Me.SourcePlantingId = -1 Then
                        .AddNew()
                    Else
                        Dim OpenResult As IMethodResult = .OpenRecord(Me.SourcePlantingId)
                        If OpenResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _sourcePlanting = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & OpenResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

			
            Return _sourcePlanting
        End Get
    End Property


#End Region

#Region "Overrides that don't relate to Specific Fields"
    ''' <summary>
    ''' Resets the object to an unsaved record: a fresh row with the column defaults from
    ''' mDataTableInit, OldId 0, not deleted, CreatedDateTime from the local clock and DeletedDate
    ''' set to EmptyDateValue. Lazily loaded related objects are kept and re-checked against the new
    ''' ids on next access.
    ''' </summary>
    Public Overrides Sub AddNew()
	    mbIsNew = True
	    Me.OldId = 0
	    Me.RecordIsDeleted = False
        ' Replacing mDataRow discards all previous values; mbIsNew was set above so the next
        ' SaveRecord inserts.
        mDataRow = CreateDataRow()

        ' Local time from DateTime.Now, not the server date used in DeleteRecord; the INSERT
        ' column list omits CreatedDateTime, so SaveRecord does not write this value.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into a copy for insertion: all field values stay, the key and OldId
    ''' become 0, so the next save inserts a new row. The old ConcurTimeStamp stays in the row but
    ''' is not sent, because inserts use an output-only timestamp parameter.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.ProductIssueLineId) = 0
    End Sub
    'Function to test if record that meets filter arguments specified exists
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Checks by key; DBNull gives False without a query, and a value not convertible to Integer
    ''' throws from CType before any query runs.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Builds a blank row from a new instance's table as the template and hands it, with the
    ''' FieldNames.ToArray column list, to the base InitDataRow along with the row to fill.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim objectTemplate As DataRow = New ProductIssueLine(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, objectTemplate, ProductIssueLine.FieldNames.ToArray)
    End Sub
    ' Fetches the ID (Primary Key) of a record given its code value (e.g. 'Code' if Code is unique)
    ' If not unique will return the lowest Id fetched. 
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return ProductIssueLine.FieldNames.ToArray
    End Function
    ''' <summary>
    ''' An Id of 0, the default for a new row, fails at once without a query; any other value is
    ''' converted with CType, so a non-numeric string raises InvalidCastException, and is then
    ''' loaded through a key-only filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)

            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row and optionally broadcasts New or Changed with the ID; the event type
    ''' is fixed from mbIsNew before any work, so an insert still reports New after mbIsNew is
    ''' cleared.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim SaveResult As IMethodResult = New MethodResult
        Dim ChangedEvent As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            ChangedEvent = IObjectEvents.zalbeRexAction.New
        Else
            ChangedEvent = IObjectEvents.zalbeRexAction.Changed
        End If

        Select Case mSysArgs.ClientType
            ' Winforms and ASP.NET clients hand the whole save to DalvaVanProvider. The validation,
            ' concurrency and audit steps below run only for other client types.
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.ASPNET
                ' The provider writes its error into the result's ErrorMessage; on success the
                ' broadcast uses Me.ID as it stands after the provider call.
                Dim RadResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, RadResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(ChangedEvent, Me.ID)
                    RadResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    RadResult.Result = IMethodResult.MethodResultStatus.ErrorSavingRecord
                End If
                Return RadResult

            Case Else

                ' Cleared at the start so only a concurrency failure in this call leaves it set,
                ' telling the caller the row must be reloaded.
                Me.ReOpenRequired = False
                Dim ValidationErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
                ' The database check adds a ConcurTimeStamp error when the stored row no longer
                ' matches, so a stale edit is reported as a validation failure before any write is
                ' tried.
                Me.ValidateRecordUsingDatabase(ValidationErrors)

                ' Any error stops the save and returns all collected errors together, e.g. a line
                ' with Quantity 0 and ProductId 0 returns two entries.
                If ValidationErrors.Count > 0 Then
                    Return New MethodResult(ValidationErrors)
                End If

                'No changes so job done
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If


                Try
                    Dim myDbCommand As DbCommand
                    ' Passing mbIsNew keeps the statement type and the timestamp parameter
                    ' direction in step: insert with an output timestamp, update with an
                    ' input-output one.
                    myDbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE on key and ConcurTimeStamp
                    ' matched nothing, so another save got there first; ReOpenRequired is set and
                    ' the row in memory is left unchanged.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    If mbIsNew Then
                        ' For inserts the key assigned by the database comes back in the ReturnId
                        ' output parameter, which the SQL fills from SCOPE_IDENTITY().
                        mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' Update the Concurrency TimeStamp
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' The constant tested above is non-empty, so the timestamp read back by
                        ' the trailing SELECT always replaces the one in the row, keeping it in
                        ' step with the database for the next UPDATE's WHERE.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If


                    ' Audit and AcceptChanges run only after the write succeeded; AcceptChanges
                    ' makes the current values the row's originals, so the row no longer shows
                    ' pending modifications.
                    Me.SaveRecordAudit(ChangedEvent)
                    'All done so get rid of changes flags
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(ChangedEvent, Me.ID)
                    ' OldId takes the saved key only now, so a following update's WhereId points
                    ' at this row, including a row just inserted whose OldId was 0.
                    Me.OldId = Me.ID
                    mbIsNew = False

                    SaveResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception, including a database error, becomes a failed result; mbIsNew
                    ' and OldId stay as they were, so a retry repeats the same insert or update.
                    SaveResult = New MethodResult("Error Saving Product Issue Line", ex)
                End Try

                Return SaveResult
        End Select
    End Function

    ''' <summary>
    ''' Synchronises the lines of one product issue with a checked list of product ids: a line is
    ''' added for each checked id that lacks one, and matching lines are deleted for each unchecked
    ''' id. The parent id becomes ProductIssueId and each list value a ProductId. Processing stops
    ''' at the first failed save or delete and returns that result, leaving earlier changes in
    ''' place; empty arrays simply skip their loop.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim ParentIdInt As Integer
        Dim filterArgs As FilterArguments
        Dim RecordFound As Boolean
        Dim idx As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.ASPNET
                Dim RadResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, RadResult.ErrorMessage) Then
                    RadResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    RadResult.Result = IMethodResult.MethodResultStatus.ErrorSavingRecord
                End If
                Return RadResult

            Case Else
                ' CInt throws if parentId is DBNull or not numeric, before any row is touched.
                ParentIdInt = CInt(parentId)


                'Test the specified checked list values
                filterArgs = New FilterArguments
                With filterArgs
                    For idx = 0 To checkedValues.Length - 1
                        Dim FoundId As Integer = CType(checkedValues(idx), Integer)
                        .ClearFilterParameters()
                        .ProductIssueId("=") = ParentIdInt
                        .ProductId("=") = FoundId
                        RecordFound = Me.RecordExists(filterArgs)
                        If Not RecordFound Then
                            Dim SaveResult As IMethodResult
                            ' AddNew reuses this same object for each new line, so whatever it
                            ' held before is discarded and it ends up holding the last line
                            ' inserted; fields other than the two ids take the values AddNew and
                            ' the column defaults give.
                            Me.AddNew()
                            Me.ProductIssueId = ParentIdInt
                            Me.ProductId = FoundId

                            ' False suppresses the per-line broadcast.
                            SaveResult = SaveRecord(False)
                            If SaveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return SaveResult
                            End If
                        End If
                    Next

                    For idx = 0 To unCheckedValues.Length - 1
                        Dim FoundId As Integer = CType(unCheckedValues(idx), Integer)
                        .ClearFilterParameters()
                        .ProductIssueId("=") = ParentIdInt
                        .ProductId("=") = FoundId
                        RecordFound = Me.RecordExists(filterArgs)
                        If RecordFound Then
                            Dim DeleteResult As IMethodResult
                            ' Once set here, EnforceDelete stays True on this instance after the
                            ' loop, which changes later calls to DeleteRecord and
                            ' GetDeleteFilterArguments on it.
                            Me.EnforceDelete = True
                            ' Deletes by the same parent/product filter used for the existence
                            ' test, so every line matching that pair is covered, not only the
                            ' first.
                            DeleteResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If DeleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return DeleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function


#End Region
#Region "Save Record Routines"
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    'Creates the insert command for new records and the update command otherwise, then adds the parameters
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' The statement follows mbIsNew while bIsInsert sets the timestamp direction; SaveRecord
        ' passes mbIsNew for both, keeping them equal.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    'Overriden as overide to generic routine which assumes 'Id' is the primary key
    'and identity column
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlQry As New StringBuilder
        ' The key, CreatedDateTime and ConcurTimeStamp are left out of the column list; the key
        ' and timestamp come back from the database through the trailing SELECT.
        sqlQry.Append("INSERT INTO [dbo].[ProductIssueLine](")
        sqlQry.Append(ProductIssueLine.DISPLAY_FIELDNAME)
        sqlQry.Append(", ProductId")
        sqlQry.Append(", Quantity")
        sqlQry.Append(", DeletedDate")
        sqlQry.Append(", EstimatedQuantity")
        sqlQry.Append(", SourcePlantingId")
        sqlQry.Append(") VALUES(")
        sqlQry.Append(" @ProductIssueId")
        sqlQry.Append(", @ProductId")
        sqlQry.Append(", @Quantity")
        sqlQry.Append(", @DeletedDate")
        sqlQry.Append(", @EstimatedQuantity")
        sqlQry.Append(", @SourcePlantingId")
        ' SCOPE_IDENTITY() returns the identity created in this scope, so inserts made elsewhere
        ' by triggers do not change the key read back; the same value locates the new row to read
        ' its ConcurTimeStamp.
        sqlQry.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductIssueLine] WHERE ProductIssueLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlQry.ToString())
    End Function
    'Overriden as overide to generic routine which assumes 'Id' is the primary key
    'and identity column
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlQry As New StringBuilder
        Dim myDbCommand As DbCommand

        sqlQry.Append("UPDATE [dbo].[ProductIssueLine] SET ")
        ' The SET list is produced by the base SaveRecordUpdateSQLGet.
        sqlQry.Append(MyBase.SaveRecordUpdateSQLGet)
        ' Matching on both OldId and the timestamp turns a stale write into zero affected rows,
        ' which SaveRecord reports as ConcurrencyError; WhereId is OldId, the key as loaded, not
        ' the possibly edited ID.
        sqlQry.Append(" WHERE ProductIssueLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update the same batch reads the current timestamp back and echoes WhereId as
        ' ReturnId, so both statement types expose the same output parameters.
        sqlQry.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductIssueLine] WHERE ProductIssueLineId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sqlQry.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

	    Dim concurTimeStampParm As SqlParameter

        ' Create Parameters for SQL command
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.ProductIssueId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, Me.ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Int32, Me.Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        myDb.AddInParameter(myDbCommand, FieldNames.EstimatedQuantity, DbType.Double, Me.EstimatedQuantity)
        myDb.AddInParameter(myDbCommand, FieldNames.SourcePlantingId, DbType.Int32, Me.SourcePlantingId)

        ' Inserts only receive the value; updates send the in-memory timestamp for the WHERE
        ' clause and receive the new one back in the same parameter.
        concurTimeStampParm = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeStampParm.Direction = ParameterDirection.Output
        Else
            concurTimeStampParm.Direction = ParameterDirection.InputOutput
            concurTimeStampParm.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is an output for both statement types: the new identity after an insert,
        ' WhereId after an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region "Validate Record Routines"
    'Validates non database specific elements of a record
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim ValidationErrors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        ' Each check rejects only an exact 0 and uses the field name as the error key, e.g. a
        ' Quantity of -3 passes here.
        If Me.ProductIssueId = 0 Then ValidationErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Product Issue must be specified."))
        If Me.ProductId = 0 Then ValidationErrors.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        If Me.Quantity = 0 Then ValidationErrors.Add(New ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
        If Me.EstimatedQuantity = 0 Then ValidationErrors.Add(New ValidateRecordResult(FieldNames.EstimatedQuantity, "Estimated Quantity must be specified."))
        If Me.SourcePlantingId = 0 Then ValidationErrors.Add(New ValidateRecordResult(FieldNames.SourcePlantingId, "Source Planting must be specified."))
        Return ValidationErrors
    End Function
    'Validate routine to check those items that need database access.
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Adds the concurrency message against the ConcurTimeStamp field, so it comes back
        ' alongside ordinary field errors.
        If Not Me.IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub
    'Call routine to database to check if record has been updated by another user
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As FilterArguments
        ' The field-name constant is non-empty, so this early return is not taken and the database
        ' is always queried.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Matches the row by OldId, the key as loaded, and the timestamp held in memory; the
            ' base IsTimeStampCurrent evaluates this filter.
            .Id("=") = CType(Me.OldId, Integer)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region "Delete Routines"
    'Called form the UI to delete the record specified by the value argument
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) compares against a boxed Integer, so only an Integer 0 is refused here;
        ' a Long 0 or the string "0" goes on.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " record where ProductIssueLineId has not been specified.")
        Else
            Dim DeleteResult As IMethodResult
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.ASPNET
                    DeleteResult = New MethodResult
                    ' The provider also receives EnforceDelete, so a flag left set by
                    ' SaveCheckedListData carries into provider deletes too.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, DeleteResult.ErrorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        DeleteResult.Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        DeleteResult.Result = IMethodResult.MethodResultStatus.ErrorSavingRecord
                    End If
                    Return DeleteResult

                Case Else
                    Try

                        ' First perform all Validation of the Delete Request.
                        DeleteResult = Me.OpenRecord(value)
                        ' Opening loads the record into this object, replacing what it held. A
                        ' record whose DeletedDate is already earlier than the server date is
                        ' treated as deleted and success is returned without further work, unless
                        ' EnforceDelete asks for the delete to go ahead anyway.
                        If DeleteResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                        End If

                        ' Reached when the open failed or the shortcut above did not apply; a
                        ' failed open is returned unchanged.
                        If DeleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return DeleteResult
                        End If

                        ' Warnings are ignored here whatever ignoreWarnings says; that argument
                        ' only goes on to DeleteChildren.
                        DeleteResult = Me.DeleteRecordOK(value, True)

                        If DeleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return DeleteResult
                        End If

                        ' CInt(value) throws for a non-numeric value, which the Catch below turns
                        ' into an error result.
                        DeleteResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If DeleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return DeleteResult
                        End If

                        'Data Updates
                        Dim filterArgs As FilterArguments

                        filterArgs = New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = CType(value, Integer)
                        End With
                        ' The delete statement comes from the base CreateDeleteDbCommand with a
                        ' key-only filter and is disposed after running; its affected-row count is
                        ' not checked.
                        Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                        ' Flag, audit and broadcast follow the database write, so an exception
                        ' from it leaves them untouched.
                        Me.RecordIsDeleted = True

                        Me.DeleteRecordAudit()
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Catch ex As Exception
                        If TypeOf (ex) Is SqlClient.SqlException Then
                            Dim sqlEx As SqlClient.SqlException
                            sqlEx = CType(ex, SqlClient.SqlException)
                            ' Error 547 is handled as a foreign-key conflict and turned into the
                            ' application's constraint message; other SQL and non-SQL errors get a
                            ' generic message with the exception attached.
                            If sqlEx.Number = 547 Then
                                Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            Else
                                Return New MethodResult("Error Deleting 'Product Issue Line' Record: " + ex.Message, ex)
                            End If
                        Else
                            Return New MethodResult("Error Deleting 'Product Issue Line' Record: " + ex.Message, ex)
                        End If

                    End Try
            End Select

        End If
    End Function

    'Routine to perform any pre-delete validation to ensure that user is not deleting a record that should not be deleted
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Failed; the provider path sets the outcome and messages. For other clients the
        ' checks below read the messages of this fresh result, and with none present the method
        ' returns Successful; with ignoreWarnings a new Successful result is returned.
        Dim DeleteResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)

        ' This Select Case has only the provider branch, so every other client type falls through
        ' to the checks after End Select.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.ASPNET
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, DeleteResult.ErrorMessage, DeleteResult.WarningMessage, ignoreWarnings) Then
                    DeleteResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    DeleteResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return DeleteResult
        End Select

        Dim MyName As String = Me.ClassNameAsWords

        'Verify before we go to State Actions
        If Len(DeleteResult.ErrorMessage) > 0 Then Return DeleteResult
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


        If Len(DeleteResult.WarningMessage) > 0 Then Return DeleteResult

        DeleteResult.Result = IMethodResult.MethodResultStatus.Successful
        Return DeleteResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a new ProductIssueLine built from mSysArgs to the base as the instance used for
        ' the deletions.
        Return MyBase.DeleteRecordsByIds(New ProductIssueLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    'Can only be called form Windows or ClientSide Application (not Web or Faceless Applications).
    'Routine Disabled in CoreSqlService so it can't be called from these Application Types
    Public Overrides Function DeleteAllRecords() As IMethodResult
        'Caters for Enforced Delete
        Dim filterArgs As New ProductIssueLine.FilterArguments()
        ' Uses a new filter carrying only the constructor's default DeletedDate parameter, without
        ' broadcasting events or ignoring warnings.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    'Called by DeleteRecord routine to delete all child records associated with current record
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No child tables are handled for this type, so the result is Successful.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Issue Line", ex)
        End Try
    End Function

    'Handles deleting multiple records returned by a filter arguments
    Private Function GetDeleteFilterArguments() As ProductIssueLine.FilterArguments
        Dim filterArgs As ProductIssueLine.FilterArguments = New ProductIssueLine.FilterArguments

        ' With EnforceDelete set, the parameters the constructor added, including the default
        ' DeletedDate one, are cleared so the delete filter is not limited by DeletedDate.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Builds the shared delete filter, adds ProductIssueId equality and hands it to the base
    ''' DeleteRecordsByFilterArguments; the ProductId and SourcePlantingId versions below differ
    ''' only in the column.
    ''' </summary>
    Public Function DeleteRecordsByProductIssueId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductIssueId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsBySourcePlantingId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SourcePlantingId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "Re-Activte Records Logic"
    ' Routines used when Re-activating a record deleted too early. The Date and time of all child records
    ' are modified to be the same as the deleted time. When the user then undeletes the parent record the child records
    ' will have the minute before the date record and will be shown when users show records deleted on the day of the parent 
    ' record.
    ' Called by ReActivateRecord to Re-Activate a record deleted by an 'EarlyDelete' 
    ' (deleteDate greater than Now) Procedure. This updates the deleted date of the
    ' record with the current server date.
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        Dim origDeletedDate As Date
        Dim LearningsObj As ProductIssueLine
        Dim MethodResult As IMethodResult
        ' The constant is non-empty, so this exit is not taken.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' Works on a separate instance in the same transaction, so this object's own row is not
        ' changed.
        LearningsObj = New ProductIssueLine(mSysArgs, mDbTransaction)
        MethodResult = LearningsObj.OpenRecord(value)
        If MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(MethodResult.ErrorMessage)
        End If
        ' For example a DeletedDate of 14:30 gives 14:29, the date passed on to
        ' ReActivateChildRecords.
        origDeletedDate = LearningsObj.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter before
        ' the save; a failed open or save throws ApplicationException carrying the result's
        ' message.
        LearningsObj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        MethodResult = LearningsObj.SaveRecord()
        If MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(MethodResult.ErrorMessage)
        End If
        ' ReActivateChildRecords has an empty body in this class, so the computed date leads to no
        ' further change.
        ReActivateChildRecords(value, origDeletedDate)
    End Sub

    ' Routine called by ReActivateRecord after an early record enforced delete.
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region "FetchList"

#Region "Generic Lists"
    Public Function ProductIssueLines() As IQueryable(Of ProductIssueLine)
        ' Uses a new FilterArguments, so the default DeletedDate parameter applies to this full
        ' list.
        Return ProductIssueLines(New FilterArguments())
    End Function
    ''' <summary>
    ''' Runs OpenRecordSelect with the filter's WHERE and no ORDER BY, turns each row into its own
    ''' ProductIssueLine in the same transaction via OpenRecordByDataRow, and wraps the array with
    ''' AsQueryable, so later LINQ operators on the result run in memory, not in SQL.
    ''' </summary>
    Private Function ProductIssueLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductIssueLine)
        Dim returnList As List(Of ProductIssueLine) = New List(Of ProductIssueLine)
        Dim sqlQry As String
        Dim returnData As DataTable
        Dim myLearning As ProductIssueLine
        Dim myListOrder As String
        sqlQry = FieldNames.OpenRecordSelect
        myListOrder = String.Empty

        Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sqlQry, myListOrder)
            returnData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each dataRow As DataRow In returnData.Rows
            myLearning = New ProductIssueLine(mSysArgs, mDbTransaction)
            myLearning.OpenRecordByDataRow(dataRow)
            returnList.Add(myLearning)
        Next

        Return returnList.ToArray().AsQueryable()
    End Function

    'ListAsDataTable routine return all applicable records or those as specified by the filterArguments
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function
    'ListAsDataTables routine return all applicable records or those as specified by the filterArguments
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Select Case on a string uses VB equality, so an OptionalStringArgument of Nothing
        ' matches the "" case like an empty string; any other value throws SystemException.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.ASPNET
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String
                Dim sqlWhere As String
                Dim returnData As DataTable

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text comes from the filter's parameters; CreateCommand joins it with
                ' LIST_SQL, the ORDER BY and the empty GROUP BY.
                sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    returnData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
                End Using
                Return returnData
        End Select

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' Unlike the other list methods this does not check ClientType, so provider clients also
        ' run this SQL.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                Dim fetchSql As String
                Dim whereSql As String
                Dim orderBySql As String

                whereSql = ""
                orderBySql = ""
                ' LEFT OUTER JOIN keeps lines whose ProductIssueId has no matching ProductIssue,
                ' with a NULL display column; rows are ordered by ProductIssueNumber.
                fetchSql = "SELECT " & _
                    " [dbo].[ProductIssueLine].ProductIssueLineId As [ID], [dbo].[ProductIssue].ProductIssueNumber AS [Product Issue]" & _
                    " FROM [dbo].[ProductIssueLine] " & _
                    " LEFT OUTER JOIN [dbo].[ProductIssue] ON [dbo].[ProductIssueLine].ProductIssueId = [dbo].[ProductIssue].ProductIssueId" & _
                    ""

                orderBySql = " ORDER BY dbo.ProductIssue.ProductIssueNumber ASC"
                Dim wherePhrase As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                ' Both the empty whereSql and the filter's WHERE phrase are passed to the base
                ' overload that builds and runs the command.
                Return FetchListForComboControl(filterArgs, fetchSql, wherePhrase, orderBySql, whereSql)
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
    End Function

    'Performs all generic FetchList Methods
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim bRecordExists As Boolean
        Dim testfields As String() = New String() {}
        ' Starts from an empty array, takes the mapped field names from GetMappedFieldNames, then
        ' asks IsRecordUniqueInDataTable about the row on those fields and returns that answer as
        ' is.
        testfields = Me.GetMappedFieldNames(testfields)
        bRecordExists = Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, testfields)
        Return bRecordExists
    End Function


#End Region

    ' This FetchList Routine is called by the UI to return results based on the filterArgs parameters passed.
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' Delegates with an empty ORDER BY, leaving ordering to the base FetchList.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter becomes a new FilterArguments, so the default DeletedDate parameter
        ' still applies.
        If filterArgs Is Nothing Then filterArgs = New ProductIssueLine.FilterArguments

        Dim fetchSql As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs drop any line whose ProductIssue, Product or Planting row is
                ' missing, unlike the LEFT JOIN in FetchListForComboControl; columns are aliased
                ' with display headings, and the related tables' ids are returned alongside.
                fetchSql = "SELECT" & _
                    " [dbo].[ProductIssueLine].ProductIssueLineId AS [ID], [dbo].[ProductIssue].ProductIssueId, [dbo].[ProductIssue].ProductIssueNumber AS [Product Issue], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[ProductIssueLine].Quantity AS [Quantity], [dbo].[ProductIssueLine].DeletedDate AS [Deleted Date], [dbo].[ProductIssueLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ProductIssueLine].EstimatedQuantity AS [Estimated Quantity], [dbo].[Planting].PlantingId, [dbo].[Planting].Comments AS [Source Planting]" & _
                    " FROM [dbo].[ProductIssueLine] " & _
                    " INNER JOIN dbo.[ProductIssue] ON [dbo].[ProductIssueLine].[ProductIssueId] = dbo.[ProductIssue].[ProductIssueId] INNER JOIN dbo.[Product] ON [dbo].[ProductIssueLine].[ProductId] = dbo.[Product].[ProductId] INNER JOIN dbo.[Planting] ON [dbo].[ProductIssueLine].[SourcePlantingId] = dbo.[Planting].[PlantingId]" & _
                    ""

                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE comes from the filter's parameters; the base FetchList combines it with
        ' fetchSql, orderBySql and the empty groupBySql.
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, fetchSql, whereSql, orderBySql, groupBySql)

    End Function
    '  Routine called by the UI to return specific Named DataSets
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.ASPNET
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined for non-provider clients, so every call here throws
                ' SystemException naming the fetch and the type.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.ASPNET
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are defined for non-provider clients: errmsg receives the reason
                ' and False is returned, with no exception; the DataSet overload below behaves the
                ' same way.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.ASPNET
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsProductIssueLines() As List(Of ProductIssueLine)
        ' Passes Nothing as the filter, so what CreateCommand builds without filter arguments
        ' decides the rows; unlike ProductIssueLines it returns a List instead of an IQueryable.
        Return ListAsProductIssueLines(Nothing)
    End Function
    ''' <summary>
    ''' Same row-to-object loop as the IQueryable version, returning the list directly.
    ''' </summary>
    Private Function ListAsProductIssueLines(ByVal filterArgs As IFilterArguments) As List(Of ProductIssueLine)
        Dim returnList As List(Of ProductIssueLine) = New List(Of ProductIssueLine)
        Dim sqlQry As String
        Dim returnData As DataTable
        Dim myProduct As ProductIssueLine
        Dim myListOrder As String
        sqlQry = FieldNames.OpenRecordSelect
        myListOrder = String.Empty

        Using myCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sqlQry, myListOrder)
            returnData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each dataRow As DataRow In returnData.Rows
            myProduct = New ProductIssueLine(mSysArgs, mDbTransaction)
            myProduct.OpenRecordByDataRow(dataRow)
            returnList.Add(myProduct)
        Next

        Return returnList
    End Function


    ''' <summary>
    ''' Each By... helper combines DeletedDate &gt;= deletedDate with one equality on a foreign key
    ''' and passes the filter to a list, table, combo or count method; e.g. ProductIssueId 12 with
    ''' today's date returns lines of issue 12 whose DeletedDate is today or later.
    ''' </summary>
    Public Function ProductIssueLinesByProductIssueId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductIssueLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return ProductIssueLines(filterArgs)
    End Function
    ''' <summary>
    ''' Goes through ListAsDataTable, so provider clients get DalvaVanProvider's result for this
    ''' filter.
    ''' </summary>
    Public Function ListAsDataTableByProductIssueId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductIssueLinesByProductIssueId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductIssueLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return ListAsProductIssueLines(filterArgs)
    End Function
    ''' <summary>
    ''' FetchListForComboControl runs its own SQL for every client type, so this combo list does not
    ''' go through the provider.
    ''' </summary>
    Public Function FetchListForComboControlByProductIssueId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductIssueLinesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductIssueLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ProductIssueLines(filterArgs)
    End Function
    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductIssueLinesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductIssueLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsProductIssueLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate alone; for example passing the current time keeps lines whose
    ''' DeletedDate is not before now.
    ''' </summary>
    Public Function ProductIssueLinesByDeletedDate(ByVal value As DateTime) As IQueryable(Of ProductIssueLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ProductIssueLines(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductIssueLinesByDeletedDate(ByVal value As DateTime) As List(Of ProductIssueLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsProductIssueLines(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductIssueLinesBySourcePlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductIssueLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourcePlantingId("=") = value
        Return ProductIssueLines(filterArgs)
    End Function
    Public Function ListAsDataTableBySourcePlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourcePlantingId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProductIssueLinesBySourcePlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductIssueLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourcePlantingId("=") = value
        Return ListAsProductIssueLines(filterArgs)
    End Function
    Public Function FetchListForComboControlBySourcePlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourcePlantingId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "Record Count By CandidateId"
    'Returns the Number of records that meet filter criteria

    Public Function RecordCountByProductIssueId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' Counts through the base RecordCount with the same DeletedDate >= and key filter as the
        ' list helpers, so a count and a list built with the same arguments describe the same
        ' rows.
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountBySourcePlantingId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourcePlantingId("=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructors only forward their arguments to the base class; the setup specific to this type
    ''' is in NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Runs the base setup first, then sets ClassNameAsWords from ClassNameToText and turns on
    ''' UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText

        Me.UsesDeletedDate = True
    End Sub
#End Region

#Region "Open Record By..."

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ' Record data as a dictionary of field values
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The getter converts the whole row into a dictionary through DataRowToRecordData.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' If not defined create a new DataRow
            If mDataRow Is Nothing Then
                ' NewData runs only when no row exists yet, giving RecordDataToDataRow a row to
                ' fill.
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            'then update local variables and reset
            OldId = ID
            ' The flags are rebuilt from the loaded values, OldId having just been taken from ID
            ' so the next update targets this key: a key of 0 marks the record new, and any
            ' DeletedDate other than EmptyDateValue marks it deleted. A DBNull key makes CInt
            ' throw.
            mbIsNew = (CInt(mDataRow(FieldNames.ProductIssueLineId)) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property


#End Region

#Region "Initialization Code"
    ''' <summary>
    ''' Defines the in-memory columns and the defaults each new row from AddNew starts with. Foreign
    ''' keys default to -1, the value the related-object properties treat as no record, while the
    ''' key defaults to 0, which OpenRecord refuses and RecordData reads as new.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
	    mDataTable = New DataTable
	    With mDataTable
            Dim Column As DataColumn
            Column = New DataColumn(FieldNames.ProductIssueLineId, GetType(Integer))
            Column.DefaultValue = 0
            .Columns.Add(Column)

            Column = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            Column.DefaultValue = -1
            .Columns.Add(Column)

            Column = New DataColumn(FieldNames.ProductId, GetType(Integer))
            Column.DefaultValue = -1
            .Columns.Add(Column)

            Column = New DataColumn(FieldNames.Quantity, GetType(Integer))
            Column.DefaultValue = 0
            .Columns.Add(Column)

            Column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            Column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(Column)

            ' No default, so CreatedDateTime is DBNull until AddNew or a load sets it; the
            ' property returns Nothing in that case.
            Column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(Column)

            Column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A DefaultValue of Nothing leaves new rows without a timestamp, which the
            ' ConcurTimeStamp property reports as Nothing.
            Column.DefaultValue = Nothing
            .Columns.Add(Column)

            Column = New DataColumn(FieldNames.EstimatedQuantity, GetType(Double))
            Column.DefaultValue = 0
            .Columns.Add(Column)

            Column = New DataColumn(FieldNames.SourcePlantingId, GetType(Integer))
            Column.DefaultValue = -1
            .Columns.Add(Column)

        End With
    End Sub

    
#End Region

    Public Sub ClearProductIssuePackPILs(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal productIssueId As Integer)
        If filterArgs Is Nothing Then filterArgs = New ProductIssueLine.FilterArguments

        Dim lineObjList As List(Of ProductIssueLine) = ListAsProductIssueLinesByProductIssueId(productIssueId, DateAndTime.Now)
        Dim ids As String = ""

        ' Needed before the Substring below: with no IDs the string is empty and Substring(0, -1)
        ' would raise ArgumentOutOfRangeException.
        If lineObjList.Count = 0 Then Return

        For Each lineObj As ProductIssueLine In lineObjList
            ids = ids & lineObj.ID.ToString & ","
        Next

        ids = ids.Substring(0, ids.Length - 1)

        Dim orderBySql As String = ""
        Dim fetchSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                fetchSql = "UPDATE ProductIssuePack SET ProductIssueLineId = -1" & " WHERE ProductIssueLineId in (" & ids & ")"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The UPDATE is run through the base FetchList, and its return value is discarded; only
        ' the statement's effect on ProductIssuePack matters here.
        MyBase.FetchList(filterArgs, fetchSql, "", "", "")

    End Sub
End Class
