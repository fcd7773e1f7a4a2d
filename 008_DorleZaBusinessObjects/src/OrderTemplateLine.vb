' Maps one row of the OrderTemplateLine table to an editable object whose field values live in the
' inherited mDataRow, laid out by mDataTableInit. Reads go through OpenRecord, the list and fetch
' methods, or the By... helpers; each builds a nested FilterArguments, turns it into a WHERE
' clause, and then either fills this instance or returns DataTables and typed lists. Writes go
' through SaveRecord: it validates, checks ConcurTimeStamp against the database, runs a generated
' INSERT or UPDATE, and copies back the new key and timestamp before auditing and broadcasting.
' DeletedDate marks a row as deleted, and DeleteRecord skips rows already marked unless
' EnforceDelete is set. When mSysArgs.ClientType is one of the two DalvaVan client types, the
' save, delete, list-table and generic-operation methods hand the whole job to
' mSysArgs.DalvaVanProvider. The related OrderTemplate, Product, OrderUnitType, Facility and
' ordered-product line objects are loaded lazily and cached per instance.
Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract> Public Class OrderTemplateLine
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The string "LineNumber" serves both as the column name in mDataRow and as the property name,
    ''' so FindMember, DisplayMember, the LineNumber filter and GetPropertysFieldName all depend on
    ''' these two staying identical.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LineNumber"
    Public Const ClassNameToText As String = "Order Template Line"
    ''' <summary>
    ''' Used by the filter arguments and the RadPropertyKey attributes. The SQL builders further
    ''' down write the table name out literally instead of using this constant, so renaming the
    ''' table means changing both places.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OrderTemplateLine]"
    ''' <summary>
    ''' ListAsDataTable uses this as its base query. It returns only the key and LineNumber, aliased
    ''' as [Line Number], and LIST_SQL_ORDER_BY supplies the sort after the WHERE clause built from
    ''' the filter.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderTemplateLineId, LineNumber As [Line Number] FROM [dbo].[OrderTemplateLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LineNumber"
#Region " Table Fields "

    ''' <summary>
    ''' Id and OrderTemplateLineId name the same column. Id is used where the code means the primary
    ''' key in general, as in PrimaryKeyFieldName, ValueMember and FilterArguments.Id.
    ''' OpenRecordSelect, ToArray and mDataTableInit list the same 15 columns in the same order. A
    ''' new column must be added to all three, and also to the INSERT text and
    ''' SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "OrderTemplateLineId"
        Public Const OrderTemplateLineId As String = "OrderTemplateLineId"
        Public Const LineNumber As String = "LineNumber"
        Public Const OrderTemplateId As String = "OrderTemplateId"
        Public Const ProductId As String = "ProductId"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeId"
        Public Const Quantity As String = "Quantity"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const Amount As String = "Amount"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const IsOrderedProduct As String = "IsOrderedProduct"
        Public Const OrderedProductTemplateLineId As String = "OrderedProductTemplateLineId"
        Public Const FacilityId As String = "FacilityId"
        Public Const Comments As String = "Comments"
        ''' <summary>
        ''' GetOpenRecordSelect returns this text. OrderTemplateLines and ListAsOrderTemplateLines
        ''' repeat the same SELECT inline instead of referring to it, so a column change has to be
        ''' made in all three places.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OrderTemplateLineId, LineNumber, OrderTemplateId, ProductId, OrderUnitTypeId, Quantity, UnitPrice, Amount, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsOrderedProduct, OrderedProductTemplateLineId, FacilityId, Comments FROM [dbo].[OrderTemplateLine]"

        Public Overloads Shared Function ToArray() As String()
            ' Builds a new array on each call, so a caller may change the returned array without
            ' affecting others. InitDataRow passes it as the list of columns to initialise, and
            ' GetFieldNames returns it as is.
            Dim FieldNamesArr() As String = {FieldNames.OrderTemplateLineId, FieldNames.LineNumber, FieldNames.OrderTemplateId, FieldNames.ProductId, FieldNames.OrderUnitTypeId, FieldNames.Quantity, FieldNames.UnitPrice, FieldNames.Amount, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.IsOrderedProduct, FieldNames.OrderedProductTemplateLineId, FieldNames.FacilityId, FieldNames.Comments}
            Return FieldNamesArr
        End Function
    End Class


#End Region

#Region " Data & Object Properties "

#Region " Data Properties "
    ''' <summary>
    ''' Base code that needs a filter for this type gets the nested FilterArguments. That object
    ''' carries this table's columns and whatever its constructor adds for DeletedDate.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New OrderTemplateLine.FilterArguments
    End Function
    ''' <summary>
    ''' Translates the reflected member's name into the column used in filter expressions. "ID" maps
    ''' to the key column, and the other accepted names map to identical column names. Any other
    ''' member, such as the navigation properties Product or Facility, throws NotSupportedException.
    ''' For example, a member named "UnitPrice" gives "UnitPrice", while one named "Facility" raises
    ''' the exception.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.OrderTemplateLineId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "OrderTemplateId"
                Return FieldNames.OrderTemplateId
            Case "ProductId"
                Return FieldNames.ProductId
            Case "OrderUnitTypeId"
                Return FieldNames.OrderUnitTypeId
            Case "Quantity"
                Return FieldNames.Quantity
            Case "UnitPrice"
                Return FieldNames.UnitPrice
            Case "Amount"
                Return FieldNames.Amount
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "IsOrderedProduct"
                Return FieldNames.IsOrderedProduct
            Case "OrderedProductTemplateLineId"
                Return FieldNames.OrderedProductTemplateLineId
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "Comments"
                Return FieldNames.Comments
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "SecuritySettings"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region " Object Properties "

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description consists of the LineNumber text alone, and ToString returns the same value.
    ''' A line numbered 3 therefore shows as "3" in lists and in debugging.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            'Description(s):
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(LineNumber)
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember name LineNumber, while PrimaryKeyFieldName and ValueMember name
    ''' the key column. A bound list therefore shows the line number and carries the id as its
    ''' value.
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

    ''' <summary>
    ''' This property is computed by comparing the values in the database with what is in the original datarow
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Use Id property to get or set primary key
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value that OpenRecord treats as "not specified".
            ' The setter below stores DBNull for both Nothing and DBNull, so assigning ID =
            ' Nothing later reads back as 0, not as Nothing.
            If IsDBNull(mDataRow(FieldNames.OrderTemplateLineId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.OrderTemplateLineId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.OrderTemplateLineId) = DBNull.Value
            Else
                mDataRow(FieldNames.OrderTemplateLineId) = Value
            End If
        End Set
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.LineNumber), _
     DisplayName("Line Number"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Line Number is required"), _
     System.ComponentModel.DataAnnotations.StringLength(50) _
    > Public Property LineNumber() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into an empty string, so assigning Nothing stores "" rather
            ' than DBNull. ValidateRecord then rejects the empty value as "Line Number must be
            ' specified." Surrounding spaces never reach the database.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.OrderTemplateId), _
     DisplayName("Order Template"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLOrderTemplates"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Order Template is required"), _
     RadListFilterAttribute(True, 0) _
    > Public Property OrderTemplateId() As Int32
        Get
            ' The stored object is converted implicitly to Int32. The column default from
            ' mDataTableInit is 0, which ValidateRecord treats as unspecified.
            Return mDataRow(FieldNames.OrderTemplateId)
        End Get
        Set(ByVal Value As Int32)
            mDataRow(FieldNames.OrderTemplateId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Per-instance cache for the related template. The getter below reuses it while its ID matches
    ''' OrderTemplateId and reloads it when the key in the row changes.
    ''' </summary>
    Private _orderTemplate As OrderTemplate
    Public ReadOnly Property OrderTemplate() As OrderTemplate
        Get
            ' On first access a blank OrderTemplate is created with AddNew so the ID comparison
            ' below has something to test. It is built with this object's mSysArgs and
            ' mDbTransaction, so any read it makes joins the same transaction.
            If _orderTemplate Is Nothing Then
                _orderTemplate = New OrderTemplate(mSysArgs, mDbTransaction)
                _orderTemplate.AddNew()
            End If
            With _orderTemplate
                ' A reload happens only when the cached ID differs from the current key. A key of
                ' -1 resets the cache to a blank record with AddNew instead of reading the
                ' database; any other key is opened by id.
                If CInt(.ID) <> OrderTemplateId Then
                    If OrderTemplateId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(OrderTemplateId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before the exception is thrown, so the next
                            ' access starts again from a new blank object instead of reusing the
                            ' one whose open failed. The message carries the related class's
                            ' ClassNameAsWords and the error text from the open.
                            _orderTemplate = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderTemplate
        End Get
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.ProductId), _
     DisplayName("Product"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLProducts"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required"), _
     RadListFilterAttribute(True, 0) _
    > Public Property ProductId() As Int32
        Get
            Return mDataRow(FieldNames.ProductId)
        End Get
        Set(ByVal Value As Int32)
            mDataRow(FieldNames.ProductId) = Value
        End Set
    End Property

    Private _product As Product
    Public ReadOnly Property Product() As Product
        Get
            ' Same load-and-cache pattern as OrderTemplate. ProductId defaults to -1 in
            ' mDataTableInit, so on a new line the first access creates a blank Product and, if
            ' its ID differs from -1, calls AddNew again instead of querying.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ProductId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.OrderUnitTypeId), _
     DisplayName("Order Unit Type"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLOrderUnitTypes"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Order Unit Type is required"), _
     RadListFilterAttribute(True, 0) _
    > Public Property OrderUnitTypeId() As Int32
        Get
            Return mDataRow(FieldNames.OrderUnitTypeId)
        End Get
        Set(ByVal Value As Int32)
            mDataRow(FieldNames.OrderUnitTypeId) = Value
        End Set
    End Property

    Private _orderUnitType As OrderUnitType
    Public ReadOnly Property OrderUnitType() As OrderUnitType
        Get
            ' Same pattern for the unit type. OrderUnitTypeId also defaults to -1, so an untouched
            ' new line gets a blank OrderUnitType without a database read.
            If _orderUnitType Is Nothing Then
                _orderUnitType = New OrderUnitType(mSysArgs, mDbTransaction)
                _orderUnitType.AddNew()
            End If
            With _orderUnitType
                If CInt(.ID) <> OrderUnitTypeId Then
                    If OrderUnitTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(OrderUnitTypeId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _orderUnitType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderUnitType
        End Get
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.Quantity), _
     DisplayName("Quantity"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required"), _
     System.ComponentModel.DataAnnotations.StringLength(12) _
    > Public Property Quantity() As Decimal
        Get
            ' Quantity, UnitPrice and Amount default to 0 in mDataTableInit. ValidateRecord
            ' rejects only negative values, so 0 passes.
            Return mDataRow(FieldNames.Quantity)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.Quantity) = Value
        End Set
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.UnitPrice), _
     DisplayName("Unit Price"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Unit Price is required"), _
     System.ComponentModel.DataAnnotations.StringLength(12) _
    > Public Property UnitPrice() As Decimal
        Get
            Return mDataRow(FieldNames.UnitPrice)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.UnitPrice) = Value
        End Set
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.Amount), _
     DisplayName("Amount"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Amount is required"), _
     System.ComponentModel.DataAnnotations.StringLength(12) _
    > Public Property Amount() As Decimal
        Get
            ' Amount is stored exactly as assigned; nothing in this class derives it from Quantity
            ' and UnitPrice.
            Return mDataRow(FieldNames.Amount)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow(FieldNames.Amount) = Value
        End Set
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.DeletedDate), _
     DisplayName("Deleted Date"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}") _
    > Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' For a Date, Nothing is the type's default value, so both an unset date and an
            ' explicit Nothing are normalised to Constants.EmptyDateValue. RecordIsDeleted is
            ' derived from the same comparison: storing any other date marks the object deleted,
            ' and storing the empty value clears the flag, which ReActivateRecord relies on.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.CreatedDateTime), _
     DisplayName("Created Date Time"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}") _
    > Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull value reads as Nothing, which is Date's default. The column has no default
            ' in mDataTableInit, so this is what a row shows until AddNew or a load fills it. The
            ' column is not part of the INSERT, so the time set by AddNew is never written by this
            ' class.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.ConcurTimeStamp), _
     DisplayName("Concur Time Stamp"), _
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput") _
    > Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' New rows have no timestamp until SaveRecord reads the output parameter, so this
            ' returns Nothing for them. CreateUpdateDbCommand's WHERE clause and
            ' IsTimeStampCurrent both compare against this value.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.IsOrderedProduct), _
     DisplayName("Is Ordered Product"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox"), _
     RadListFilterAttribute(True, 0) _
    > Public Property IsOrderedProduct() As Boolean
        Get
            ' Defaults to False for new rows. It is filterable and usable in
            ' DeleteRecordsByIsOrderedProduct and the IsOrderedProduct list helpers.
            Return mDataRow(FieldNames.IsOrderedProduct)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.IsOrderedProduct) = Value
        End Set
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.OrderedProductTemplateLineId), _
     DisplayName("Ordered Product Template Line"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLOrderTemplateLines"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Ordered Product Template Line is required") _
    > Public Property OrderedProductTemplateLineId As Integer
        Get
            ' Points at another row in this same table and defaults to 0. FetchList joins it back
            ' through the alias OrderTemplateLine_1 to show that line's product description.
            Return mDataRow(FieldNames.OrderedProductTemplateLineId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.OrderedProductTemplateLineId) = Value
        End Set
    End Property

    Private _orderedProductTemplateLine As OrderTemplateLine
    Public ReadOnly Property OrderedProductTemplateLine As OrderTemplateLine
        Get
            ' Worked example: a new line has ID 0 and OrderedProductTemplateLineId 0, so after the
            ' blank object is created the two keys are equal and it is returned without any query.
            ' After OrderedProductTemplateLineId = 17, the next access calls OpenRecord(17) on the
            ' cached instance. That nested line has its own lazy properties, so a chain of lines
            ' loads only as far as it is navigated.
            If _orderedProductTemplateLine Is Nothing Then
                _orderedProductTemplateLine = New OrderTemplateLine(mSysArgs, mDbTransaction)
                _orderedProductTemplateLine.AddNew()
            End If
            With _orderedProductTemplateLine
                If CInt(.ID) <> OrderedProductTemplateLineId Then
                    If OrderedProductTemplateLineId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(OrderedProductTemplateLineId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _orderedProductTemplateLine = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderedProductTemplateLine
        End Get
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.FacilityId), _
     DisplayName("Facility"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Facility is required"), _
     RadListFilterAttribute(True, 0) _
    > Public Property FacilityId() As Int32
        Get
            Return mDataRow(FieldNames.FacilityId)
        End Get
        Set(ByVal Value As Int32)
            mDataRow(FieldNames.FacilityId) = Value
        End Set
    End Property

    Private _facility As Facility
    Public ReadOnly Property Facility() As Facility
        Get
            ' Same pattern for the facility. FacilityId defaults to -1, which resets the cache
            ' with AddNew rather than opening a record.
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> FacilityId Then
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(FacilityId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _facility = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    <RadPropertyKey(OrderTemplateLine.TABLE_NAME, OrderTemplateLine.FieldNames.Comments), _
     DisplayName("Comments"), _
     System.ComponentModel.DataAnnotations.StringLength(100) _
    > Public Property Comments() As String
        Get
            Return mDataRow(FieldNames.Comments)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like LineNumber, so Nothing is stored as "". Comments is not checked by
            ' ValidateRecord, so an empty value saves normally.
            mDataRow(FieldNames.Comments) = Trim(Value)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Flag default instance members
    ''' </summary>
    ''' <remarks></remarks>
    Public SkipDbUniquesness As Boolean 'True = Don't test for Unique Index Constraint in insert operation, False=use default action

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stored
    ''' timestamp no longer matches the one this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

    ''' <summary>
    ''' Replaces the row with a fresh one from CreateDataRow, so unsaved edits are discarded. The
    ''' lazy related-object caches are kept, but each compares its ID with the new key on its next
    ''' access. OldId 0 and mbIsNew True make the next SaveRecord build an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Date.Now is the clock of the machine running this code, not the server date that
        ' DeleteRecord compares against.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    Public Overrides Sub Clone()
        ' clears record ID only. all other field data is copied to next record
        mbIsNew = True
        OldId = 0
        ' Every other column, including DeletedDate and ConcurTimeStamp, is kept. Because mbIsNew
        ' is True the next save is an INSERT, whose timestamp parameter is output only, so the
        ' copied timestamp is never sent. The copy receives its own key from ReturnId.
        mDataRow(FieldNames.OrderTemplateLineId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value returns False without a query. Otherwise the value must convert to Int32
        ' or CType throws; Nothing converts to 0, which is then looked up like any other key.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The parameters are cleared before the Id condition is set, so the check is by key
            ' alone. The By... helpers further down keep a fresh instance's parameters instead and
            ' add an explicit DeletedDate condition.
            .ClearFilterParameters()
            .Id("=") = CType(value, Int32)
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' InitDataRow() is called from mCoreMain.DudList() and mCoreMain.DudListAsDataTable() only

        Dim newRow As DataRow = (New OrderTemplateLine(mSysArgs, mDbTransaction)).mDataTable.NewRow
        ' A throwaway instance's mDataTable supplies a new row with this class's columns and
        ' defaults. The base overload receives that row and FieldNames.ToArray as the list of
        ' columns to fill into the caller's row.
        InitDataRow(dataRow, newRow, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Int32
        ' Forwards to the generic base lookup with Int32 as the key type; the base decides which
        ' column counts as the code.
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    '''  Attempts to read a record from database and put into a datarow.
    ''' </summary>
    ''' <param name="value">ID to open</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' CInt treats Nothing as 0, so both 0 and Nothing return Failed without a query. A value
        ' that cannot convert, such as a non-numeric string, throws InvalidCastException instead
        ' of returning a result. A valid key is loaded into this instance, replacing its current
        ' row.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Int32)
            Return OpenRecordByFilterArguments(filterArgs)
        End With

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByLineNumber(ByVal lineNumber As String) As IMethodResult
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            ' The lookup is an exact match and the argument is not trimmed, while the LineNumber
            ' setter trims what it stores. A search for " 3" therefore does not find a stored "3".
            ' When several rows share a number, OpenRecordByFilterArguments decides which one is
            ' loaded.
            .LineNumber("=") = lineNumber
            Return OpenRecordByFilterArguments(FilterArgs)
        End With
    End Function

    Public Function RecordExistsForLineNumber(ByVal lineNumber As String) As Boolean
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            ' Uses the same exact, untrimmed LineNumber match as OpenRecordByLineNumber, but only
            ' tests whether a matching row exists.
            .LineNumber("=") = lineNumber
            Return RecordExists(FilterArgs)
        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    '''  Saves the record to the database.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>
    '''  This code will commit an update to the database only if any column value has been changed.
    ''' </remarks>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim myResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is fixed from mbIsNew before any write, because a successful save clears
        ' mbIsNew. Both the provider path and the local path broadcast this same action.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.RowAdded
        Else
            action = IObjectEvents.zalbeRexAction.RowUpdated
        End If

        'Check to see if this is a special DalvaVan Client such as 
        'FileSystemDBDalvaVanClientCS or SQLDBDalvaVanClientCS
        Select Case mSysArgs.ClientType
            ' Remote or file-system data clients hand the whole save to DalvaVanProvider and
            ' return at once. For them, none of the local validation, timestamp check, SQL or
            ' audit below runs.
            Case ISystemArguments.ClientTypeIndex.FileSystemDBDalvaVanClientCS, ISystemArguments.ClientTypeIndex.SQLDBDalvaVanClientCS
                ' The provider fills ErrorMessage on the result directly. A broadcast happens only
                ' when the provider reports success and broadCastEvents is True.
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return providerResult
        End Select

        ' Ok so now we know that we have a local Data Client so we can rock n Roll!
        ReOpenRequired = False 'this property is set to true by SaveRecord() of a child object when child id does not exist in database.
        ' Validation collects into one list in two stages. ValidateRecord applies field rules,
        ' then ValidateRecordUsingDatabase queries the stored timestamp. All errors are returned
        ' together, and nothing is written while any are present.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' check if a save is needed
        If HasChanges = False Then
            ' An unchanged record reports success without touching the database. No audit,
            ' broadcast or timestamp refresh happens, and OldId and mbIsNew keep their values.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try


            ' The command is built for insert or update from mbIsNew, and it runs through
            ' Core.Data in mDbTransaction, so the write joins the caller's transaction.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim rowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            ' For an update, the WHERE clause also matches ConcurTimeStamp. Zero rows therefore
            ' means the row changed or disappeared after it was loaded. Example: two users load
            ' timestamp T, and the first save moves the row to T2. The second update finds no row
            ' with T, affects 0 rows, sets ReOpenRequired and returns
            ' Loaded_Record_Changed_Elsewhere.
            If rowsAffected = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Loaded_Record_Changed_Elsewhere)
            End If

            If mbIsNew Then
                ' A new row takes its key from the ReturnId output, which the insert batch fills
                ' from SCOPE_IDENTITY().
                mDataRow(FieldNames.OrderTemplateLineId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            If "ConcurTimeStamp".Length > 0 Then
                ' The literal tested here is non-empty, so this always runs. The timestamp
                ' produced by the write replaces the loaded one so that the next update's WHERE
                ' clause matches the row as now stored.
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' The audit runs before AcceptChanges. AcceptChanges makes the row's original values
            ' equal to its current ones, so afterwards the pre-save values would no longer be
            ' available on the row.
            SaveRecordAudit(action)

            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Me.Broadcast(action, Me.ID)
            End If
            ' OldId follows ID only after a successful write. CreateUpdateDbCommand targets OldId,
            ' so the next update goes to the row just saved. mbIsNew is cleared last, so a failure
            ' above leaves the object marked new and a retry inserts again.
            OldId = ID
            mbIsNew = False
            myResult.Result = IMethodResult.MethodResultStatus.Success


        Catch ex As Exception
            ' Exceptions are returned as a result rather than thrown. The steps after the failing
            ' one are skipped, so, for example, an exception from the command leaves OldId,
            ' mbIsNew and the row's change state as they were.
            myResult = New MethodResult("Error Saving Order Template Line", ex)
        End Try

        Return myResult

    End Function

    ''' <summary>
    ''' Adds rows for checked ids that don't exist yet and deletes rows for unchecked ids that do,
    ''' unless the provider path handles the whole request. The first failing step ends the method
    ''' with its result. Work already done is not undone here, because this method neither opens nor
    ''' commits a transaction.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String,
                                                  parentId As Object, checkedValues As Object(),
                                                  unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FileSystemDBDalvaVanClientCS, ISystemArguments.ClientTypeIndex.SQLDBDalvaVanClientCS
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return providerResult
        End Select

        Dim lParentId As Integer = parentId

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' For each checked id that has no row, AddNew runs on this same instance, replacing
            ' its current row, and the record is saved with broadcasting off. The filter object is
            ' cleared and reused on every pass.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim itemId As Integer = checkedValues(i)
                .ClearFilterParameters()
                .Id("=") = itemId
                If RecordExists(filterArgs) = False Then
                    Me.AddNew()
                    Dim result As IMethodResult = Me.SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
            ' EnforceDelete is set to True and left set on this instance afterwards. This changes
            ' later DeleteRecord behaviour and the filters from GetDeleteFilterArguments. Each
            ' delete runs with broadcasting off and warnings ignored.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim itemId As Integer = unCheckedValues(i)
                .ClearFilterParameters()
                .Id("=") = itemId
                If RecordExists(filterArgs) Then
                    Me.EnforceDelete = True
                    Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Detects whether this object needs to be saved to the database.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()

        End Get
    End Property

    ''' <summary>
    ''' The command text follows mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so they agree. A different bIsInsert would pair an
    ''' INSERT with an InputOutput timestamp, or an UPDATE with an output-only one.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        ' The key column is left out, so the database assigns it. The trailing SELECT puts
        ' SCOPE_IDENTITY(), which is limited to this scope, into @ReturnId and reads the generated
        ' ConcurTimeStamp of that same row. The column list and the VALUES list must stay in the
        ' same order, and each @name must match a parameter added in
        ' SaveRecordDbCommandCreateAddParameters.
        sSql.Append("INSERT INTO ").Append("[dbo].[OrderTemplateLine]").Append("(")
        sSql.Append(FieldNames.LineNumber)
        sSql.Append(", ").Append(FieldNames.OrderTemplateId)
        sSql.Append(", ").Append(FieldNames.ProductId)
        sSql.Append(", ").Append(FieldNames.OrderUnitTypeId)
        sSql.Append(", ").Append(FieldNames.Quantity)
        sSql.Append(", ").Append(FieldNames.UnitPrice)
        sSql.Append(", ").Append(FieldNames.Amount)
        sSql.Append(", ").Append(FieldNames.DeletedDate)
        sSql.Append(", ").Append(FieldNames.IsOrderedProduct)
        sSql.Append(", ").Append(FieldNames.OrderedProductTemplateLineId)
        sSql.Append(", ").Append(FieldNames.FacilityId)
        sSql.Append(", ").Append(FieldNames.Comments)
        sSql.Append(") VALUES(")
        sSql.Append(" @LineNumber")
        sSql.Append(", @OrderTemplateId")
        sSql.Append(", @ProductId")
        sSql.Append(", @OrderUnitTypeId")
        sSql.Append(", @Quantity")
        sSql.Append(", @UnitPrice")
        sSql.Append(", @Amount")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @IsOrderedProduct")
        sSql.Append(", @OrderedProductTemplateLineId")
        sSql.Append(", @FacilityId")
        sSql.Append(", @Comments")
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM ").Append("[dbo].[OrderTemplateLine]").Append(" WHERE OrderTemplateLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("UPDATE ").Append("[dbo].[OrderTemplateLine]").Append(" SET ")
        ' The SET clause comes from the base SaveRecordUpdateSQLGet. The row is found by OldId,
        ' passed as @WhereId, together with the loaded timestamp. The follow-up SELECT returns
        ' WhereId as ReturnId and reads the new timestamp, so SaveRecord can handle insert and
        ' update outputs the same way.
        sSql.Append(SaveRecordUpdateSQLGet)
        sSql.Append(" WHERE OrderTemplateLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM ").Append("[dbo].[OrderTemplateLine]").Append(" WHERE OrderTemplateLineId=@WhereId")
        Dim result As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId is added only for updates and takes OldId rather than ID, so editing ID in the
        ' row does not redirect the update to another record.
        myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId)
        Return result
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' Values come from the property getters, so trimmed strings and the current field values
        ' are what gets written. CreatedDateTime is not among the parameters.
        myDb.AddInParameter(myDbCommand, FieldNames.LineNumber, DbType.String, LineNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.OrderTemplateId, DbType.Int32, OrderTemplateId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.OrderUnitTypeId, DbType.Int32, OrderUnitTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.UnitPrice, DbType.Decimal, UnitPrice)
        myDb.AddInParameter(myDbCommand, FieldNames.Amount, DbType.Decimal, Amount)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.IsOrderedProduct, DbType.Boolean, IsOrderedProduct)
        myDb.AddInParameter(myDbCommand, FieldNames.OrderedProductTemplateLineId, DbType.Int32, OrderedProductTemplateLineId)
        myDb.AddInParameter(myDbCommand, FieldNames.FacilityId, DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.Comments, DbType.String, Comments)

        ' The timestamp parameter is added on the SqlCommand directly. This DirectCast works only
        ' when mDb produces SqlClient commands and otherwise throws InvalidCastException. Inserts
        ' only receive the value, while updates send the loaded timestamp for the WHERE match and
        ' receive the new one.
        Dim parameter As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is an output on both commands: the insert fills it with the new identity, and
        ' the update fills it with WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Compares this objects ConcurTimeStamp value with one in the database.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        ' The row is looked up by OldId together with the in-memory ConcurTimeStamp. The base
        ' overload decides from that filter whether the stored timestamp still matches.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(OldId, Int32)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Performs a SQL delete operation on the database using the current objects primary key.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' value.Equals(0) matches only a boxed Int32 zero. A Long 0 or the string "0" gets past
        ' this guard; OpenRecord then converts it with CInt to 0 and returns Failed, which is
        ' passed back below.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where OrderTemplateLineId has not been specified.")
        Dim myResult As IMethodResult
        Select Case mSysArgs.ClientType
            ' The provider receives EnforceDelete and ignoreWarnings and does the whole delete. A
            ' broadcast follows only when it succeeds.
            Case ISystemArguments.ClientTypeIndex.FileSystemDBDalvaVanClientCS, ISystemArguments.ClientTypeIndex.SQLDBDalvaVanClientCS
                myResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.RowDeleted, value)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return myResult
        End Select

        Try
            ' OpenRecord loads the target into this instance and replaces the row it held. After
            ' DeleteRecord, this object carries the deleted record's data.
            myResult = OpenRecord(value)
            ' A row whose DeletedDate is already before the server date, taken from
            ' mSysArgs.GetServerDate in this transaction, counts as already deleted. Example: a
            ' line marked deleted yesterday returns Success here with no delete, audit or
            ' broadcast, unless EnforceDelete is True.
            If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            ' DeleteRecordOK is always called with True for ignoreWarnings, so warnings never
            ' block this path. The caller's ignoreWarnings reaches only DeleteChildren and the
            ' provider path.
            myResult = DeleteRecordOK(value, True)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            ' BEGIN of Child Delete
            myResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            ' DeleteChildren in this class always returns Success, so this check matters only
            ' where it is overridden.
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            ' DO NOT CHANGE ANY CODE BELOW THIS LINE!
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                ' The command is built by the base CreateDeleteDbCommand from a filter holding
                ' only the key, and it runs in mDbTransaction.
                Using myDbCommand = CreateDeleteDbCommand(filterArgs)
                    Dim rowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With
            ' The deleted flag and the audit are set after the command, and the broadcast goes out
            ' last, carrying the key the caller passed.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.RowDeleted, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' SqlExceptions carrying this Number are given the foreign-key constraint
            ' wording from CoreApplication. Every other error gets the generic delete message.
            If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Order Template Line' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Performs a type dependent action before deleting record
    ''' </summary>
    ''' <param name="Value">ID to test</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks>
    ''' This code is called from DeleteRecord() before the delete
    ''' operation.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Failed and becomes Success only through the branches below.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        ' deletion tests are pre-tested for code
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FileSystemDBDalvaVanClientCS, ISystemArguments.ClientTypeIndex.SQLDBDalvaVanClientCS
                ' The provider decides on its own and fills both the error and the warning message
                ' on the result.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        ' The local path adds no checks of its own. It returns the result early only if a message
        ' is already present. With ignoreWarnings True it returns a new Success; otherwise it
        ' marks this result Success.
        Dim className As String = ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
            Return result
        End If
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        If Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Success
        Return result

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean,
                                                 ByVal ignoreWarnings As Boolean,
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The base receives a new working instance created with mSysArgs only, without this
        ' object's mDbTransaction.
        Return MyBase.DeleteRecordsByIds(New OrderTemplateLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' The new filter is not cleared, so whatever parameters its constructor adds are the only
        ' filter applied. Broadcasting and ignoring warnings are both off.
        Dim filterArgs As FilterArguments = New FilterArguments()
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Deletes nothing and always reports Success. DeleteRecord calls it between
            ' DeleteRecordOK and the row delete.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Order Template Line", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        ' With EnforceDelete off, the new filter keeps its constructor parameters, and the
        ' DeleteRecordsBy helpers add their condition on top. With EnforceDelete on, those
        ' parameters are cleared first and only the helper's condition remains.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsByOrderTemplateId(value As Integer,
                                                   bBroadCastEvents As Boolean,
                                                   bIgnoreWarnings As Boolean) As IMethodResult
        ' Each DeleteRecordsBy helper applies one equality condition to the filter from
        ' GetDeleteFilterArguments and lets the base delete every matching row. For example,
        ' DeleteRecordsByOrderTemplateId(5, ...) targets every line of template 5.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderTemplateId("=") = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductId(value As Integer,
                                             bBroadCastEvents As Boolean,
                                             bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByOrderUnitTypeId(value As Integer,
                                                   bBroadCastEvents As Boolean,
                                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderUnitTypeId("=") = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByIsOrderedProduct(value As Boolean,
                                                    bBroadCastEvents As Boolean,
                                                    bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes by flag value, so passing True targets every line marked as an ordered product
        ' across all templates.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.IsOrderedProduct("=") = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByOrderedProductTemplateLineId(value As Integer,
                                                                bBroadCastEvents As Boolean,
                                                                bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderedProductTemplateLineId("=") = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFacilityId(value As Integer,
                                              bBroadCastEvents As Boolean,
                                              bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Reactivates this record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim result As IMethodResult
        ' Works on a separate instance, so this object's own row and state are untouched. A failed
        ' open or save is raised as ApplicationException rather than returned.
        Dim [myClass] As New OrderTemplateLine(mSysArgs, mDbTransaction)
        result = [myClass].OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        'reactivate this object
        Dim originalDeletedDate As Date = [myClass].DeletedDate.AddMinutes(-1)
        ' Storing the empty value also clears RecordIsDeleted through the setter, and SaveRecord
        ' then writes the change through the usual validation and timestamp check.
        [myClass].DeletedDate = Constants.EmptyDateValue
        result = [myClass].SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Empty, so reactivation affects only the row handled in ReActivateRecord.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#Region " Data Access Methods "

    Public Overloads Function OrderTemplateLines() As IQueryable(Of OrderTemplateLine)

        ' Passes a new FilterArguments, so the parameters its constructor adds apply to the
        ' returned list.
        Return OrderTemplateLines(New FilterArguments)

    End Function
    Private Overloads Function OrderTemplateLines(filterArgs As IFilterArguments) _
                                                  As IQueryable(Of OrderTemplateLine)

        Dim returnList As New List(Of OrderTemplateLine)
        ' Selects every column with the filter's WHERE clause and no ORDER BY, so the order is
        ' whatever the database returns. There is no DalvaVan provider branch here; the query
        ' always goes through mDb.
        Dim sSQL As String = "SELECT  OrderTemplateLineId, LineNumber, OrderTemplateId, ProductId, OrderUnitTypeId, Quantity, UnitPrice, Amount, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsOrderedProduct, OrderedProductTemplateLineId, FacilityId, Comments FROM [dbo].[OrderTemplateLine]"
        Dim orderBySQL As String = String.Empty
        Dim datTable As DataTable, record As OrderTemplateLine
        Using command As DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, orderBySQL)
            datTable = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As DataRow In datTable.Rows
            record = New OrderTemplateLine(mSysArgs, mDbTransaction)
            ' Each row becomes its own OrderTemplateLine through OpenRecordByDataRow, sharing
            ' mSysArgs and mDbTransaction but with separate lazy caches.
            record.OpenRecordByDataRow(row)
            returnList.Add(record)
        Next

        ' The list is copied to an array and wrapped with AsQueryable. Any further LINQ applied to
        ' the result runs in memory, not as SQL.
        Return returnList.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Returns an un-ordered Data Table containing all of the fields in this database record.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Some data providers may require building their own select statement creation and execution code 
        ' in which case you need to open the appropriate providers project, and create an appropriate set
        ' of relative dalvavan classes for the new client type. For instance, start with searching on where
        ' the SQLDBDataProvider is assigned, and then look at the class it is based on, and continue finding
        ' the class on which it is based (SQLDalvaVanClient is based on DalvaVanClient), and create new versions
        ' of each of the classes in your new project (ie: WebAudio.DalvaVan.vb is based on SQL.AudioData.vb
        ' and DalvaVan.vb). In the new DalvaVan.vb, create new code for each data provider method. You will
        ' have to figure out which method is required to be used from which existing method. Look at the filter
        ' argument information that you will need and carrying that information to the actual request...all in code :-).
        ' This is the most robust way of ensuring a client that uses multiple DataProviders will return data
        ' properly as typically the client has several projects that actually use the client, and some projects
        ' like desktop apps probably require full database connections, while web projects require connections
        ' through a web service api or other web services to access data and related systems information.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FileSystemDBDalvaVanClientCS, ISystemArguments.ClientTypeIndex.SQLDBDalvaVanClientCS
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim listSQL As String
        Dim listSQLOrderBy As String
        Dim listSQLGroupBy As String
        ' Only an empty OptionalStringArgument is recognised. Any other value throws
        ' SystemException, so a new list shape needs its own Case here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSQL = LIST_SQL
                listSQLOrderBy = LIST_SQL_ORDER_BY
                listSQLGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The result has two columns, the key and [Line Number], sorted by LineNumber and filtered
        ' by the WHERE clause built from filterArgs.
        Using command As DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, whereSQL, listSQLOrderBy, listSQLGroupBy)
            Return Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

    End Function

    ''' <summary>
    ''' Returns an un-ordered Data Table containing at least the display member and the value member.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' The combo control is designed to be always ordered by a particular field defined by the LIST_SQL and LIST_SQL_ORDER_BY constants.
    ''' BBut Also can be used to display a different ORDER by field by changeing the sort order of the return value.
    ''' Note FetchListForComboControl method is designed to work with the following components so order always is a different filed than LineNoString
    '''   Controls:
    '''     RadControls.Win/Web.DDLControl
    '''     RadControls.Common.RadCommand
    '''       (if client appl mSysArgs.Controls is defined as a class
    '''        deriving from RadControls.Common.RadControls and you
    '''        call CType(mSysArgs.Controls, RadControls.Common.RadControls).FillCombo()
    '''       
    '''     RadControls.Win/Web.RadGridView
    ''' For the best interface you must also override the InitFilterArgsForCombo method.
    ''' </remarks>
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim listSQLOrderBy As String
        Dim listSQLGroupBy As String
        Dim listSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSQLGroupBy = ""
                listSQLOrderBy = ""
                listSQL = "SELECT  [dbo].[OrderTemplateLine].OrderTemplateLineId As [ID], [dbo].[OrderTemplateLine].LineNumber AS [Line Number] FROM [dbo].[OrderTemplateLine]"

                listSQLOrderBy = " ORDER BY [dbo].[OrderTemplateLine].LineNumber ASC" ' order is by next field not by first field in list sql
                ' This join with Product is the query that takes effect. Each row gives the line's
                ' key as [ID] and its product description as [Ordered Template Line], ordered by
                ' LineNumber. Because the join is INNER, a line whose ProductId has no Product row
                ' is left out of the combo list.
                listSQL = "SELECT  [dbo].[OrderTemplateLine].OrderTemplateLineId As [ID], [dbo].[Product].ProductDescription AS [Ordered Template Line] FROM [dbo].[OrderTemplateLine] INNER JOIN [dbo].[Product] ON [dbo].[OrderTemplateLine].ProductId = [dbo].[Product].ProductId"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim windWhere As String = Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload receives the chosen SELECT, the WHERE clause built from filterArgs,
        ' the ORDER BY and an empty GROUP BY.
        Return FetchListForComboControl(filterArgs, listSQL, windWhere, listSQLOrderBy, listSQLGroupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, row As DataRow) As Boolean
        ' LineNumber is the uniqueness key. The name is passed through GetMappedFieldNames so it
        ' matches the column names in datTable before the row is compared with the other rows.
        Dim pkFields() As String = {FieldNames.LineNumber}
        pkFields = GetMappedFieldNames(pkFields)
        Return Core.Data.IsRecordUniqueInDataTable(datTable, row, pkFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        ' Nothing is replaced by a new FilterArguments, so a null filter still carries the
        ' constructor's parameters.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim listSQL As String
        Dim listSQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSQL = "SELECT [dbo].[OrderTemplateLine].OrderTemplateLineId AS [ID], [dbo].[OrderTemplateLine].LineNumber AS [Line Number], [dbo].[OrderTemplate].OrderTemplateId, [dbo].[OrderTemplate].OrderTemplateDescription AS [Order Template], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[OrderUnitType].OrderUnitTypeID, [dbo].[OrderUnitType].OrderUnitTypeCode AS [Order Unit Type], [dbo].[OrderTemplateLine].Quantity AS [Quantity], [dbo].[OrderTemplateLine].UnitPrice AS [Unit Price], [dbo].[OrderTemplateLine].Amount AS [Amount], [dbo].[OrderTemplateLine].DeletedDate AS [Deleted Date], [dbo].[OrderTemplateLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[OrderTemplateLine].IsOrderedProduct AS [Is Ordered Product], OrderTemplateLine_0.OrderTemplateLineId AS OrderedProductTemplateLineId, OrderTemplateLine_0.LineNumber AS [Ordered Product Template Line], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[OrderTemplateLine].Comments AS [Comments] FROM [dbo].[OrderTemplateLine]  INNER JOIN dbo.[OrderTemplate] ON [dbo].[OrderTemplateLine].[OrderTemplateId] = dbo.[OrderTemplate].[OrderTemplateId] INNER JOIN dbo.[Product] ON [dbo].[OrderTemplateLine].[ProductId] = dbo.[Product].[ProductId] INNER JOIN dbo.[OrderUnitType] ON [dbo].[OrderTemplateLine].[OrderUnitTypeId] = dbo.[OrderUnitType].[OrderUnitTypeID] INNER JOIN dbo.[OrderTemplateLine] ON [dbo].[OrderTemplateLine].[OrderedProductTemplateLineId] = dbo.[OrderTemplateLine].[OrderTemplateLineId] INNER JOIN dbo.[Facility] ON [dbo].[OrderTemplateLine].[FacilityId] = dbo.[Facility].[FacilityId]"


                listSQLGroupBy = ""
                ' This query is the one that takes effect. Inner joins to OrderTemplate, Product,
                ' OrderUnitType and Facility drop lines missing any of those rows. The outer joins
                ' to OrderTemplateLine_1 and Product_1 keep a line whose
                ' OrderedProductTemplateLineId matches no line, showing null in [Ordered Template
                ' Line]. Rows are unordered unless the caller passes orderBySQL.
                listSQL = "SELECT [dbo].[OrderTemplateLine].OrderTemplateLineId AS [ID], [dbo].[OrderTemplateLine].LineNumber AS [Line Number], dbo.OrderTemplate.OrderTemplateId, dbo.OrderTemplate.OrderTemplateDescription AS [Order Template], [dbo].[OrderTemplateLine].OrderedProductTemplateLineId, Product_1.ProductDescription AS [Ordered Template Line], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], dbo.OrderUnitType.OrderUnitTypeID, dbo.OrderUnitType.OrderUnitTypeCode AS [Order Unit Type], [dbo].[OrderTemplateLine].Quantity AS [Quantity], [dbo].[OrderTemplateLine].UnitPrice AS [Unit Price], [dbo].[OrderTemplateLine].Amount AS [Amount], [dbo].[OrderTemplateLine].DeletedDate AS [Deleted Date], [dbo].[OrderTemplateLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[OrderTemplateLine].IsOrderedProduct AS [Is Ordered Product], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[OrderTemplateLine].Comments AS [Comments] FROM [dbo].[OrderTemplateLine]  INNER JOIN dbo.OrderTemplate ON [dbo].[OrderTemplateLine].[OrderTemplateId] = dbo.OrderTemplate.[OrderTemplateId] INNER JOIN dbo.Product ON [dbo].[OrderTemplateLine].[ProductId] = dbo.Product.[ProductId] INNER JOIN dbo.OrderUnitType ON [dbo].[OrderTemplateLine].[OrderUnitTypeId] = dbo.OrderUnitType.[OrderUnitTypeID] LEFT OUTER JOIN dbo.OrderTemplateLine AS OrderTemplateLine_1 ON [dbo].[OrderTemplateLine].[OrderedProductTemplateLineId] = OrderTemplateLine_1.[OrderTemplateLineId] LEFT OUTER JOIN dbo.Product AS Product_1 ON OrderTemplateLine_1.[ProductId] = Product_1.[ProductId]  INNER JOIN dbo.[Facility] ON [dbo].[OrderTemplateLine].[FacilityId] = dbo.[Facility].[FacilityId]"



            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim windWhere As String = Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, listSQL, windWhere, orderBySQL, listSQLGroupBy)
    End Function


    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FileSystemDBDalvaVanClientCS, ISystemArguments.ClientTypeIndex.SQLDBDalvaVanClientCS
                ' The provider answers every fetch name. The local branch below has no named
                ' fetches, so any fetchName throws SystemException there.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FileSystemDBDalvaVanClientCS, ISystemArguments.ClientTypeIndex.SQLDBDalvaVanClientCS
                ' Only the provider handles named operations. Locally, every methodName returns
                ' False with an explanatory message in errmsg.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FileSystemDBDalvaVanClientCS, ISystemArguments.ClientTypeIndex.SQLDBDalvaVanClientCS
                ' Same as the string overload: locally, every fetchName fails and errMsg names the
                ' unsupported fetch and type.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Function ListAsOrderTemplateLines() As List(Of OrderTemplateLine)

        ' Passes Nothing rather than a new FilterArguments, so the constructor's parameters are
        ' not added here. How the null filter is handled is decided by Core.Data.CreateCommand.
        Return ListAsOrderTemplateLines(Nothing)

    End Function

    Private Function ListAsOrderTemplateLines(filterArgs As IFilterArguments) As List(Of OrderTemplateLine)

        Dim returnList As New List(Of OrderTemplateLine)
        ' Same query and row-to-object loop as the private OrderTemplateLines, but it returns a
        ' mutable List instead of a queryable array.
        Dim sSQL As String = "SELECT  OrderTemplateLineId, LineNumber, OrderTemplateId, ProductId, OrderUnitTypeId, Quantity, UnitPrice, Amount, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsOrderedProduct, OrderedProductTemplateLineId, FacilityId, Comments FROM [dbo].[OrderTemplateLine]"
        Dim orderBySQL As String = String.Empty
        Dim datTable As DataTable, record As OrderTemplateLine
        Using command As DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, orderBySQL)
            datTable = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As DataRow In datTable.Rows
            record = New OrderTemplateLine(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            returnList.Add(record)
        Next

        Return returnList

    End Function

    Public Function OrderTemplateLinesByOrderTemplateId(value As Integer, deletedDate As Date) As IQueryable(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        ' Each By... helper combines DeletedDate >= the given date with one equality condition and
        ' passes the filter to OrderTemplateLines, ListAsDataTable, ListAsOrderTemplateLines or
        ' FetchListForComboControl. Example: OrderTemplateLinesByOrderTemplateId(5, d) returns
        ' lines of template 5 whose DeletedDate is on or after d. Unlike the key lookups, these
        ' helpers do not clear the filter first.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTemplateId("=") = value
        Return OrderTemplateLines(filterArgs)
    End Function

    Public Function ListAsDataTableByOrderTemplateId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTemplateId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrderTemplateLinesByOrderTemplateId(value As Integer, deletedDate As Date) As List(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTemplateId("=") = value
        Return ListAsOrderTemplateLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByOrderTemplateId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTemplateId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function OrderTemplateLinesByProductId(value As Integer, deletedDate As Date) As IQueryable(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return OrderTemplateLines(filterArgs)
    End Function

    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrderTemplateLinesByProductId(value As Integer, deletedDate As Date) As List(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsOrderTemplateLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function OrderTemplateLinesByOrderUnitTypeId(value As Integer, deletedDate As Date) As IQueryable(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderUnitTypeId("=") = value
        Return OrderTemplateLines(filterArgs)
    End Function

    Public Function ListAsDataTableByOrderUnitTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderUnitTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrderTemplateLinesByOrderUnitTypeId(value As Integer, deletedDate As Date) As List(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderUnitTypeId("=") = value
        Return ListAsOrderTemplateLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByOrderUnitTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderUnitTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function OrderTemplateLinesByDeletedDate(value As Date) As IQueryable(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        ' The ByDeletedDate variants apply only the date condition, returning every line whose
        ' DeletedDate is on or after the given value.
        filterArgs.DeletedDate(">=") = value
        Return OrderTemplateLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrderTemplateLinesByDeletedDate(value As Date) As List(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsOrderTemplateLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ListAsDataTableByIsOrderedProduct(value As Boolean, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.IsOrderedProduct("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrderTemplateLinesByIsOrderedProduct(value As Boolean, deletedDate As Date) As List(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.IsOrderedProduct("=") = value
        Return ListAsOrderTemplateLines(filterArgs)
    End Function

    Public Function OrderTemplateLinesByOrderedProductTemplateLineId(value As Integer, deletedDate As Date) As IQueryable(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderedProductTemplateLineId("=") = value
        Return OrderTemplateLines(filterArgs)
    End Function

    Public Function ListAsDataTableByOrderedProductTemplateLineId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderedProductTemplateLineId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrderTemplateLinesByOrderedProductTemplateLineId(value As Integer, deletedDate As Date) As List(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderedProductTemplateLineId("=") = value
        Return ListAsOrderTemplateLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByOrderedProductTemplateLineId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderedProductTemplateLineId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function OrderTemplateLinesByFacilityId(value As Integer, deletedDate As Date) As IQueryable(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return OrderTemplateLines(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrderTemplateLinesByFacilityId(value As Integer, deletedDate As Date) As List(Of OrderTemplateLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsOrderTemplateLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByOrderTemplateId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        ' The RecordCountBy helpers build the same filters as the list helpers and let the base
        ' RecordCount count the matching rows instead of loading them.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderTemplateId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByOrderUnitTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderUnitTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByIsOrderedProduct(value As Boolean, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.IsOrderedProduct("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByOrderedProductTemplateLineId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderedProductTemplateLineId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByFacilityId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region


#Region "Filter Arguments for Order Template Line Table"

    ''' <summary>
    ''' Typed front end over BaseFilterArguments. Each property's setter records the table, column,
    ''' DbType, value and the operator given as its index. Each getter ignores that index and asks
    ''' GetFilterValue for the column with the stated fallback. Example: filterArgs.Quantity("&gt;")
    ''' = 10D records a "&gt;" condition on Quantity with value 10.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Convenience property for Id
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Id(Optional arithOperator As String = "=") As Int32
            Get
                ' Id falls back to 0 when no value is set. The other numeric getters pass Nothing,
                ' which is also 0 for Int32, Decimal and Boolean, and null for Byte().
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                ' LineNumber and Comments filters are sent as AnsiString, while SaveRecord writes
                ' these columns as DbType.String.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property OrderTemplateId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.OrderTemplateId, Nothing)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.OrderTemplateId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProductId, Nothing)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.OrderUnitTypeId, Nothing)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitPrice, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.UnitPrice, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Amount, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Amount, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to pair on DeletedDate through the base SetDateRange instead of a single
            ' operator and value.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property IsOrderedProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IsOrderedProduct, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.IsOrderedProduct, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property OrderedProductTemplateLineId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.OrderedProductTemplateLineId, Nothing)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.OrderedProductTemplateLineId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.FacilityId, Nothing)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Comments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comments, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.Comments, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Sub New()

            ' Every new filter starts with this DeletedDate parameter. This is why the key lookups
            ' call ClearFilterParameters, and why GetDeleteFilterArguments keeps or drops it
            ' depending on EnforceDelete.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Creates an instance of the business object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Creates an instance of the business object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' The base setup runs first, then the class label and UsesDeletedDate are set. The label
        ' appears in messages such as "Unable to open Order Template Line record." from the lazy
        ' loaders.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub


    Public Overrides Function GetOpenRecordSelect() As String
        ' Gives the base the full-column SELECT for this table, the same text held in
        ' FieldNames.OpenRecordSelect.
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    '''  Populates the current object instance with data obtained from 
    '''  a remote object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Converts the current row into a dictionary for transfer to a remote object. The
            ' setter below performs the reverse copy.
            Return Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' If a local list is not created, then when recreating an existing list from
            ' a remote list, a null reference exception will be generated.
            If mDataRow Is Nothing Then NewData()
            ' Worked example: a dictionary holding key 42 sets OldId to 42 and mbIsNew to False,
            ' so the next save runs an UPDATE with WHERE OrderTemplateLineId = 42. Key 0 marks the
            ' object as new. RecordIsDeleted is recomputed from the incoming DeletedDate.
            Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.OrderTemplateLineId)) = 0)
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#Region "Data Table Initialization"

    ''' <summary>
    ''' Sets the desired columns of the mDatable variable
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        ' *** Data Table ***
        mDataTable = New DataTable
        ' Column types and defaults here decide what a new row holds. ProductId, OrderUnitTypeId
        ' and FacilityId start at -1, which the lazy loaders treat as "reset to blank".
        ' OrderTemplateId and OrderedProductTemplateLineId start at 0, which ValidateRecord treats
        ' as unspecified for the template.
        With mDataTable
            ' *** Initialize data table for each field in database record ****
            .Columns.Add(New DataColumn(FieldNames.OrderTemplateLineId, GetType(Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""}) ' 50 VB / SQL VarChar
            .Columns.Add(New DataColumn(FieldNames.OrderTemplateId, GetType(Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.ProductId, GetType(Int32)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.OrderUnitTypeId, GetType(Int32)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.Quantity, GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.UnitPrice, GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.Amount, GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            ' No default is set here, so the value stays DBNull until AddNew or a load fills it.
            ' The CreatedDateTime getter handles that case.
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.IsOrderedProduct, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.OrderedProductTemplateLineId, GetType(Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.FacilityId, GetType(Int32)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.Comments, GetType(String)) With {.DefaultValue = ""}) ' 100 VB / SQL VarChar
        End With
    End Sub

#End Region

#Region " Object Business Logic "
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Add client side validation Rules here. (Null and length checks are already done.)
        ' ADD error numbers to the result in the order that you want the errors displayed for.
        ' DO NOT change Code below this line that was generated by the template.
        Dim returnList As New List(Of IValidateRecordResult)

        ' Returns every failing rule rather than stopping at the first, in the order checked.
        ' SaveRecord adds the database check after these and refuses to write while the list is
        ' non-empty.
        If String.IsNullOrEmpty(LineNumber) Then returnList.Add(New Torvovia.Core.ValidateRecordResult(OrderTemplateLine.DISPLAY_FIELDNAME, "Line Number must be specified."))
        ' For the id fields, only a value of exactly 0 counts as not specified.
        If OrderTemplateId = 0 Then returnList.Add(New Torvovia.Core.ValidateRecordResult(OrderTemplateLine.FieldNames.OrderTemplateId, "Order Template must be specified."))
        If ProductId = 0 Then returnList.Add(New Torvovia.Core.ValidateRecordResult(OrderTemplateLine.FieldNames.ProductId, "Product must be specified."))
        If OrderUnitTypeId = 0 Then returnList.Add(New Torvovia.Core.ValidateRecordResult(OrderTemplateLine.FieldNames.OrderUnitTypeId, "Order Unit Type must be specified."))
        ' Negative values are rejected and 0 is accepted, so a line with Quantity 0, UnitPrice 0
        ' and Amount 0 passes these checks.
        If Quantity < 0 Then returnList.Add(New Torvovia.Core.ValidateRecordResult(OrderTemplateLine.FieldNames.Quantity, "Quantity must be specified."))
        If UnitPrice < 0 Then returnList.Add(New Torvovia.Core.ValidateRecordResult(OrderTemplateLine.FieldNames.UnitPrice, "Unit Price must be specified."))
        If Amount < 0 Then returnList.Add(New Torvovia.Core.ValidateRecordResult(OrderTemplateLine.FieldNames.Amount, "Amount must be specified."))


        Return returnList

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' This calls IsTimeStampCurrent, which queries the database on every local save. A
        ' mismatch adds ConcurrencyErrorMessage under the ConcurTimeStamp field, so the save is
        ' refused before any SQL is sent.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(OrderTemplateLine.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

#End Region

End Class
