' Keeps one MasterPurchaseOrder row in mDataRow, shaped by mDataTableInit and filled by AddNew,
' OpenRecord, Clone or RecordData, and exposes it through typed properties and cached lookups of
' related records. SaveRecord runs ValidateRecord and the database checks, then a parameterised
' INSERT or a timestamp-guarded UPDATE whose output parameters write the new key and timestamp
' back into the row. OldId and mbIsNew carry the record's state between these steps. DeleteRecord
' opens the row, refuses when receipts or purchased products exist, deletes three child kinds,
' then runs the base delete command. The listing, counting, combo and cost helpers build
' FilterArguments and pass them to shared query helpers.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' This is the master purchase order record. It is soft-deleted through DeletedDate, and its
''' saves use ConcurTimeStamp for optimistic concurrency. WCF client types pass persistence to
''' DalvaVanProvider.
''' </summary>
<DataContract()> _
Public Class MasterPurchaseOrder
    Inherits BaseBusinessClass
    Implements IOperationalCostClass

    ''' <summary>
    ''' This text serves as the row column name for the number, the insert column and its '@'
    ''' parameter name, the find and display member, and the member name that GetPropertysFieldName
    ''' accepts. The property name, the column name and this constant therefore have to stay
    ''' identical.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "MasterPurchaseOrderNumber"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which is the name used for audit logging and in
    ''' the DeleteRecord and DeleteRecordOK messages. DeleteChildren puts this constant straight
    ''' into its own error text.
    ''' </summary>
    Public Const ClassNameToText As String = "Master Purchase Order"

    ''' <summary>
    ''' Each FilterArguments property keys its parameter by this bracketed name plus a FieldNames
    ''' column. The insert, update, combo and FetchList SQL name the table with the same text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[MasterPurchaseOrder]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ListAsDataTable uses this when OptionalStringArgument is empty, together with the WHERE text
    ''' built from the filter and LIST_SQL_ORDER_BY. The bracketed alias becomes the column heading
    ''' of the returned table.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MasterPurchaseOrderId, MasterPurchaseOrderNumber As [Master Purchase Order Number] FROM [dbo].[MasterPurchaseOrder]"
    ''' <summary>
    ''' It starts with a space so that it can follow other SQL text without running into it.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MasterPurchaseOrderNumber"

    ''' <summary>
    ''' Typed front end over the base filter list. Each getter reads back the value stored for
    ''' TABLE_NAME plus a FieldNames column, falling back to 0, an empty string, Date.MinValue or
    ''' Nothing when unset. Each setter stores a parameter with a DbType and an operator that
    ''' defaults to '='. Because the operator is a property index, a caller writes
    ''' args.Id("&lt;&gt;") = 5 to ask for rows whose key is not 5, as ValidateRecordUsingDatabase
    ''' does.
    ''' </summary>
    Class FilterArguments
        Inherits BaseFilterArguments

        'THESE LISTs MUST MAPTO A FIELDNAME
        Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset Id filter reads back as 0, which is the same value OpenRecord refuses
                ' as an unspecified key.
                Id = GetFilterValue(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                ' The value is written under FieldNames.Id, which is the MasterPurchaseOrderId
                ' column. OpenRecord, RecordExists, IsTimeStampCurrent and the uniqueness check
                ' all filter on the primary key through this setter.
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property MasterPurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String filters read back as an empty string when unset, so an empty result
                ' cannot tell "not set" apart from a filter on an empty number.
                MasterPurchaseOrderNumber = GetFilterValue(TABLE_NAME, FieldNames.MasterPurchaseOrderNumber, "")
            End Get
            Set(ByVal value As String)
                ' Text filters are typed as DbType.AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters sends the same columns as DbType.String.
                SetFilter(TABLE_NAME, FieldNames.MasterPurchaseOrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                InvoiceNumber = GetFilterValue(TABLE_NAME, FieldNames.InvoiceNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Unset foreign-key filters read back as 0, not as the -1 that new rows store in
                ' the same columns.
                SourceFacilityId = GetFilterValue(TABLE_NAME, FieldNames.SourceFacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                ' RecordCountBySourceFacilityId and the other SourceFacilityId helpers set this
                ' with the default '=' operator to select the orders for one facility.
                SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                SupplierId = GetFilterValue(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset DeletedDate filter reads back as Date.MinValue, which is also the value
                ' VB gives a Date that is Nothing.
                DeletedDate = GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' The By... helpers set this with '>=' and a cutoff date, which asks for rows
                ' whose DeletedDate is on or after that cutoff.
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Passes a from/to pair to SetDateRange, so DeletedDate is limited on both sides instead
        ''' of by a single comparison. The other ...RangeSet methods do the same for their own date
        ''' columns.
        ''' </summary>
        Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' CreatedDateTime can be filtered and range-limited here even though the business
                ' object only exposes it read-only.
                CreatedDateTime = GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' The generic GetFilterValue(Of Byte()) is used with Nothing as the fallback,
                ' because there is no literal of type Byte() to pass.
                ConcurTimeStamp = GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' IsTimeStampCurrent pairs this with Id, so the base check asks whether the row
                ' still carries exactly the timestamp held in memory.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Property CustomerPo(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The parameter is keyed by FieldNames.CustomerPo, whose text is CustomerPO, the
                ' spelling the SQL in this class uses.
                CustomerPo = GetFilterValue(TABLE_NAME, FieldNames.CustomerPo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerPo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property SupplierPo(Optional ByVal arithOperator As String = "=") As String
            Get
                SupplierPo = GetFilterValue(TABLE_NAME, FieldNames.SupplierPo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierPo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property FreightChargeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                FreightChargeId = GetFilterValue(TABLE_NAME, FieldNames.FreightChargeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FreightChargeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property PaymentTermsId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                PaymentTermsId = GetFilterValue(TABLE_NAME, FieldNames.PaymentTermsId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentTermsId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property DateOrdered(Optional ByVal arithOperator As String = "=") As Date
            Get
                DateOrdered = GetFilterValue(TABLE_NAME, FieldNames.DateOrdered, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DateOrdered, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This works like DeletedDateRangeSet, limiting DateOrdered on both sides through
        ''' SetDateRange.
        ''' </summary>
        Sub DateOrderedRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DateOrdered, fromDate, toDate)
        End Sub
        Property BillToCustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                BillToCustomerId = GetFilterValue(TABLE_NAME, FieldNames.BillToCustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BillToCustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property ShipOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ShipOnDate = GetFilterValue(TABLE_NAME, FieldNames.ShipOnDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.ShipOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Sub ShipOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.ShipOnDate, fromDate, toDate)
        End Sub
        Property BillToAddressId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                BillToAddressId = GetFilterValue(TABLE_NAME, FieldNames.BillToAddressId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BillToAddressId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property DeliverOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                DeliverOnDate = GetFilterValue(TABLE_NAME, FieldNames.DeliverOnDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeliverOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Sub DeliverOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeliverOnDate, fromDate, toDate)
        End Sub
        Property ShipToCustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ShipToCustomerId = GetFilterValue(TABLE_NAME, FieldNames.ShipToCustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ShipToCustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                TransportCompanyId = GetFilterValue(TABLE_NAME, FieldNames.TransportCompanyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property ConfirmationNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ConfirmationNumber = GetFilterValue(TABLE_NAME, FieldNames.ConfirmationNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ConfirmationNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property ShipToAddressId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ShipToAddressId = GetFilterValue(TABLE_NAME, FieldNames.ShipToAddressId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ShipToAddressId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property Notes(Optional ByVal arithOperator As String = "=") As String
            Get
                Notes = GetFilterValue(TABLE_NAME, FieldNames.Notes, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Notes, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset OrderId filter reads back as 0, like the other key filters.
                OrderId = GetFilterValue(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new filter starts with the base class's default DeletedDate parameter for this
            ' table. Lookups that must not carry it, such as OpenRecord, RecordExists,
            ' IsTimeStampCurrent and the uniqueness count, call ClearFilterParameters before
            ' setting their own values. Helpers that build a filter and set only a key keep the
            ' default parameter.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants shared by the DataTable schema, the SQL text, the save parameters and
    ''' the filters. Id is an alias of MasterPurchaseOrderId, so generic code using Id and code that
    ''' names the column directly both address the same column.
    ''' </summary>
    Public Class FieldNames
        ' THESE MUST MATCH THE FIELD LISTS IN FilterArguments above
        Public Const Id As String = FieldNames.MasterPurchaseOrderId
        ''' <summary>
        ''' This is the primary key column name. FieldNames.Id above is defined from it, so renaming
        ''' the column here renames both.
        ''' </summary>
        Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderId"
        Public Const MasterPurchaseOrderNumber As String = "MasterPurchaseOrderNumber"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const SupplierId As String = "SupplierId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The property and the constant are named CustomerPo, but the column text is CustomerPO,
        ''' matching OpenRecordSelect and the FetchList SQL. SupplierPo follows the same pattern.
        ''' </summary>
        Public Const CustomerPo As String = "CustomerPO"
        Public Const SupplierPo As String = "SupplierPO"
        Public Const FreightChargeId As String = "FreightChargeId"
        Public Const PaymentTermsId As String = "PaymentTermsId"
        Public Const DateOrdered As String = "DateOrdered"
        Public Const BillToCustomerId As String = "BillToCustomerId"
        Public Const ShipOnDate As String = "ShipOnDate"
        Public Const BillToAddressId As String = "BillToAddressId"
        Public Const DeliverOnDate As String = "DeliverOnDate"
        Public Const ShipToCustomerId As String = "ShipToCustomerId"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const ConfirmationNumber As String = "ConfirmationNumber"
        Public Const ShipToAddressId As String = "ShipToAddressId"
        Public Const Notes As String = "Notes"
        Public Const OrderId As String = "OrderId"


        ''' <summary>
        ''' The columns here are in the same order as ToArray. GetOpenRecordSelect returns this
        ''' query, and MasterPurchaseOrders and ListAsMasterPurchaseOrders pass it to CreateCommand
        ''' as their base SELECT.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
                " MasterPurchaseOrderId, MasterPurchaseOrderNumber, InvoiceNumber, SourceFacilityId, SupplierId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerPO, SupplierPO, FreightChargeId, PaymentTermsId, DateOrdered, BillToCustomerId, ShipOnDate, BillToAddressId, DeliverOnDate, ShipToCustomerId, TransportCompanyId, ConfirmationNumber, ShipToAddressId, Notes, OrderId " & _
                "FROM [dbo].[MasterPurchaseOrder]"

        ''' <summary>
        ''' Returns every column name except the Id alias, in schema order. InitDataRow and
        ''' GetFieldNames hand this list on, so a new column has to be added here as well as in
        ''' mDataTableInit, OpenRecordSelect and the save SQL.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim fieldNameList As String() = {MasterPurchaseOrderId, _
                                    MasterPurchaseOrderNumber, _
                                    InvoiceNumber, _
                                    SourceFacilityId, _
                                    SupplierId, _
                                    DeletedDate, _
                                    CreatedDateTime, _
                                    ConcurTimeStamp, _
                                    CustomerPo, _
                                    SupplierPo, _
                                    FreightChargeId, _
                                    PaymentTermsId, _
                                    DateOrdered, _
                                    BillToCustomerId, _
                                    ShipOnDate, _
                                    BillToAddressId, _
                                    DeliverOnDate, _
                                    ShipToCustomerId, _
                                    TransportCompanyId, _
                                    ConfirmationNumber, _
                                    ShipToAddressId, _
                                    Notes, _
                                    OrderId}

            ' A new array is built on each call, so callers can change the returned array without
            ' affecting the next caller.
            Return fieldNameList
        End Function
    End Class

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Lets base-class code create a filter of this class's own type, which also brings the
        ' default DeletedDate parameter from the FilterArguments constructor.
        Return New MasterPurchaseOrder.FilterArguments
    End Function

    'GET PROPERTIES FIELD NAMES
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps a reflected member name to its column for filter expressions. Under VB's default
        ' binary Option Compare the names match case-sensitively, so "ID" matches the ID property
        ' but "Id" does not. Any name not listed, including the navigation properties such as
        ' Supplier and the child lists, raises NotSupportedException.
        Select Case m.Name
            Case "ID" : Return FieldNames.MasterPurchaseOrderId
            ' DISPLAY_FIELDNAME is the text "MasterPurchaseOrderNumber", so this case matches the
            ' number property by name.
            Case DISPLAY_FIELDNAME : Return FieldNames.MasterPurchaseOrderNumber
            Case "InvoiceNumber" : Return FieldNames.InvoiceNumber
            Case "SourceFacilityId" : Return FieldNames.SourceFacilityId
            Case "SupplierId" : Return FieldNames.SupplierId
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "CustomerPo" : Return FieldNames.CustomerPo
            Case "SupplierPo" : Return FieldNames.SupplierPo
            Case "FreightChargeId" : Return FieldNames.FreightChargeId
            Case "PaymentTermsId" : Return FieldNames.PaymentTermsId
            Case "DateOrdered" : Return FieldNames.DateOrdered
            Case "BillToCustomerId" : Return FieldNames.BillToCustomerId
            Case "ShipOnDate" : Return FieldNames.ShipOnDate
            Case "BillToAddressId" : Return FieldNames.BillToAddressId
            Case "DeliverOnDate" : Return FieldNames.DeliverOnDate
            Case "ShipToCustomerId" : Return FieldNames.ShipToCustomerId
            Case "TransportCompanyId" : Return FieldNames.TransportCompanyId
            Case "ConfirmationNumber" : Return FieldNames.ConfirmationNumber
            Case "ShipToAddressId" : Return FieldNames.ShipToAddressId
            Case "Notes" : Return FieldNames.Notes
            Case "OrderId" : Return FieldNames.OrderId
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Table Control Overrides"

    ''' <summary>
    ''' Returns False, so base-class code that reads this flag treats the generic UI as off for this
    ''' record type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            'TO TURN OFF GENERIC UI, THEN RETURN FALSE TO DISABLE
            'CHANGE TO A DIFFERENT RETURN VALUE TO MODIFY GENERIC UI WITH AN UNIQUE IDENTIFIER, OR CREATE A CONSTANT TO BE REFERENCED IN FORM ON_LOAD
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' Delegates to UniqueDescription, so the object's text form is its number.
        Return Me.UniqueDescription
    End Function
    '*****************************************************************************
    ' Function: UniqueDescription
    ' Purpose: Generates a unique description (for base class checking)
    ' Accepts:
    ' Returns:
    ' ALTER THIS TO SHOW OTHER FIELDS RELEVANT TO THE BUSINESS AREA
    '*****************************************************************************
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so the length test never adds a separator in this version;
            ' it only matters once another field is appended before the number. For the number
            ' MPO-7 the result is just "MPO-7".
            Dim sString As New System.Text.StringBuilder

            If sString.Length > 0 Then sString.Append(", ")
            sString.Append(Me.MasterPurchaseOrderNumber)

            Return sString.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' FindMember and DisplayMember name the number property, while PrimaryKeyFieldName and
            ' ValueMember below name the key column. A list bound through these shows numbers and
            ' returns ids.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' PrimaryKeyFieldName and ValueMember both resolve to MasterPurchaseOrderId through
            ' the Id alias.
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
            ' Returns the bracketed, schema-qualified name that the filters and SQL in this class
            ' use.
            Return TABLE_NAME
        End Get
    End Property


    '*****************************************************************************
    ' Sub: New
    ' Purpose: Custom constructor
    ' Accepts: optional argument
    ' Returns:
    '*****************************************************************************
    Public Sub New()
        ' MUST CONSULT DELETION CHILDREN BEFORE DELETING
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Each constructor overload passes its arguments straight to the matching base constructor.
    ''' NewCommon below adds this class's own setup.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' MUST CONSULT DELETION CHILDREN BEFORE DELETING
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        ' MUST CONSULT DELETION CHILDREN BEFORE DELETING
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' MUST CONSULT DELETION CHILDREN BEFORE DELETING
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Runs the base setup first, then sets the audit class name and turns on soft deletion for
    ''' this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        'AUDIT LOGGING
        'SETS CLASS NAME FOR USE IN AUDITING
        Me.ClassNameAsWords = ClassNameToText

        ' Marks the class as soft-deleting through DeletedDate. RecordData, the DeletedDate
        ' setter, DeleteRecord and ReActivateRecord read or write that column.
        UsesDeletedDate = True
    End Sub
    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the full column SELECT without a WHERE clause, leaving the base class to add the
        ' record filter.
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        '*****************************************************************************
        ' Property: RecordData
        ' Purpose: Property Get populates the specified datarow
        '          Property Set wraps the datarow back into the class
        ' Accepts: Datarow object
        ' Returns: Datarow object
        'Creates a datarow based on the current business object
        ' Legacy Support
        '*****************************************************************************
        Get
            ' Converts the whole current row into a dictionary keyed by column.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal RecDatVal As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates an empty row first when none exists, so a dictionary can be applied to an
            ' object that was never opened.
            If mDataRow Is Nothing Then NewData()
            ' Values are copied in without passing through the property setters, so strings
            ' arriving this way are not trimmed.
            Torvovia.Core.Data.RecordDataToDataRow(RecDatVal, mDataRow)
            ' OldId has to follow the incoming key, because the UPDATE command uses OldId, not ID,
            ' in its WHERE clause. Without this line the next save would target the previous key.
            OldId = ID
            ' A key of 0 marks an unsaved record, so the next SaveRecord inserts; any other key
            ' makes it update. CInt raises a cast error if the incoming key is DBNull.
            mbIsNew = (CInt(mDataRow(FieldNames.MasterPurchaseOrderId)) = 0)

            ' The deleted flag is derived from the incoming DeletedDate: any value other than
            ' EmptyDateValue counts as deleted.
            RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema that this object's rows are built from; InitDataRow also takes
    ''' its template row from a fresh instance's table. The primary key defaults to 0 and every
    ''' foreign key to -1. Dates default to EmptyDateValue, except CreatedDateTime, which has no
    ''' default and is filled by AddNew.
    ''' </summary>
    Protected Overloads Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn

            ' The column is named by FieldNames.Id, which equals MasterPurchaseOrderId, so code
            ' using either name finds it. Its default of 0 is the value RecordData treats as new.
            col = New DataColumn(FieldNames.Id, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.MasterPurchaseOrderNumber, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.InvoiceNumber, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.SourceFacilityId, GetType(Integer))
            ' Every foreign key defaults to -1. The navigation properties recognise -1 and call
            ' AddNew on the related object instead of opening a record.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.SupplierId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' EmptyDateValue, not DBNull, marks an active record. RecordData, the DeletedDate
            ' setter and DeleteRecord all compare against this value.
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            ' With no default, the column holds DBNull until AddNew or a load fills it, and the
            ' CreatedDateTime property reports DBNull as Nothing.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            ' Until a save or load supplies a value, the ConcurTimeStamp getter returns Nothing
            ' for the empty column. SaveRecord then overwrites it from the command's output
            ' parameter.
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CustomerPo, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.SupplierPo, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.FreightChargeId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PaymentTermsId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DateOrdered, GetType(Date))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.BillToCustomerId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ShipOnDate, GetType(Date))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.BillToAddressId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeliverOnDate, GetType(Date))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ShipToCustomerId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.TransportCompanyId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConfirmationNumber, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ShipToAddressId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.Notes, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.OrderId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

        End With
    End Sub


#End Region

#Region "Structure Properties and methods"
#Region "Structure Properties"

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            'PLACE CUSTOM CHECKING ATTRIBUTES HERE TO SEE IF OBJECT HAS CHANGED SINCE INITIAL LOAD
            ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        '*****************************************************************************
        ' Property: ID and MasterPurchaseOrderId
        ' Purpose: Retrieve the Primary Key value for this record
        '*****************************************************************************
        Get
            ' A DBNull key is reported as 0, so callers can use CInt(ID) on a new or cleared row
            ' without a cast failure.
            If IsDBNull(mDataRow(FieldNames.MasterPurchaseOrderId)) Then
                ID = 0
            Else
                ID = mDataRow(FieldNames.MasterPurchaseOrderId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' PUT IMPLEMENTATION FOR ID SET.    
            ' THIS MIGHT NOT BE POSSIBLE (USUALY WHEN AN AUTO_INCREMENT COLUMN)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                ' Both Nothing and DBNull clear the key to DBNull, which the getter then reports
                ' as 0.
                mDataRow(FieldNames.MasterPurchaseOrderId) = DBNull.Value
            Else
                mDataRow(FieldNames.MasterPurchaseOrderId) = Value
            End If
        End Set
    End Property

#End Region

#Region "Generated Properties"
    ''' <summary>
    ''' StringLength(50) and Required describe the number to annotation-based validation.
    ''' ValidateRecord repeats only the empty check, not the length.
    ''' </summary>
    <DisplayName("Number")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.MasterPurchaseOrderNumber)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Number is required")> _
    Public Property MasterPurchaseOrderNumber() As String
        Get
            ' The row value is an Object converted to String on return. The setter trims the
            ' value, and VB's Trim turns Nothing into an empty string, so this column never
            ' receives Nothing from the setter.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' InvoiceNumber has no Required attribute and no ValidateRecord check, so an empty string is
    ''' accepted; the setter trims it like the number.
    ''' </summary>
    <DisplayName("Invoice Number")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceNumber)> _
    <StringLength(50)> _
    Public Property InvoiceNumber() As String
        Get
            Return mDataRow(FieldNames.InvoiceNumber)
        End Get
        Set(ByVal Value As String)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.InvoiceNumber) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Required, the drop-down hint and the list filter describe the field to UI code. The real
    ''' check is the 0 and -1 logic in ValidateRecord.
    ''' </summary>
    <DisplayName("Source Facility")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.SourceFacilityId)> _
    <Required(ErrorMessage:="Source Facility is required")> _
    <UIHint("DDLFacilitys")> _
    <RadListFilter(True, 0)> _
    Public Property SourceFacilityId() As Integer
        Get
            ' The Object in the row is converted to Integer on return. A DBNull here would raise a
            ' cast error, which the -1 column default prevents for new rows.
            Return mDataRow(FieldNames.SourceFacilityId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.SourceFacilityId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: SourceFacility
    ' Purpose: Retrieve the SourceFacility object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _sourceFacility As Facility
    ''' <summary>
    ''' Creates one Facility lazily, sharing this object's system arguments and transaction, and
    ''' keeps it between calls. Each read compares the cached ID with SourceFacilityId: equal means
    ''' no database work, -1 resets the cache to a blank record, and any other value reopens it. For
    ''' example, changing SourceFacilityId from 12 to 15 makes the next read call OpenRecord(15).
    ''' </summary>
    Public ReadOnly Property SourceFacility() As Facility
        Get
            If _sourceFacility Is Nothing Then
                _sourceFacility = New Facility(mSysArgs, mDbTransaction)
                _sourceFacility.AddNew()
            End If
            With _sourceFacility
                ' CInt(.ID) is compared on every read, so changing SourceFacilityId is enough to
                ' refresh the cached object. No separate invalidation is needed.
                If CInt(.ID) <> Me.SourceFacilityId Then
                    If Me.SourceFacilityId = -1 Then
                        .AddNew()
                    Else
                        ' A key of 0 is not treated like -1; it is passed to OpenRecord on the
                        ' Facility object.
                        Dim methResult As IMethodResult = .OpenRecord(Me.SourceFacilityId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            ' The cache is dropped before throwing, so the next read starts from a
                            ' fresh object instead of a half-opened one. The message still reads
                            ' ClassNameAsWords from the With target, which VB evaluated once and
                            ' which stays valid after the field is cleared.
                            _sourceFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sourceFacility
        End Get
    End Property


    ''' <summary>
    ''' The supplier key carries the same attributes and -1 default as the facility key.
    ''' ValidateRecord also reports a supplier message when both the supplier and facility keys are
    ''' 0 or less.
    ''' </summary>
    <DisplayName("Supplier")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)> _
    <Required(ErrorMessage:="Supplier is required")> _
    <UIHint("DDLSuppliers")> _
    <RadListFilter(True, 0)> _
    Public Property SupplierId() As Integer
        Get
            Return mDataRow(FieldNames.SupplierId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.SupplierId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: Supplier
    ' Purpose: Retrieve the Supplier object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _supplier As Supplier
    ''' <summary>
    ''' Uses the same cached open-on-change pattern as SourceFacility, with its own Supplier
    ''' instance. A failed open clears only this cache.
    ''' </summary>
    Public ReadOnly Property Supplier() As Supplier
        Get
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If
            With _supplier
                ' A SupplierId of 0 is not treated like -1; it goes to OpenRecord(0) on the
                ' Supplier object.
                If CInt(.ID) <> Me.SupplierId Then
                    If Me.SupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.SupplierId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            _supplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property


    ''' <summary>
    ''' DisplayFormat dd/MM/yy shows the date without a time, although the column stores a full
    ''' DateTime.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' Returns the raw stored date. For an active record this is EmptyDateValue, never
            ' DBNull, because the setter and the column default both use it.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            'PURPOSE:  Provides property set/get of the DeletedDate field.
            If Value = Nothing Then Value = EmptyDateValue
            ' Value = Nothing on the previous line tests for the default Date, which is mapped to
            ' EmptyDateValue first. The deleted flag then follows whether the date is real, so
            ' assigning EmptyDateValue undeletes the record and any other date marks it deleted.
            Me.RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull value is returned as Nothing, which for a Date is its default value. The
            ' column is not among the insert or update columns, so the value AddNew puts in the
            ' row is not written by this class's save commands.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The timestamp is kept as a hidden form input, so it round-trips through UI edits and the
    ''' UPDATE can compare it.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull is reported as Nothing, which is also what an unsaved row holds.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            'PURPOSE:  Provides property set/get of the ConcurTimeStamp field.
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' The customer and supplier purchase-order fields allow 25 characters, are optional and are
    ''' trimmed on set.
    ''' </summary>
    <DisplayName("Customer PO")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomerPo)> _
    <StringLength(25)> _
    Public Property CustomerPo() As String
        Get
            Return mDataRow(FieldNames.CustomerPo)
        End Get
        Set(ByVal Value As String)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.CustomerPo) = Trim(Value)
        End Set
    End Property
    <DisplayName("Supplier PO")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.SupplierPo)> _
    <StringLength(25)> _
    Public Property SupplierPo() As String
        Get
            Return mDataRow(FieldNames.SupplierPo)
        End Get
        Set(ByVal Value As String)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.SupplierPo) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' The freight charge key follows the required foreign-key pattern, with a -1 default and a 0
    ''' check in ValidateRecord.
    ''' </summary>
    <DisplayName("Freight Charge")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.FreightChargeId)> _
    <Required(ErrorMessage:="Freight Charge is required")> _
    <UIHint("DDLFreightCharges")> _
    <RadListFilter(True, 0)> _
    Public Property FreightChargeId() As Integer
        Get
            Return mDataRow(FieldNames.FreightChargeId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.FreightChargeId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: FreightCharge
    ' Purpose: Retrieve the FreightCharge object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _freightCharge As FreightCharge
    ''' <summary>
    ''' Uses the same open-on-change cache as SourceFacility, holding a FreightCharge record.
    ''' </summary>
    Public ReadOnly Property FreightCharge() As FreightCharge
        Get
            If _freightCharge Is Nothing Then
                _freightCharge = New FreightCharge(mSysArgs, mDbTransaction)
                _freightCharge.AddNew()
            End If
            With _freightCharge
                If CInt(.ID) <> Me.FreightChargeId Then
                    If Me.FreightChargeId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.FreightChargeId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            _freightCharge = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _freightCharge
        End Get
    End Property


    <DisplayName("Payment Terms")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.PaymentTermsId)> _
    <Required(ErrorMessage:="Payment Terms is required")> _
    <UIHint("DDLPaymentTermss")> _
    <RadListFilter(True, 0)> _
    Public Property PaymentTermsId() As Integer
        Get
            Return mDataRow(FieldNames.PaymentTermsId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.PaymentTermsId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: PaymentTerms
    ' Purpose: Retrieve the PaymentTerms object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _paymentTerms As PaymentTerms
    ''' <summary>
    ''' Uses the same open-on-change cache, holding a PaymentTerms record. OpenRecord failures
    ''' surface as ApplicationException, not as a result object.
    ''' </summary>
    Public ReadOnly Property PaymentTerms() As PaymentTerms
        Get
            If _paymentTerms Is Nothing Then
                _paymentTerms = New PaymentTerms(mSysArgs, mDbTransaction)
                _paymentTerms.AddNew()
            End If
            With _paymentTerms
                If CInt(.ID) <> Me.PaymentTermsId Then
                    If Me.PaymentTermsId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.PaymentTermsId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            _paymentTerms = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentTerms
        End Get
    End Property


    ''' <summary>
    ''' DateOrdered, ShipOnDate and DeliverOnDate have no DBNull handling. They rely on the
    ''' EmptyDateValue column default, and their setters store whatever date is passed, including
    ''' Date.MinValue, with no mapping as DeletedDate has.
    ''' </summary>
    <DisplayName("Date Ordered")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.DateOrdered)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DateOrdered() As Date
        Get
            Return mDataRow(FieldNames.DateOrdered)
        End Get
        Set(ByVal Value As Date)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.DateOrdered) = Value
        End Set
    End Property
    ''' <summary>
    ''' BillToCustomerId has no RadListFilter attribute, unlike the facility, supplier, freight,
    ''' terms, transport and order keys.
    ''' </summary>
    <DisplayName("Bill To Customer")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.BillToCustomerId)> _
    <Required(ErrorMessage:="Bill To Customer is required")> _
    <UIHint("DDLCustomers")> _
    Public Property BillToCustomerId() As Integer
        Get
            Return mDataRow(FieldNames.BillToCustomerId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.BillToCustomerId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: BillToCustomer
    ' Purpose: Retrieve the BillToCustomer object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _billToCustomer As Customer
    ''' <summary>
    ''' Keeps a Customer cache separate from ShipToCustomer, so changing one customer key does not
    ''' reopen the other.
    ''' </summary>
    Public ReadOnly Property BillToCustomer() As Customer
        Get
            If _billToCustomer Is Nothing Then
                _billToCustomer = New Customer(mSysArgs, mDbTransaction)
                _billToCustomer.AddNew()
            End If
            With _billToCustomer
                If CInt(.ID) <> Me.BillToCustomerId Then
                    If Me.BillToCustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.BillToCustomerId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            _billToCustomer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _billToCustomer
        End Get
    End Property


    <DisplayName("Ship On Date")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ShipOnDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property ShipOnDate() As Date
        Get
            Return mDataRow(FieldNames.ShipOnDate)
        End Get
        Set(ByVal Value As Date)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.ShipOnDate) = Value
        End Set
    End Property
    ''' <summary>
    ''' Address keys use the EntityAddress drop-down hint, and ValidateRecord rejects 0.
    ''' </summary>
    <DisplayName("Bill To Address")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.BillToAddressId)> _
    <Required(ErrorMessage:="Bill To Address is required")> _
    <UIHint("DDLEntityAddresss")> _
    Public Property BillToAddressId() As Integer
        Get
            Return mDataRow(FieldNames.BillToAddressId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.BillToAddressId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: BillToAddress
    ' Purpose: Retrieve the BillToAddress object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _billToAddress As EntityAddress
    ''' <summary>
    ''' Keeps an EntityAddress cache separate from ShipToAddress, with the same -1 and reopen rules.
    ''' </summary>
    Public ReadOnly Property BillToAddress() As EntityAddress
        Get
            If _billToAddress Is Nothing Then
                _billToAddress = New EntityAddress(mSysArgs, mDbTransaction)
                _billToAddress.AddNew()
            End If
            With _billToAddress
                If CInt(.ID) <> Me.BillToAddressId Then
                    If Me.BillToAddressId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.BillToAddressId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            _billToAddress = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _billToAddress
        End Get
    End Property


    <DisplayName("Deliver On Date")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.DeliverOnDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeliverOnDate() As Date
        Get
            Return mDataRow(FieldNames.DeliverOnDate)
        End Get
        Set(ByVal Value As Date)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.DeliverOnDate) = Value
        End Set
    End Property
    <DisplayName("Ship To Customer")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ShipToCustomerId)> _
    <Required(ErrorMessage:="Ship To Customer is required")> _
    <UIHint("DDLCustomers")> _
    Public Property ShipToCustomerId() As Integer
        Get
            Return mDataRow(FieldNames.ShipToCustomerId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.ShipToCustomerId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: ShipToCustomer
    ' Purpose: Retrieve the ShipToCustomer object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _shipToCustomer As Customer
    ''' <summary>
    ''' The second Customer cache is keyed on ShipToCustomerId. When both customer keys hold the
    ''' same id, two separate objects are opened.
    ''' </summary>
    Public ReadOnly Property ShipToCustomer() As Customer
        Get
            If _shipToCustomer Is Nothing Then
                _shipToCustomer = New Customer(mSysArgs, mDbTransaction)
                _shipToCustomer.AddNew()
            End If
            With _shipToCustomer
                If CInt(.ID) <> Me.ShipToCustomerId Then
                    If Me.ShipToCustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.ShipToCustomerId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            _shipToCustomer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _shipToCustomer
        End Get
    End Property


    <DisplayName("Transport Company")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.TransportCompanyId)> _
    <Required(ErrorMessage:="Transport Company is required")> _
    <UIHint("DDLTransportCompanys")> _
    <RadListFilter(True, 0)> _
    Public Property TransportCompanyId() As Integer
        Get
            Return mDataRow(FieldNames.TransportCompanyId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.TransportCompanyId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: TransportCompany
    ' Purpose: Retrieve the TransportCompany object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _transportCompany As TransportCompany
    ''' <summary>
    ''' Uses the same open-on-change cache, holding a TransportCompany record.
    ''' </summary>
    Public ReadOnly Property TransportCompany() As TransportCompany
        Get
            If _transportCompany Is Nothing Then
                _transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
                _transportCompany.AddNew()
            End If
            With _transportCompany
                If CInt(.ID) <> Me.TransportCompanyId Then
                    If Me.TransportCompanyId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.TransportCompanyId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            _transportCompany = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _transportCompany
        End Get
    End Property


    ''' <summary>
    ''' The confirmation number is optional, limited to 25 characters and trimmed.
    ''' </summary>
    <DisplayName("Confirmation Number")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ConfirmationNumber)> _
    <StringLength(25)> _
    Public Property ConfirmationNumber() As String
        Get
            Return mDataRow(FieldNames.ConfirmationNumber)
        End Get
        Set(ByVal Value As String)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.ConfirmationNumber) = Trim(Value)
        End Set
    End Property
    <DisplayName("Ship To Address")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ShipToAddressId)> _
    <Required(ErrorMessage:="Ship To Address is required")> _
    <UIHint("DDLEntityAddresss")> _
    Public Property ShipToAddressId() As Integer
        Get
            Return mDataRow(FieldNames.ShipToAddressId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.ShipToAddressId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: ShipToAddress
    ' Purpose: Retrieve the ShipToAddress object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _shipToAddress As EntityAddress
    ''' <summary>
    ''' Uses the same open-on-change cache as BillToAddress, but keyed on ShipToAddressId.
    ''' </summary>
    Public ReadOnly Property ShipToAddress() As EntityAddress
        Get
            If _shipToAddress Is Nothing Then
                _shipToAddress = New EntityAddress(mSysArgs, mDbTransaction)
                _shipToAddress.AddNew()
            End If
            With _shipToAddress
                If CInt(.ID) <> Me.ShipToAddressId Then
                    If Me.ShipToAddressId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.ShipToAddressId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            _shipToAddress = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _shipToAddress
        End Get
    End Property


    ''' <summary>
    ''' Trim strips only leading and trailing spaces, so line breaks inside the multiline notes are
    ''' kept.
    ''' </summary>
    <DisplayName("Notes")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.Notes)> _
    <DataType(DataType.MultilineText)> _
    Public Property Notes() As String
        Get
            Return mDataRow(FieldNames.Notes)
        End Get
        Set(ByVal Value As String)
            'PURPOSE:  Provides property set/get of the '' field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.Notes) = Trim(Value)
        End Set
    End Property
    <DisplayName("Order")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.OrderId)> _
    <Required(ErrorMessage:="Order is required")> _
    <UIHint("DDLOrders")> _
    <RadListFilter(True, 0)> _
    Public Property OrderId() As Integer
        Get
            Return mDataRow(FieldNames.OrderId)
        End Get
        Set(ByVal Value As Integer)
            'PURPOSE:  Provides property set/get of the OrderId field.  

            'PERFORM TYPE SPECIFIC DATA MANIPULATION
            mDataRow(FieldNames.OrderId) = Value
        End Set
    End Property
    '*****************************************************************************
    ' Property: Order
    ' Purpose: Retrieve the Order object for current object
    '   Note: if object is new then a new empty object is returned, else the 
    '         object will be loaded based on the current foreign key value.
    '*****************************************************************************
    Private _order As Order
    ''' <summary>
    ''' Uses the same open-on-change cache, holding an Order record.
    ''' </summary>
    Public ReadOnly Property Order() As Order
        Get
            If _order Is Nothing Then
                _order = New Order(mSysArgs, mDbTransaction)
                _order.AddNew()
            End If
            With _order
                If CInt(.ID) <> Me.OrderId Then
                    If Me.OrderId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.OrderId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                            _order = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _order
        End Get
    End Property

    ''' <summary>
    ''' This runs a new query on every read instead of caching. CreatedDateTime goes in the date
    ''' slot that ReActivateChildRecords fills with a deleted-date cutoff, and CInt(Me.ID) is 0 for
    ''' an unsaved record.
    ''' </summary>
    Public ReadOnly Property InwardsReceipts() As List(Of InwardsReceipt)
        Get
            Dim chkClass As New InwardsReceipt(mSysArgs, mDbTransaction)
            Return chkClass.ListAsInwardsReceiptsByMasterPurchaseOrderId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Like InwardsReceipts, this runs a query on each read, using the key and CreatedDateTime as
    ''' the date argument.
    ''' </summary>
    Public ReadOnly Property MasterPurchaseOrderHandlingUnitSummarys() As List(Of MasterPurchaseOrderHandlingUnitSummary)
        Get
            Dim chkClass As New MasterPurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
            Return chkClass.ListAsMasterPurchaseOrderHandlingUnitSummarysByMasterPurchaseOrderId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' The same per-read query, for operational cost children. DeleteChildren removes these when
    ''' the order is deleted.
    ''' </summary>
    Public ReadOnly Property MasterPurchaseOrderOperationalCosts() As List(Of MasterPurchaseOrderOperationalCost)
        Get
            Dim chkClass As New MasterPurchaseOrderOperationalCost(mSysArgs, mDbTransaction)
            Return chkClass.ListAsMasterPurchaseOrderOperationalCostsByMasterPurchaseOrderId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' The same per-read query, for pallet type summary children, which DeleteChildren also
    ''' removes.
    ''' </summary>
    Public ReadOnly Property MasterPurchaseOrderPalletTypeSummarys() As List(Of MasterPurchaseOrderPalletTypeSummary)
        Get
            Dim chkClass As New MasterPurchaseOrderPalletTypeSummary(mSysArgs, mDbTransaction)
            Return chkClass.ListAsMasterPurchaseOrderPalletTypeSummarysByMasterPurchaseOrderId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' The same per-read query, for purchased products. Several cost and quantity helpers below
    ''' read this list, and DeleteRecordOK refuses deletion while any exist.
    ''' </summary>
    Public ReadOnly Property MasterPurchaseOrderPurchasedProducts() As List(Of MasterPurchaseOrderPurchasedProduct)
        Get
            Dim chkClass As New MasterPurchaseOrderPurchasedProduct(mSysArgs, mDbTransaction)
            Return chkClass.ListAsMasterPurchaseOrderPurchasedProductsByMasterPurchaseOrderId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property
#End Region

    '*****************************************************************************
    ' Sub: AddNew
    ' Purpose: Prepares a new empty record with default values
    ' Accepts:
    ' Returns:
    '*****************************************************************************
    Public Overrides Sub AddNew()
        ' State is reset before the row is created. mbIsNew makes the next save an INSERT, OldId 0
        ' clears the key the UPDATE would use, and the deleted flag is cleared. CreatedDateTime
        ' then gets the local clock, and DeletedDate is set to EmptyDateValue.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        'STANDARD DATAROW LOADING 
        mDataRow = CreateDataRow()

        'PREFORM ANY ADDITIONAL NEW PROCESSING HERE
        'PROCESS NEW INSTRUCTIONS 
        mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now

        'SET BLANK DATE TO NOTHING DEFAULT VALUES 
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue

    End Sub


    '*****************************************************************************
    ' Function: Clone
    ' Purpose: Clone method to support recursive deep copy used to save edits to a
    '           disconnected copy to save later
    '
    ' Accepts:
    ' Returns:
    '*****************************************************************************
    Public Overrides Sub Clone()

        ' Every field value is kept, but the object becomes new: mbIsNew is set, OldId is 0 and
        ' the key is 0, so the next SaveRecord inserts a copy with a fresh identity.
        ' ConcurTimeStamp and DeletedDate are left as they were, so a clone of a soft-deleted
        ' record is inserted still carrying its DeletedDate.
        mbIsNew = True
        OldId = 0

        ' Only no fk relationship exists with this field
        mDataRow(FieldNames.MasterPurchaseOrderId) = 0


    End Sub

#End Region

#Region "***CUSTOM_CODE Structure Methods"

#Region "***EDIT TO USE CUSTOM_CODE ONLY FIELDS****"


#Region "Custom query code"

#End Region  'CUSTOM CODE


    '*****************************************************************************
    ' Function: RecordExists
    ' Purpose: Determines whether record of given criteria exists.
    ' Accepts: 
    ' Returns: boolean
    '*****************************************************************************
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Delegates to the base class, which counts rows matching the filter as given.
        Return MyBase.RecordExists(filterArgs)
    End Function

    'RECORD EXISTS 
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' Convert the Value to its expected type (PK is always an INTEGER)
        If IsDBNull(value) Then
            ' DBNull returns False without a query. Nothing is not DBNull, so it reaches CInt
            ' below, becomes 0 and is looked up as key 0.
            RecordExists = False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                ' The filter is cleared before the key is set, so only the primary key decides
                ' whether a row exists, whether or not it is soft-deleted.
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            RecordExists = RecordExists(filterArgs)
        End If

    End Function
    Public Overrides Sub InitDataRow(ByRef row As System.Data.DataRow)
        ' A new instance is built only to get a blank row from its schema. That row, the caller's
        ' row and ToArray are handed to the base overload.
        Dim dataRowInit As System.Data.DataRow = (New MasterPurchaseOrder(mSysArgs, mDbTransaction)).mDataTable.NewRow

        InitDataRow(row, dataRowInit, FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Returns the base lookup typed as Integer to match the primary key.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        ' Returns the same column list InitDataRow uses, so generic code sees the same columns in
        ' the same order.
        Return FieldNames.ToArray
    End Function

    '*****************************************************************************
    ' Function: OpenRecord
    ' Purpose: Retrieve the row described by the criteria affected by this method
    ' Accepts: ID (Primary key(s)) of Table to retrieve.
    '          criteria string, optional argumentsS prepared from the controls
    ' Returns: Database row
    '
    ' Remarks: ONLY EDIT CRITERIA HERE
    '*****************************************************************************
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Convert the Value to its expected type (PK is always an INTEGER)
        If CInt(value) = 0 Then
            ' CInt(value) = 0 rejects a zero key before any query. CInt also turns Nothing into 0,
            ' so Nothing is refused the same way, while DBNull raises a cast error.
            Return New MethodResult(IMethodResult.MethodResultStatus.zalbeRexFail, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                ' The default DeletedDate parameter is cleared before the key is set, so only the
                ' key selects the row. DeleteRecord depends on this when it inspects DeletedDate
                ' after opening.
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Dim methResult As IMethodResult

        ' Delegates to the base class, which loads the matching row into this object.
        methResult = MyBase.OpenRecordByFilterArguments(filterArgs)

        Return methResult
    End Function
    Public Function OpenRecordByMasterPurchaseOrderNumber(ByVal masterPurchaseOrderNumber As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The filter is cleared first, so this opens by number alone, including soft-deleted
            ' rows.
            .MasterPurchaseOrderNumber = masterPurchaseOrderNumber
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Unlike ValidateRecordUsingDatabase, this does not exclude the current record's own key, so
    ''' it returns True for the number this object already holds once it has been saved.
    ''' </summary>
    Public Function RecordExistsForMasterPurchaseOrderNumber(ByVal masterPurchaseOrderNumber As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .MasterPurchaseOrderNumber = masterPurchaseOrderNumber
        End With
        Return RecordExists(filterArgs)
    End Function
    '*****************************************************************************
    ' Function: SaveRecord
    ' Purpose: CommitBufferToDBeEdits method persists any changes made in the object model
    '           to the Database
    ' Accepts:
    ' Returns: True\False
    '*****************************************************************************
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function
    '*****************************************************************************
    ' Function: SaveRecord
    ' Purpose: CommitBufferToDBeEdits method persists any changes made in the object model
    '           to the Database
    ' Accepts:
    ' Returns: True\False
    '*****************************************************************************
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed from mbIsNew before any work is done, so the broadcast and the audit
        ' record an insert or an update as the record stood when the save began.
        Dim methResult As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        'broadcast events
        If mbIsNew Then action = IObjectEvents.zalbeRexAction.zalbeRexInsert Else action = IObjectEvents.zalbeRexAction.zalbeRexUpdate


        ' WCF client types hand the whole save to DalvaVanProvider, and no local validation,
        ' uniqueness or concurrency check runs in that branch. Every other client type runs
        ' the steps below against mDb.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfWebService, ISystemArguments.ClientTypeIndex.WcfWebClient
                Dim methResult1 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methResult1.ErrorMessage) Then
                    ' Events are broadcast only after the provider reports success, using Me.ID as
                    ' it stands after the provider call.
                    If broadCastEvents Then Broadcast(action, Me.ID)
                    methResult1.Result = IMethodResult.MethodResultStatus.zalbeRexOK
                Else
                    ' A provider failure becomes zalbeRexError, and the provider's text arrives in
                    ' ErrorMessage.
                    methResult1.Result = IMethodResult.MethodResultStatus.zalbeRexError
                End If
                Return methResult1

            Case Else
                Dim errors As List(Of IValidateRecordResult)

                ' If we get this far we can assume the record is OK
                ReOpenRequired = False


                ' Records linked to this object in the Dbase should be validated to ensure
                ' integrity is maintained. If the key has been updated then cascade the update
                ' so that FK remain intact..
                errors = ValidateRecord()
                ' Uniqueness and timestamp errors join the same list, so the caller gets field and
                ' database problems together. Any error returns before the change check, so an
                ' unchanged but stale record still reports the concurrency error.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    methResult = New MethodResult(errors)
                    Return methResult
                End If


                ' An unchanged object is treated as saved only after validation passes, and it
                ' returns OK with no SQL, audit or broadcast.
                If Not Me.HasChanges Then
                    methResult = New MethodResult(IMethodResult.MethodResultStatus.zalbeRexOK)
                    Return methResult
                End If


                Try

                    ' prepare for SQL Operation 
                    Dim saveCommand As DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, mbIsNew)

                    ' Excecute it against the Db
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                        ' Zero rows affected means the UPDATE found no row with both OldId and the
                        ' held timestamp, so the row was changed or removed since it was loaded.
                        ' ReOpenRequired tells the caller to reload, and RETRY asks for another
                        ' attempt.
                        ReOpenRequired = True
                        methResult = New MethodResult(IMethodResult.MethodResultStatus.zalbeRexRETRY)
                        Return methResult
                    End If

                    ' For an insert statement, need to retrieve the new record ID from the Db
                    If mbIsNew Then mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))

                    ' Query to get the time stamp for the last saved record, for use in concurrency checking on the next update.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' The output parameter holds the timestamp that the batch's trailing
                        ' SELECT read after the write, so the next UPDATE compares against it. The
                        ' length test is always true because the constant is not empty.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    SaveRecordAudit(action) ' Note: This method will check if audit logging is enable and push data objec to xml there

                    'REMOVED CHANGES, THE OBJECT IS NOW IN A UNCHANGED STATE, THUS AVOIDING 
                    'ISSUES WITH BEFOREAFTER NO CHANGE DETECTION
                    mDataRow.AcceptChanges()

                    ' broadcast events
                    If broadCastEvents Then Broadcast(action, Me.ID)
                    ' OldId follows the saved key so that the next UPDATE targets this row; for an
                    ' insert it picks up the ReturnId just copied into the row.
                    OldId = Me.ID

                    ' Record saved OK.. 
                    mbIsNew = False
                    ' mbIsNew turns False only here, after every step has succeeded, so any
                    ' earlier return leaves an insert still pending as an insert.
                    methResult.Result = IMethodResult.MethodResultStatus.zalbeRexOK
                Catch ex As Exception
                    ' Exceptions become an error result instead of propagating. Because mbIsNew
                    ' and OldId keep their earlier values, a failed insert is retried as an
                    ' insert.
                    methResult = New MethodResult("Error Saving Master Purchase Order", ex)
                End Try
                Return methResult

        End Select

    End Function
    '*****************************************************************************
    ' Function: SaveCheckedListData
    ' Purpose: Persists checked list selections to the Database
    ' Accepts:
    ' Returns: method result
    '*****************************************************************************
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' WCF client types hand the whole checked-list change to DalvaVanProvider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfWebService, ISystemArguments.ClientTypeIndex.WcfWebClient
                Dim methResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methResult.ErrorMessage) Then
                    methResult.Result = IMethodResult.MethodResultStatus.zalbeRexOK
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.zalbeRexError
                End If
                Return methResult

            Case Else

                Dim value As Integer = CInt(parentId)

                Dim filterArgs As New FilterArguments()

                With filterArgs
                    For index As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(index))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()

                            Dim methResult As IMethodResult = SaveRecord(broadCastEvents:=False)
                            If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                                Return methResult
                            End If

                        End If
                    Next
                    ' Each unchecked id is looked up by key alone and, if present, deleted without
                    ' broadcasting and with warnings ignored. The first failing delete stops the
                    ' loop and is returned.
                    For index As Integer = 0 To unCheckedValues.Length - 1
                        Dim uncheckedId As Integer = CInt(unCheckedValues(index))
                        .ClearFilterParameters()
                        .Id = uncheckedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and stays True after the method
                            ' returns.
                            Me.EnforceDelete = True
                            Dim methResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                                Return methResult
                            End If
                        End If
                    Next
                End With

                ' OK is returned only when both loops finish without an early return.
                Return New MethodResult(IMethodResult.MethodResultStatus.zalbeRexOK)

        End Select

    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    '*****************************************************************************
    ' Sub: SaveRecordDbCommandCreate
    ' Purpose: Saves record data.
    ' Accepts: a database object, true\false flag
    ' Returns: N\A
    '*****************************************************************************
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        ' How it works; sql functions for both INSERT and UPDATE are
        ' assembled into 'sSql'. The save operation used is deteremined by 'bIsInsert' flag
        ' then the database work is performed.

        'GENERATED SQL USES MULTILINE STYLE
        Dim cmd As DbCommand

        ' The insert or update choice comes from mbIsNew, while the parameter step uses bIsInsert.
        ' SaveRecord passes mbIsNew for both, which keeps the output-only timestamp parameter
        ' paired with the INSERT.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        ' The same input parameters are added to either command, so the update's SET text and the
        ' insert's VALUES list must refer to the same names.
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

        Return cmd

    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        ' DB Regional Settings apply automatic conversion to international format when passing
        ' Date variables as object - EXCEPT WHEN CREATING DYNAMIC SQL!


        Dim sSql As New Text.StringBuilder
        ' The insert names 20 columns. The key, CreatedDateTime and ConcurTimeStamp are left out,
        ' so this command does not write them.
        sSql.Append("INSERT INTO " & TABLE_NAME & "(")

        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", " & FieldNames.InvoiceNumber)
        sSql.Append(", " & FieldNames.SourceFacilityId)
        sSql.Append(", " & FieldNames.SupplierId)
        sSql.Append(", " & FieldNames.DeletedDate)
        sSql.Append(", " & FieldNames.CustomerPo)
        sSql.Append(", " & FieldNames.SupplierPo)
        sSql.Append(", " & FieldNames.FreightChargeId)
        sSql.Append(", " & FieldNames.PaymentTermsId)
        sSql.Append(", " & FieldNames.DateOrdered)
        sSql.Append(", " & FieldNames.BillToCustomerId)
        sSql.Append(", " & FieldNames.ShipOnDate)
        sSql.Append(", " & FieldNames.BillToAddressId)
        sSql.Append(", " & FieldNames.DeliverOnDate)
        sSql.Append(", " & FieldNames.ShipToCustomerId)
        sSql.Append(", " & FieldNames.TransportCompanyId)
        sSql.Append(", " & FieldNames.ConfirmationNumber)
        sSql.Append(", " & FieldNames.ShipToAddressId)
        sSql.Append(", " & FieldNames.Notes)
        sSql.Append(", " & FieldNames.OrderId)

        sSql.Append(") VALUES(")

        ' Each placeholder is "@" plus the column name, matching the parameters added in
        ' SaveRecordDbCommandCreateAddParameters. The column list and the VALUES list must stay in
        ' the same order.
        sSql.Append(" @" & DISPLAY_FIELDNAME)
        sSql.Append(", @" & FieldNames.InvoiceNumber)
        sSql.Append(", @" & FieldNames.SourceFacilityId)
        sSql.Append(", @" & FieldNames.SupplierId)
        sSql.Append(", @" & FieldNames.DeletedDate)
        sSql.Append(", @" & FieldNames.CustomerPo)
        sSql.Append(", @" & FieldNames.SupplierPo)
        sSql.Append(", @" & FieldNames.FreightChargeId)
        sSql.Append(", @" & FieldNames.PaymentTermsId)
        sSql.Append(", @" & FieldNames.DateOrdered)
        sSql.Append(", @" & FieldNames.BillToCustomerId)
        sSql.Append(", @" & FieldNames.ShipOnDate)
        sSql.Append(", @" & FieldNames.BillToAddressId)
        sSql.Append(", @" & FieldNames.DeliverOnDate)
        sSql.Append(", @" & FieldNames.ShipToCustomerId)
        sSql.Append(", @" & FieldNames.TransportCompanyId)
        sSql.Append(", @" & FieldNames.ConfirmationNumber)
        sSql.Append(", @" & FieldNames.ShipToAddressId)
        sSql.Append(", @" & FieldNames.Notes)
        sSql.Append(", @" & FieldNames.OrderId)

        ' SCOPE_IDENTITY returns the identity created in this batch's scope, so the trailing
        ' SELECT reads the new key and its timestamp into @ReturnId and @ConcurTimeStamp, the two
        ' output parameters added later.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.MasterPurchaseOrderId & "= SCOPE_IDENTITY()")
        Dim insertCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)

        Return insertCommand
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        ' DB Regional Settings apply automatic conversion to international format when passing
        ' Date variables as object - EXCEPT WHEN CREATING DYNAMIC SQL!

        ' Assemble UPDATE portion of the sql statement
        Dim sSql As New Text.StringBuilder

        ' The SET list comes from the base class's SaveRecordUpdateSQLGet.
        sSql.Append("UPDATE " & TABLE_NAME & " SET ")
        sSql.Append(Me.SaveRecordUpdateSQLGet)
        ' The WHERE clause matches on the key held in OldId and on the timestamp held since
        ' loading. If another save changed the timestamp, no row matches and SaveRecord returns
        ' RETRY.
        sSql.Append(" WHERE " & FieldNames.MasterPurchaseOrderId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reads the timestamp after the update. @ReturnId just echoes
        ' @WhereId, so the key in the row is unchanged.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.MasterPurchaseOrderId & "=@WhereId")

        Dim updateCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId is OldId rather than ID, so the row is found under the key it was loaded with
        ' even if ID was changed afterwards.
        myDb.AddInParameter(updateCommand, "WhereId", DbType.Int32, OldId)

        Return updateCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' One input parameter is added per insert column, each read through its property, so the
        ' trimmed strings and the current key values are sent.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.MasterPurchaseOrderNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.InvoiceNumber, DbType.String, Me.InvoiceNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.SourceFacilityId, DbType.Int32, Me.SourceFacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.SupplierId, DbType.Int32, Me.SupplierId)
        ' DeletedDate is sent as it is, so an active record writes EmptyDateValue rather than
        ' NULL.
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerPo, DbType.String, Me.CustomerPo)
        myDb.AddInParameter(myDbCommand, FieldNames.SupplierPo, DbType.String, Me.SupplierPo)
        myDb.AddInParameter(myDbCommand, FieldNames.FreightChargeId, DbType.Int32, Me.FreightChargeId)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentTermsId, DbType.Int32, Me.PaymentTermsId)
        myDb.AddInParameter(myDbCommand, FieldNames.DateOrdered, DbType.DateTime, Me.DateOrdered)
        myDb.AddInParameter(myDbCommand, FieldNames.BillToCustomerId, DbType.Int32, Me.BillToCustomerId)
        myDb.AddInParameter(myDbCommand, FieldNames.ShipOnDate, DbType.DateTime, Me.ShipOnDate)
        myDb.AddInParameter(myDbCommand, FieldNames.BillToAddressId, DbType.Int32, Me.BillToAddressId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeliverOnDate, DbType.DateTime, Me.DeliverOnDate)
        myDb.AddInParameter(myDbCommand, FieldNames.ShipToCustomerId, DbType.Int32, Me.ShipToCustomerId)
        myDb.AddInParameter(myDbCommand, FieldNames.TransportCompanyId, DbType.Int32, Me.TransportCompanyId)
        myDb.AddInParameter(myDbCommand, FieldNames.ConfirmationNumber, DbType.String, Me.ConfirmationNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.ShipToAddressId, DbType.Int32, Me.ShipToAddressId)
        myDb.AddInParameter(myDbCommand, FieldNames.Notes, DbType.String, Me.Notes)
        myDb.AddInParameter(myDbCommand, FieldNames.OrderId, DbType.Int32, Me.OrderId)

        ' The timestamp parameter is added on the SqlCommand directly, so the command has to be a
        ' SqlClient command or the cast fails. An insert only receives a value here, while an
        ' update also sends the loaded value for its WHERE test.
        Dim outputParameter As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            outputParameter.Direction = ParameterDirection.Output
        Else
            outputParameter.Direction = ParameterDirection.InputOutput
            outputParameter.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is an Int32 output parameter. SaveRecord reads it after an insert to fill the
        ' key column.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    '*****************************************************************************
    ' Function: ValidateRecord
    ' Purpose: Carries out validation procedures before committing data to 
    '           database. 
    ' Accepts:
    ' Returns: 
    '
    ' NOTES: If a referenced object is required for data rule validation, 
    '        then set an instance of this object with SetReferenceObject
    '*****************************************************************************
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Collects every field problem instead of stopping at the first, so one save reports all
        ' missing fields.
        Dim results As New List(Of IValidateRecordResult)

        ' Only null or empty is tested. The setter trims, so spaces alone cannot pass through it,
        ' but a value applied through RecordData is not trimmed.
        If String.IsNullOrEmpty(Me.MasterPurchaseOrderNumber) Then
            results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Number must be specified."))
        End If
        ' These checks compare with 0. The -1 default that mDataTableInit gives these columns is
        ' not 0, so for an untouched new record they add nothing, and only the facility or
        ' supplier test below reports.
        If Me.SourceFacilityId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.SourceFacilityId, "Source Facility must be specified."))
        End If
        If Me.SupplierId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.SupplierId, "Supplier must be specified."))
        End If
        If Me.FreightChargeId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.FreightChargeId, "Freight Charge must be specified."))
        End If
        If Me.PaymentTermsId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.PaymentTermsId, "Payment Terms must be specified."))
        End If
        If Me.BillToCustomerId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.BillToCustomerId, "Bill To Customer must be specified."))
        End If
        If Me.BillToAddressId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.BillToAddressId, "Bill To Address must be specified."))
        End If
        If Me.ShipToCustomerId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.ShipToCustomerId, "Ship To Customer must be specified."))
        End If
        If Me.TransportCompanyId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.TransportCompanyId, "Transport Company must be specified."))
        End If
        If Me.ShipToAddressId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.ShipToAddressId, "Ship To Address must be specified."))
        End If
        If Me.OrderId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.OrderId, "Order must be specified."))
        End If

        ' A message is added when both ids are 0 or less, and its wording depends on the
        ' UsePurchaseOrderGroups registry setting. Example: SourceFacilityId -1 and SupplierId 0
        ' produce two supplier entries, one from the zero check above and one from here.
        If SourceFacilityId <= 0 AndAlso SupplierId <= 0 Then
            If Registry.AppReg(mSysArgs).UsePurchaseOrderGroups = True Then
                results.Add(New ValidateRecordResult(FieldNames.SupplierId, "Source Facility Or Supplier must be specified."))
            Else
                results.Add(New ValidateRecordResult(FieldNames.SupplierId, "Supplier must be specified."))
            End If
        End If

        ' An empty list means the record passed. SaveRecord then adds the database checks to the
        ' same list.
        Return results
    End Function

    '*****************************************************************************
    ' Function: ValidateRecordUsingDatabase
    ' Purpose: Carries out validation procedures before committing data to
    '          database.
    ' Accepts: errors list
    ' Returns: 
    '*****************************************************************************
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Counts other rows with the same number: the filter is cleared, the number must be equal
        ' and the key must differ from this record's. Because the default DeletedDate parameter is
        ' cleared, soft-deleted rows also count, which is why the message points to reactivation.
        Dim args As New FilterArguments
        Dim errMsg As IValidateRecordResult

        With args
            .ClearFilterParameters()
            .MasterPurchaseOrderNumber = Me.MasterPurchaseOrderNumber
            ' For a new record ID is 0, so no stored row is excluded. For an existing record its
            ' own row is left out, so saving it again with the same number does not collide with
            ' itself.
            .Id("<>") = CInt(Me.ID)
        End With
        If Me.RecordCount(args) > 0 Then
            errMsg = New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary.")
            errors.Add(errMsg)
        End If

        ' The concurrency test runs on every local save, including inserts, and its message is
        ' keyed as ConcurTimeStamp so it appears against that field.
        If Not Me.IsTimeStampCurrent() Then
            errMsg = New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage)
            errors.Add(errMsg)
        End If


    End Sub

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The length test lets a class without a timestamp column skip the check. Here the
        ' constant is set, so the database comparison always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            'TEST AGAINST THE DATABASE CURRENT TIMESTAMP
            Dim filterArgs As New FilterArguments()

            With filterArgs
                .ClearFilterParameters()
                ' The filter uses OldId, the key the row was loaded under, together with the held
                ' timestamp, and the base overload decides whether such a row still exists.
                .Id = CInt(Me.OldId)
                .ConcurTimeStamp = Me.ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If

    End Function
    '*****************************************************************************
    ' Function: DeleteRecord
    ' Purpose: Remove a record from the Database
    ' Accepts: Primary key(s)
    ' Returns: 
    ' Note: Must implement a consultation process by checking any child 
    '       items before allowing delete.
    '*****************************************************************************
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Convert the Value to its expected type (PK is always an INTEGER)
        If value.Equals(0) Then
            ' value.Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" passes
            ' this test and is then refused by OpenRecord's CInt check instead.
            Return New MethodResult(IMethodResult.MethodResultStatus.zalbeRexFail, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.MasterPurchaseOrderId & " has not been specified.")
        End If

        Dim methResult As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfWebService, ISystemArguments.ClientTypeIndex.WcfWebClient

                methResult = New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings, and no local open,
                ' dependency check or child deletion runs in this branch.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)
                    methResult.Result = IMethodResult.MethodResultStatus.zalbeRexOK
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.zalbeRexError
                End If
                Return methResult
            Case Else

                ' Local steps in order: open the record, return OK if it is already deleted, check
                ' blocking children, delete the removable children, delete the row, then audit and
                ' broadcast.
                Try

                    ' Populate the object
                    methResult = Me.OpenRecord(value)

                    ' 2* If record has been prevously marked as deleted then return OK as it has already
                    ' 	 been deleted.
                    If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                        Return methResult
                    ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.zalbeRexOK)
                    End If

                    'DO NOT PERFORM ASSOCIATED DELETIONS HERE.  THIS IS TO BE DONE AS A POST TASK

                    ' 3* Check to see whether the delete operation is OK (no Error, warnings based on ignoreWarnings setting)
                    methResult = Me.DeleteRecordOK(value, True)
                    If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                        Return methResult
                    End If

                    ' 5* Chk for any children and delete first.
                    methResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
                        Return methResult
                    End If
                    ' DELETE SELF 
                    Dim filterArgs As New MasterPurchaseOrder.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With
                    ' The base class builds the delete command from a key-only filter, and the
                    ' Using block disposes it after execution.
                    Using deleteCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                    End Using
                    'FLAG AS DELETED
                    Me.RecordIsDeleted = True
                    ' The audit is written only after the row command has run, and the broadcast
                    ' follows it.
                    Me.DeleteRecordAudit()  'deletes related audit records
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.zalbeRexOK)

                Catch ex As Exception

                    ' SqlException number 547 is passed to the foreign-key message builder; every
                    ' other exception returns a generic error that quotes ex.Message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Master Purchase Order' Record: " & ex.Message, ex)
                    End If

                End Try

        End Select

    End Function

    '*****************************************************************************
    ' Function: DeleteRecordOK
    ' Purpose: Checks for any dependencies which would prevent object
    '          from being deleted.
    ' Accepts: Primary key
    ' Returns: True\False
    '
    ' NOTES: This code to be edited to meet the business objects 'view' of dependencies
    ' DeleteRecordOK is used to DEFINE how many instances of the classes are
    ' constraining
    ' deletion of this object
    '*****************************************************************************
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Fail, so any early return below already carries a failing status
        ' together with whatever message was collected.
        Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.zalbeRexFail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfWebService, ISystemArguments.ClientTypeIndex.WcfWebClient

                ' The provider fills ErrorMessage and WarningMessage, and its answer alone decides
                ' the status.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methResult.ErrorMessage, methResult.WarningMessage, ignoreWarnings) Then
                    methResult.Result = IMethodResult.MethodResultStatus.zalbeRexOK
                Else
                    'PASS BACK PROVIDERS ERROR 
                    methResult.Result = IMethodResult.MethodResultStatus.zalbeRexFail ' delete already flagged as not allowed
                End If
                Return methResult

            Case Else

                ' Determines if criteria are such that object may be deleted.
                'e.g. Cannot delete if children are in existence

                ' Dependency 
                Dim className As String = ClassNameAsWords


                'Check field: InwardsReceiptId, Error Level: zalbeRexNoDel
                Dim receiptClass As New InwardsReceipt(mSysArgs, mDbTransaction)
                ' Counts receipts linked to this key, passing Now in the date slot that this
                ' class's own RecordCountBy... helpers use as a DeletedDate '>=' cutoff. Any count
                ' above zero adds a line to ErrorMessage, and that line blocks the delete.
                Dim RecordsAffected As Integer = receiptClass.RecordCountByMasterPurchaseOrderId(CInt(value), Now)
                If RecordsAffected > 0 Then
                    methResult.ErrorMessage &= className & " is currently assigned to " & RecordsAffected & " " & receiptClass.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If
                Dim poProductClass As New MasterPurchaseOrderPurchasedProduct(mSysArgs, mDbTransaction)
                ' Purchased products are checked the same way. Example: 3 receipts and 0 products
                ' give one message line naming 3 records.
                Dim recordsAffected2 As Integer = poProductClass.RecordCountByMasterPurchaseOrderId(CInt(value), Now)
                If recordsAffected2 > 0 Then
                    methResult.ErrorMessage &= className & " is currently assigned to " & recordsAffected2 & " " & poProductClass.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                ' Any error text returns the Fail result prepared at the start.
                If Len(methResult.ErrorMessage) > 0 Then
                    Return methResult
                End If

                ' With warnings ignored, OK is returned as soon as no errors were found.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.zalbeRexOK)
                End If

                If Len(methResult.WarningMessage) > 0 Then
                    Return methResult
                End If

                methResult.Result = IMethodResult.MethodResultStatus.zalbeRexOK
                Return methResult
        End Select

    End Function

    '*****************************************************************************
    ' Function: DeleteRecords
    ' Purpose: Mark Records Deleted Date with time of delete 
    ' Accepts: ID (Primary key)
    ' Returns: Database row
    '
    ' NOTES: if EnforeDelete Remove dependent records
    '*****************************************************************************
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A new instance built from the system arguments only, without this object's transaction,
        ' is passed to the base overload.
        Return DeleteRecordsByIds(New MasterPurchaseOrder(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    '*****************************************************************************
    ' Function: Delete All Records
    ' Purpose: Delete All records from the Class table, Deleted or not
    ' Accepts: N\A
    ' Returns: Number records affected
    ' NOTES: DOES NOT BROADCAST EVENTS
    '*****************************************************************************
    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' The filter is passed as constructed, so it still carries the default DeletedDate
        ' parameter from its constructor; broadcasting is off and warnings are not ignored.
        Dim filterArgs As New FilterArguments()

        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    '*****************************************************************************
    ' Func: DeleteChildren
    ' Purpose: Deletes child tables.
    ' Accepts: Primary key
    ' Returns:
    '
    ' NOTE: LEAVE AS PLACEHOLDER MUST BE USED TO RECURSIVELY DELETE CHIL OBJECTS
    '       AS CODE CHANGES.
    '*****************************************************************************
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Three child kinds are deleted in a fixed order, each through a new instance that shares
        ' the transaction and copies EnforceDelete. The first failure returns at once, and an
        ' exception becomes an error result.
        Dim methResult As IMethodResult

        'TO DELETE CHILDREN -
        'THE EnforceDelete FLAG IS ALSO INTERROGATED BUT IT REALLY SERVES AS A 
        'DOUBLE CHECK AS THE FLAG WOULD HAVE BEEN CHECKED IN THE DeleteRecordOK STAGE

        Try

            'NOTE THAT DeleteAudit IS CALLED AS PART OF THE DeleteRecord() 

            methResult = (New MasterPurchaseOrderHandlingUnitSummary(Me.mSysArgs, Me.mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByMasterPurchaseOrderId(CInt(value), broadCastEvents, ignoreWarnings)
            ' Every child call receives CInt(value), so the key has to be convertible to Integer.
            If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then Return methResult

            methResult = (New MasterPurchaseOrderOperationalCost(Me.mSysArgs, Me.mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByMasterPurchaseOrderId(CInt(value), broadCastEvents, ignoreWarnings)
            If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then Return methResult

            methResult = (New MasterPurchaseOrderPalletTypeSummary(Me.mSysArgs, Me.mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByMasterPurchaseOrderId(CInt(value), broadCastEvents, ignoreWarnings)
            If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then Return methResult

            ' Receipts and purchased products are not deleted here; DeleteRecordOK refuses the
            ' whole delete while any exist.
            Return New MethodResult(IMethodResult.MethodResultStatus.zalbeRexOK)

        Catch ex As Exception
            methResult = New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try

        Return methResult

    End Function

    Private Function GetDeleteFilterArguments() As MasterPurchaseOrder.FilterArguments
        ' The default DeletedDate parameter is kept unless EnforceDelete is on. When it is on, the
        ' parameter is cleared so the caller's key alone selects rows.
        Dim filterArgs As New MasterPurchaseOrder.FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    '*****************************************************************************
    ' Function: DeleteRecordBy...   methods
    ' Purpose: Delete any record for the given field value(s)
    ' Accepts:	value
    ' Returns:
    ' Correspond with Index CreateLocalMethods
    '*****************************************************************************
    Public Function DeleteRecordsBySourceFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Each DeleteRecordsBy... method uses the same shared filter and adds one foreign-key
        ' value, so EnforceDelete decides whether soft-deleted orders are included.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SourceFacilityId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SupplierId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByFreightChargeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FreightChargeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPaymentTermsId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentTermsId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByBillToCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.BillToCustomerId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByBillToAddressId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.BillToAddressId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByShipToCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ShipToCustomerId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TransportCompanyId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByShipToAddressId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ShipToAddressId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region "SoftDelete Structure Methods"
    '*****************************************************************************
    ' Sub: ReActivateRecord, ReActivateChildRecords
    ' Purpose: Reactivates a softdeleted record and any child records which have 
    '           been DeletedDate
    ' Accepts: Id, softDeletedDatetime
    ' Returns: 
    '*****************************************************************************
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Called with the ID (Primary Key) of the parent object, reactivates what ever was DeletedDate
        'PRIOR TO DELETEING THIS RECORD
        'REACTIVATE TH OBJECT BY PLACING IT IN ACTIVE LIST - SETTING REQUIRED RECORDS TO EMPTYDATe


        Dim datObject As MasterPurchaseOrder = Nothing
        ' Reactivation works on a separate instance, so this object's own row is left unchanged.
        Dim methResult As IMethodResult
        Dim softDeletedDatetime As Date

        'THE PROPRETY NAME IS THE OBJECTS ROW DeletedDate FIELD NAME
        If Len(FieldNames.DeletedDate) = 0 Then Exit Sub

        'OPEN THE OBJECT AS A NORMAL BUSINESS OBJECT 
        datObject = New MasterPurchaseOrder(mSysArgs, mDbTransaction)

        ' An open failure throws instead of returning a result, so callers of ReActivateRecord
        ' have to catch exceptions.
        methResult = datObject.OpenRecord(value)
        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
            Throw New ApplicationException(methResult.ErrorMessage)
        End If
        'RECORD the DeletedDateTime FOR PROCESSING THE CHILD OBJECTS
        'DeletedDateTime retains the deleted date - subtract 1 minute
        softDeletedDatetime = datObject.DeletedDate.AddMinutes(-1)

        ' The cutoff taken just before this line is one minute earlier than the stored
        ' DeletedDate, so children deleted a moment before the parent still fall on or after it; a
        ' parent deleted at 10:30:00 gives a 10:29:00 cutoff. Assigning EmptyDateValue through the
        ' property also clears the deleted flag.
        datObject.DeletedDate = EmptyDateValue
        ' THE FOLLOWING SAVERECORD OPERATION WILL TRIGGER AN AUDIT RECORD FOR THE RECOVERY
        methResult = datObject.SaveRecord()
        ' The save runs the full validation, including the uniqueness and timestamp checks, so
        ' reactivation fails if another active record now uses the number.
        If methResult.Result <> IMethodResult.MethodResultStatus.zalbeRexOK Then
            Throw New ApplicationException(methResult.ErrorMessage)
        End If
        'SOFT DELETE OF CHILDREN
        ReActivateChildRecords(value, softDeletedDatetime)

    End Sub

    '*****************************************************************************
    ' Sub: ReActivateChildRecords
    ' Purpose: Recursive method, calling functions ReActivateRecord to perform 
    '           record level validation.
    ' Accepts: Id, softDeletedDatetime
    ' Returns: 
    '*****************************************************************************
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' CODE NOTE:  only second level dependents with current class as the only parent are re activated here
        ' Deeper level children are reactivated by the called methods checks for children

        'ENTER ReActivateChildRecords... for each child table(class)
        With New InwardsReceipt(mSysArgs, mDbTransaction)
            ' Five child kinds are reactivated, each child through its own ReActivateRecord, which
            ' repeats the same pattern for its own children.
            Dim lst As List(Of InwardsReceipt) = .ListAsInwardsReceiptsByMasterPurchaseOrderId(CInt(value), originalDeletedDate)
            For Each datObject As InwardsReceipt In lst
                datObject.ReActivateRecord(datObject.ID)
            Next
        End With
        'ENTER ReActivateChildRecords... for each child table(class)
        With New MasterPurchaseOrderHandlingUnitSummary(mSysArgs, mDbTransaction)
            Dim lst As List(Of MasterPurchaseOrderHandlingUnitSummary) = .ListAsMasterPurchaseOrderHandlingUnitSummarysByMasterPurchaseOrderId(CInt(value), originalDeletedDate)
            For Each datObject As MasterPurchaseOrderHandlingUnitSummary In lst
                datObject.ReActivateRecord(datObject.ID)
            Next
        End With
        'ENTER ReActivateChildRecords... for each child table(class)
        With New MasterPurchaseOrderOperationalCost(mSysArgs, mDbTransaction)
            Dim lst As List(Of MasterPurchaseOrderOperationalCost) = .ListAsMasterPurchaseOrderOperationalCostsByMasterPurchaseOrderId(CInt(value), originalDeletedDate)
            For Each datObject As MasterPurchaseOrderOperationalCost In lst
                datObject.ReActivateRecord(datObject.ID)
            Next
        End With
        'ENTER ReActivateChildRecords... for each child table(class)
        With New MasterPurchaseOrderPalletTypeSummary(mSysArgs, mDbTransaction)
            Dim lst As List(Of MasterPurchaseOrderPalletTypeSummary) = .ListAsMasterPurchaseOrderPalletTypeSummarysByMasterPurchaseOrderId(CInt(value), originalDeletedDate)
            For Each datObject As MasterPurchaseOrderPalletTypeSummary In lst
                datObject.ReActivateRecord(datObject.ID)
            Next
        End With
        'ENTER ReActivateChildRecords... for each child table(class)
        With New MasterPurchaseOrderPurchasedProduct(mSysArgs, mDbTransaction)
            Dim lst As List(Of MasterPurchaseOrderPurchasedProduct) = .ListAsMasterPurchaseOrderPurchasedProductsByMasterPurchaseOrderId(CInt(value), originalDeletedDate)
            For Each datObject As MasterPurchaseOrderPurchasedProduct In lst
                datObject.ReActivateRecord(datObject.ID)
            Next
        End With
    End Sub

#End Region

#End Region

#Region "CUSTOM:  Custom_Structural_Code"

#End Region  'CUSTOM CODE

#Region "***CUSTOM_CODE First column with date datatype added programatically using LinkAdd"
    '*****************************************************************************
    ' Function: MasterPurchaseOrders
    ' Purpose: Gets a collection of Objects of this type, of a given description as defined by the 
    ' LinkObject for FieldName
    '*****************************************************************************

    Public Function MasterPurchaseOrders() As IQueryable(Of MasterPurchaseOrder)
        ' A fresh filter brings the default DeletedDate parameter, so the result follows that
        ' default restriction.
        Return MasterPurchaseOrders(New FilterArguments)
    End Function

    Private Function MasterPurchaseOrders(ByVal filterArgs As IFilterArguments) As IQueryable(Of MasterPurchaseOrder)
        Dim datObjects As New List(Of MasterPurchaseOrder)
        Dim dsSql As String
        Dim whereSql As String = ""

        ' The full-row SELECT is used so that each row can populate a complete object; the WHERE
        ' text comes from the filter inside CreateCommand.
        dsSql = FieldNames.OpenRecordSelect
        Dim dTable As DataTable
        Using selectCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, dsSql, whereSql)
            dTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)
        End Using
        For Each dR As DataRow In dTable.Rows
            Dim datObject As New MasterPurchaseOrder(mSysArgs, mDbTransaction)
            ' Each row fills a new instance sharing this object's system arguments and
            ' transaction.
            datObject.OpenRecordByDataRow(dR)
            datObjects.Add(datObject)
        Next

        ' AsQueryable over an array gives LINQ-to-objects, so further queries on the result run
        ' over the loaded objects, not the database.
        Return datObjects.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim listSQL As String
        Dim orderBySQL As String
        Dim additionalSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfWebService, ISystemArguments.ClientTypeIndex.WcfWebClient

                ' WCF clients get the table from the provider, and the OptionalStringArgument
                ' check below does not apply to them.
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                ' Only an empty OptionalStringArgument is supported locally; any other value
                ' throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSQL = LIST_SQL
                        orderBySQL = LIST_SQL_ORDER_BY
                        additionalSql = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter's parameters and passed to CreateCommand
                ' with the list SQL and the ordering.
                Dim sSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using listCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, sSql, orderBySQL, additionalSql)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, listCommand)
                End Using
        End Select
        Return datTable


    End Function


    '*****************************************************************************
    ' Function: FetchListForComboControl
    ' Purpose: retrieve a list of rows based on an iFilterArguments object,
    '          the returned values are sorted
    ' Accepts: arguments object
    ' Returns: Datatable
    '*****************************************************************************
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        'NOTE:  All aliases must be unique.  Field names MUST use aliases if combo displaymember contains
        'more than one fieldname from the class being listed.

        Dim whereSQL As String
        Dim listSQL As String
        Dim orderBySQL As String
        Dim additionalSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                additionalSql = ""
                orderBySQL = ""
                ' ID comes first and Number second, which are the aliases a combo control expects;
                ' orderBySQL is then set to sort by number ascending.
                listSQL = "SELECT " & _
                        " " & TABLE_NAME & "." & FieldNames.Id & " As [ID], " & _
                        TABLE_NAME & "." & FieldNames.MasterPurchaseOrderNumber & " AS [Number] FROM " & TABLE_NAME

                orderBySQL = " ORDER BY " & TABLE_NAME & "." & FieldNames.MasterPurchaseOrderNumber & " ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the assembled query.
        Return FetchListForComboControl(filterArgs, listSQL, whereSQL, orderBySQL, additionalSql)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Uniqueness inside the table is judged on the number alone, after GetMappedFieldNames
        ' translates it to the table's own column names.
        Dim newUniquesKeys() As String = {DISPLAY_FIELDNAME}
        newUniquesKeys = GetMappedFieldNames(newUniquesKeys)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, newUniquesKeys)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' An empty orderBySql makes the overload below fall back to newest-first ordering.
        Return FetchList(filterArgs, orderBySql)
    End Function

    '*****************************************************************************
    ' Function: FetchList 
    ' Purpose: retrieve a datatable with modified column headings
    ' Accepts:
    ' Returns:
    '*****************************************************************************
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        'Note OVERRIDE BASE EVES (1)Lookup field Aliases must be unique! 
        'Note ID field must include the table name in the fetch list.

        Dim whereSql As String
        Dim listSQL As String
        Dim additionalSql As String

        'NOTE THAT ID IS REQUIRED TO BE RETURNED IN THE FIRST COL OF ANY dATAtABLE used 
        'to load combo controls. 'AS [ID], 'AS [Number], 

        If filterArgs Is Nothing Then filterArgs = New MasterPurchaseOrder.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                additionalSql = ""
                ' Every lookup uses an INNER JOIN, so an order whose facility, supplier, freight
                ' charge, terms, either customer, transport company or order key has no matching
                ' row is left out of the list. Customer is joined twice, with the second instance
                ' aliased Customer_1 for the ship-to customer.
                listSQL = "SELECT " & _
                       "[dbo].[MasterPurchaseOrder].MasterPurchaseOrderId AS [ID], " & _
                       "CAST ([dbo].[MasterPurchaseOrder].MasterPurchaseOrderNumber AS INTEGER) AS [Number], " & _
                        "[dbo].[MasterPurchaseOrder].InvoiceNumber AS [Invoice Number], " & _
                       "dbo.Facility.FacilityId, " & _
                       "dbo.Facility.FacilityDescription AS [Source Facility], " & _
                       "dbo.Supplier.SupplierId, " & _
                       "dbo.Supplier.SupplierDescription AS [Supplier], " & _
                       "[dbo].[MasterPurchaseOrder].DeletedDate AS [Deleted Date], [dbo].[MasterPurchaseOrder].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[MasterPurchaseOrder].CustomerPO AS [Customer PO], [dbo].[MasterPurchaseOrder].SupplierPO AS [Supplier PO], " & _
                       "dbo.FreightCharge.FreightChargeId, " & _
                       "dbo.FreightCharge.FreightChargeDescription AS [Freight Charge], " & _
                       "dbo.PaymentTerms.PaymentTermsId, " & _
                       "dbo.PaymentTerms.PaymentTermsCode AS [Payment Terms], " & _
                       "[dbo].[MasterPurchaseOrder].DateOrdered AS [Date Ordered], " & _
                       "dbo.Customer.CustomerID, " & _
                       "dbo.Customer.CustomerDescription AS [Bill To Customer], " & _
                       "[dbo].[MasterPurchaseOrder].ShipOnDate AS [Ship On Date], " & _
                       "[dbo].[MasterPurchaseOrder].DeliverOnDate AS [Deliver On Date], " & _
                       "Customer_1.CustomerID AS ShipToCustomerId, " & _
                       "Customer_1.CustomerDescription AS [Ship To Customer], " & _
                       "dbo.TransportCompany.TransportCompanyId, " & _
                       "dbo.TransportCompany.TransportCompanyDescription AS [Transport Company], " & _
                       "[dbo].[MasterPurchaseOrder].ConfirmationNumber AS [Confirmation Number], " & _
                       "[dbo].[MasterPurchaseOrder].Notes AS [Notes], " & _
                       "[dbo].[Order].OrderNumber AS [Order Number] " & _
                       "FROM [dbo].[MasterPurchaseOrder] " & _
                       " INNER JOIN dbo.Facility ON [dbo].[MasterPurchaseOrder].[SourceFacilityId] = dbo.Facility.[FacilityId] " & _
                       "INNER JOIN dbo.Supplier ON [dbo].[MasterPurchaseOrder].[SupplierId] = dbo.Supplier.[SupplierId] " & _
                       "INNER JOIN dbo.FreightCharge ON [dbo].[MasterPurchaseOrder].[FreightChargeId] = dbo.FreightCharge.[FreightChargeId] " & _
                       "INNER JOIN dbo.PaymentTerms ON [dbo].[MasterPurchaseOrder].[PaymentTermsId] = dbo.PaymentTerms.[PaymentTermsId] " & _
                       "INNER JOIN dbo.Customer ON [dbo].[MasterPurchaseOrder].[BillToCustomerId] = dbo.Customer.[CustomerID] " & _
                       "INNER JOIN dbo.Customer AS Customer_1 ON [dbo].[MasterPurchaseOrder].[ShipToCustomerId] = Customer_1.[CustomerID] " & _
                       "INNER JOIN dbo.TransportCompany ON [dbo].[MasterPurchaseOrder].[TransportCompanyId] = dbo.TransportCompany.[TransportCompanyId] " & _
                       "INNER JOIN dbo.[Order] ON dbo.[Order].OrderId = dbo.MasterPurchaseOrder.OrderId"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select


        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' With no order given, results sort by key descending, which puts the most recently
        ' inserted orders first.
        If String.IsNullOrWhiteSpace(orderBySql) Then
            orderBySql = " ORDER BY " & FieldNames.MasterPurchaseOrderId & " DESC"
        End If

        Return FetchList(filterArgs, listSQL, whereSql, orderBySql, additionalSql)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfWebService, ISystemArguments.ClientTypeIndex.WcfWebClient
                ' Named datasets exist only through the provider. Locally every fetchName throws,
                ' because the inner Select has only a Case Else.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select

    End Function

    '*****************************************************************************
    ' Function: PerformGenericOperation
    ' Purpose: Performs a generic operation against the object
    ' Accepts: methodName - specified name of utility method
    '          szData - XML data string carrying args or data for processing
    '          errmsg - return error message
    ' Returns: True\False
    '*****************************************************************************
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfWebService, ISystemArguments.ClientTypeIndex.WcfWebClient
                ' Locally every methodName returns False with a message in errmsg, so WCF clients
                ' are the only ones served by this method.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    '*****************************************************************************
    ' Function: PerformGenericOperation
    ' Purpose: Performs a generic operation against the object
    ' Accepts: fetchName - specified name of utility method
    '          dataSet - XML data string carrying args or data for processing
    '          errmsg - return error message
    ' Returns: True\False
    '*****************************************************************************
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfWebService, ISystemArguments.ClientTypeIndex.WcfWebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        ' Like the string overload, this returns False with a message locally for
                        ' every fetchName.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select


    End Function

    Public Function ListAsMasterPurchaseOrders() As List(Of MasterPurchaseOrder)
        ' Passes Nothing as the filter, unlike MasterPurchaseOrders(), which passes a new filter
        ' carrying the default DeletedDate parameter.
        Return ListAsMasterPurchaseOrders(Nothing)
    End Function

    Private Function ListAsMasterPurchaseOrders(ByVal filterArgs As IFilterArguments) As List(Of MasterPurchaseOrder)
        Dim datObjects As New List(Of MasterPurchaseOrder)
        Dim dsSql As String
        Dim whereSql As String = ""

        dsSql = FieldNames.OpenRecordSelect

        Dim dTable As DataTable
        Using selectCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, dsSql, whereSql)
            dTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectCommand)
        End Using
        For Each dR As DataRow In dTable.Rows
            Dim datObject As New MasterPurchaseOrder(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(dR)
            datObjects.Add(datObject)
        Next

        ' Returns a List instead of an IQueryable, so callers can add or remove items directly.
        Return datObjects

    End Function

    '*****************************************************************************
    ' Function: SourceFacilityId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        ' The caller's date is set with '>=' and the key with '=', so orders whose DeletedDate is
        ' on or after that date are returned for the given facility.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    ''' <summary>
    ''' The same filter is used as the object list above but returned as a DataTable; for WCF
    ''' clients ListAsDataTable sends it to the provider.
    ''' </summary>
    Public Function ListAsDataTableBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' The same filter again, loaded into full objects through ListAsMasterPurchaseOrders.
    ''' </summary>
    Public Function ListAsMasterPurchaseOrdersBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    ''' <summary>
    ''' The same filter, shaped for a combo box with ID and Number columns.
    ''' </summary>
    Public Function FetchListForComboControlBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: SupplierId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: DeletedDate Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersByDeletedDate(ByVal value As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        ' Filters only on the DeletedDate cutoff, with no foreign key, so every order deleted on
        ' or after the value matches.
        filterArgs.DeletedDate(">=") = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersByDeletedDate(ByVal value As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: FreightChargeId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersByFreightChargeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableByFreightChargeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersByFreightChargeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlByFreightChargeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: PaymentTermsId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: BillToCustomerId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersByBillToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToCustomerId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableByBillToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToCustomerId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersByBillToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToCustomerId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlByBillToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToCustomerId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: BillToAddressId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersByBillToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToAddressId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableByBillToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToAddressId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersByBillToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToAddressId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlByBillToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToAddressId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: ShipToCustomerId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersByShipToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToCustomerId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableByShipToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToCustomerId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersByShipToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToCustomerId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlByShipToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToCustomerId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: TransportCompanyId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: ShipToAddressId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersByShipToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToAddressId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableByShipToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToAddressId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersByShipToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToAddressId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlByShipToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToAddressId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: OrderId Methods
    ' Purpose: Retrieve a Filtered list of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: List of objects, Dataset
    '*****************************************************************************
    Public Function MasterPurchaseOrdersByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId = value
        Return MasterPurchaseOrders(filterArgs)
    End Function
    Public Function ListAsDataTableByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsMasterPurchaseOrdersByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of MasterPurchaseOrder)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId = value
        Return ListAsMasterPurchaseOrders(filterArgs)
    End Function
    Public Function FetchListForComboControlByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: SourceFacilityId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId = value
        ' Counts with the same filter as the list helpers, through the base RecordCount, without
        ' loading any rows.
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: SupplierId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: DeletedDate Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        ' Counts on the DeletedDate cutoff alone, like ListAsDataTableByDeletedDate.
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: FreightChargeId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountByFreightChargeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FreightChargeId = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: PaymentTermsId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountByPaymentTermsId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentTermsId = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: BillToCustomerId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountByBillToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToCustomerId = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: BillToAddressId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountByBillToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BillToAddressId = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: ShipToCustomerId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountByShipToCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToCustomerId = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: TransportCompanyId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: ShipToAddressId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountByShipToAddressId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ShipToAddressId = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************************************************
    ' Function: OrderId Methods
    ' Purpose: Retrieve a Count of Objects for given Foreign Key value(s).
    '          
    ' Accepts: Index value(s)
    ' Returns: Count of objects
    '*****************************************************************************
    Public Function RecordCountByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderId = value
        Return RecordCount(filterArgs)
    End Function
#End Region  'CUSTOM CODE

#Region "Operational Costs and Purchased Products"

    Private Property IOperationalCostClass_ID() As Object Implements IOperationalCostClass.ID
        Get
            ' The interface's ID is routed to the class's own ID property, so DBNull keys read as
            ' 0 here too.
            Return ID
        End Get
        Set(ByVal value As Object)
            ID = value
        End Set
    End Property

    '*****************************************************************************
    ' Function: CostLinesExist
    ' Purpose: Checks whether an operational cost line matching the given row's
    '          rate and sundry cost type already exists for this order
    '*****************************************************************************
    Public Function CostLinesExist(ByVal compareWithRow As DataRow) As Boolean Implements IOperationalCostClass.CostLinesExist
        ' Builds a cost filter for this order and copies in only the rate and the sundry cost type
        ' from the given row. Column names are compared in lower case, and other columns are
        ' ignored. Example: a row with Rate 12.5 and SundryCostTypeId 4 asks whether a cost line
        ' with both values exists for this order.
        Dim filterArgs As New MasterPurchaseOrderOperationalCost.FilterArguments
        filterArgs.MasterPurchaseOrderId = CInt(ID)

        For Each columnValue As Tuple(Of DataColumn, Object) In Util.ZipColumnsAndValues(compareWithRow)
            Select Case columnValue.Item1.ColumnName.ToLower
                Case "rate"
                    ' CDec raises an error if the row's rate is DBNull or not numeric.
                    filterArgs.Rate = CDec(columnValue.Item2)
                Case "sundrycosttypeid"
                    filterArgs.SundryCostTypeId = CInt(columnValue.Item2)
            End Select
        Next

        ' When the row has neither column, the filter holds only the order key, so any cost line
        ' on the order counts.
        Return (New MasterPurchaseOrderOperationalCost(mSysArgs, mDbTransaction)).RecordExists(filterArgs)
    End Function

    Public Sub SetDbTransaction(ByVal tran As System.Data.Common.DbTransaction) Implements IOperationalCostClass.SetDbTransaction
        ' Casting to BaseBusinessClass calls the base method of the same name rather than this
        ' one, which keeps the method from calling itself.
        DirectCast(Me, BaseBusinessClass).SetDbTransaction(tran)
    End Sub

    '*****************************************************************************
    ' Function: FetchCostCalculationData
    ' Purpose: Retrieves cost calculation data for the given orders in batches
    '*****************************************************************************
    Public Function FetchCostCalculationData(ByVal masterPurchaseOrderIds As List(Of Integer)) As DataTable Implements IOperationalCostClass.FetchCostCalculationData
        Dim costData As New DataTable

        ' Duplicate ids are removed first, so each order is queried once. If InBatches yields
        ' groups of up to 1000, 2500 distinct ids become three queries of 1000, 1000 and 500.
        For Each batch As IEnumerable(Of Integer) In masterPurchaseOrderIds.Distinct().InBatches(1000)
            Dim costCalculation As New vw_MasterPurchaseOrderCostCalculation(mSysArgs, mDbTransaction)
            Dim filterArgs As New vw_MasterPurchaseOrderCostCalculation.FilterArguments
            filterArgs.MasterPurchaseOrderIds = batch.ToList()
            ' Each batch result is merged into one table; with no primary key on costData, Merge
            ' appends the rows.
            costData.Merge(costCalculation.ListAsDataTable(filterArgs))
        Next

        Return costData
    End Function

    Public Function FetchListForComboControlBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date, Optional ByVal includeNa As Boolean = False) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourceFacilityId = value
        ' With includeNa False this behaves like the two-argument overload; True routes the same
        ' filter to FetchListForComboControlIncNa.
        If includeNa Then
            Return FetchListForComboControlIncNa(filterArgs)
        Else
            Return FetchListForComboControl(filterArgs)
        End If
    End Function

    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date, Optional ByVal includeNa As Boolean = False) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        If includeNa Then
            Return FetchListForComboControlIncNa(filterArgs)
        Else
            Return FetchListForComboControl(filterArgs)
        End If
    End Function

    Public Function GetReceiptableProductIds() As List(Of Integer)
        ' Loads every purchased-product object for this order through the property, then keeps the
        ' distinct product ids.
        Return MasterPurchaseOrderPurchasedProducts.AsEnumerable().Select(Function(x) x.ProductId).Distinct().ToList()
    End Function

    '*****************************************************************************
    ' Function: GetAvailableProductQuantity
    ' Purpose: Ordered quantity less the packs already receipted for a product
    '          and pallet type
    '*****************************************************************************
    Public Function GetAvailableProductQuantity(ByVal productId As Integer, ByVal palletTypeId As Integer) As Decimal
        ' Reads the receipted view for this order, product and pallet type. With no rows it
        ' returns 0. Otherwise it sums Packs across the rows and subtracts the total from the
        ' Quantity in the first row; rows with Quantity 100 and Packs 30 and 20 give 50.
        Dim filterArgs As New vw_MasterPurchaseOrderReceipted.FilterArguments
        filterArgs.MasterPurchaseOrderId = CInt(ID)
        filterArgs.PalletTypeId = palletTypeId
        filterArgs.ProductId = productId

        Dim receiptedData As DataTable = (New vw_MasterPurchaseOrderReceipted(mSysArgs, MyBase.DbTransaction)).ListAsDataTable(filterArgs)
        If receiptedData.Rows.Count = 0 Then
            Return 0
        Else
            ' CInt rounds each Packs value and the Quantity to whole numbers before the
            ' subtraction, although the result is returned as Decimal.
            Dim packs As Integer = receiptedData.AsEnumerable().Sum(Function(x) CInt(x("Packs")))
            Dim quantity As Integer = CInt(receiptedData.AsEnumerable().ElementAtOrDefault(0)("Quantity"))
            Return quantity - packs
        End If
    End Function

    Public Function GetAvailablePalletTypeIds(ByVal productId As Integer) As List(Of Integer)
        ' Limits the purchased products to one product id and returns the distinct pallet types
        ' found for it.
        Return MasterPurchaseOrderPurchasedProducts.AsEnumerable().Where(Function(x) x.ProductId = productId).Select(Function(y) y.PalletTypeId).Distinct().ToList()
    End Function

    ''' <summary>
    ''' Both the command and the execution use the caller's trans argument, not mDbTransaction, so
    ''' the query runs outside this object's transaction when trans is Nothing.
    ''' </summary>
    Public Function GetPriceDataForProduct(ByVal productId As Integer, Optional ByVal trans As System.Data.Common.DbTransaction = Nothing) As DataTable
        Dim priceData As DataTable
        Dim filterArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
        filterArgs.MasterPurchaseOrderId = CInt(ID)
        filterArgs.ProductId = productId

        ' For each purchased-product line, subtracts the summed quantities of the purchase order
        ' lines joined to it from the ordered quantity, and returns the result with the price per
        ' unit. ISNULL turns an unmatched LEFT JOIN into 0.
        Dim listSql As String = "SELECT MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderId, MasterPurchaseOrderPurchasedProduct.ProductId, SUM(MasterPurchaseOrderPurchasedProduct.Quantity) - SUM(ISNULL(PurchaseOrderLine.Quantity, 0))" & vbCrLf & _
                                "AS Quantity, MasterPurchaseOrderPurchasedProduct.PricePerUnit, MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderPurchasedProductId" & vbCrLf & _
                                "FROM MasterPurchaseOrderPurchasedProduct LEFT OUTER JOIN" & vbCrLf & _
                                "PurchaseOrderLine ON MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderPurchasedProductId = PurchaseOrderLine.MasterPurchaseOrderPurchasedProductId"
        Dim groupBySql As String = "GROUP BY MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderId, MasterPurchaseOrderPurchasedProduct.ProductId, MasterPurchaseOrderPurchasedProduct.PricePerUnit, PurchaseOrderLine.Quantity," & vbCrLf & _
                                   "MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderPurchasedProductId"
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The GROUP BY text goes into the additional-SQL slot after an empty order-by, so it
        ' follows the WHERE clause.
        Using priceCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, trans, filterArgs, listSql, whereSql, "", groupBySql)
            priceData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, trans, priceCommand)
        End Using

        Return priceData
    End Function

    ''' <summary>
    ''' Returns receipted quantities less those already on purchase order lines, per
    ''' purchased-product line for this order, product and pallet type.
    ''' </summary>
    Public Function GetRemoveableQuantities(ByVal productId As Integer, ByVal palletTypeId As Integer) As DataTable
        Dim quantityData As DataTable
        Dim filterArgs As New MasterPurchaseOrderPurchasedProduct.FilterArguments
        filterArgs.MasterPurchaseOrderId = CInt(ID)
        filterArgs.ProductId = productId
        filterArgs.PalletTypeId = palletTypeId

        Dim listSql As String = "SELECT MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderId, MasterPurchaseOrderPurchasedProduct.ProductId, SUM(MasterPurchaseOrderPurchasedProduct.ReceiptedQuantity) - SUM(ISNULL(PurchaseOrderLine.Quantity, 0)) AS Quantity," & vbCrLf & _
                                "MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderPurchasedProductId" & vbCrLf & _
                                "FROM MasterPurchaseOrderPurchasedProduct LEFT OUTER JOIN" & vbCrLf & _
                                "PurchaseOrderLine ON MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderPurchasedProductId = PurchaseOrderLine.MasterPurchaseOrderPurchasedProductId"
        Dim groupBySql As String = "GROUP BY MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderId, MasterPurchaseOrderPurchasedProduct.ProductId, PurchaseOrderLine.Quantity," & vbCrLf & _
                                   "MasterPurchaseOrderPurchasedProduct.MasterPurchaseOrderPurchasedProductId"
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Nothing is passed as the transaction, so this reads outside any transaction this object
        ' holds.
        Using quantityCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Nothing, filterArgs, listSql, whereSql, "", groupBySql)
            quantityData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Nothing, quantityCommand)
        End Using

        Return quantityData
    End Function

    ''' <summary>
    ''' Counts distinct receipted packs per order, pallet type and product, filtered on this order's
    ''' key, the product and the pallet type. Default DeletedDate parameters are also added for the
    ''' receipt and receipt-pack tables.
    ''' </summary>
    Public Function GetRecalcData(ByVal productId As Integer, ByVal palletTypeId As Integer) As DataTable
        Dim recalcData As DataTable
        Dim filterArgs As New MasterPurchaseOrder.FilterArguments
        filterArgs.Id = CInt(ID)
        ' AddParameter keys these filters by table name, so they bind to the joined tables named
        ' in the list SQL.
        filterArgs.AddParameter("[dbo].[Pack]", "ProductID", productId)
        filterArgs.AddParameter("[dbo].[Pallet]", "PalletTypeId", palletTypeId)
        filterArgs.AddDefaultDeletedDateParameter("[dbo].[InwardsReceiptPack]", "DeletedDate")
        filterArgs.AddDefaultDeletedDateParameter("[dbo].[InwardsReceipt]", "DeletedDate")

        ' COUNT(DISTINCT Pack.PackID) counts a pack once even if it appears on several
        ' receipt-pack rows in a group.
        Dim listSql As String = "SELECT MasterPurchaseOrder.MasterPurchaseOrderId, Pallet.PalletTypeId, COUNT(DISTINCT Pack.PackID) AS ReceiptedQuantity, Pack.ProductID" & vbCrLf & _
                                "FROM InwardsReceipt INNER JOIN" & vbCrLf & _
                                "InwardsReceiptPack ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPack.InwardsReceiptId INNER JOIN" & vbCrLf & _
                                "MasterPurchaseOrder ON InwardsReceipt.MasterPurchaseOrderID = MasterPurchaseOrder.MasterPurchaseOrderId INNER JOIN" & vbCrLf & _
                                "Pack ON InwardsReceiptPack.PackId = Pack.PackID INNER JOIN" & vbCrLf & _
                                "Pallet ON InwardsReceiptPack.PalletId = Pallet.PalletId"
        Dim groupBySql As String = "GROUP BY MasterPurchaseOrder.MasterPurchaseOrderId, Pallet.PalletTypeId, Pack.ProductID"
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using recalcCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Nothing, filterArgs, listSql, whereSql, "", groupBySql)
            recalcData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Nothing, recalcCommand)
        End Using

        Return recalcData
    End Function

    '*****************************************************************************
    ' Function: FetchListForComboControlIncNa
    ' Purpose: As FetchListForComboControl, but also includes the N/A record (Id -1)
    '*****************************************************************************
    Public Function FetchListForComboControlIncNa(ByVal filterArgs As IFilterArguments) As DataTable
        Dim whereSQL As String
        Dim listSQL As String
        Dim orderBySQL As String
        Dim additionalSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                additionalSql = ""
                orderBySQL = ""
                listSQL = "SELECT " & _
                        " " & TABLE_NAME & "." & FieldNames.Id & " As [ID], " & _
                        TABLE_NAME & "." & FieldNames.MasterPurchaseOrderNumber & " AS [Number] FROM " & TABLE_NAME

                orderBySQL = " ORDER BY " & TABLE_NAME & "." & FieldNames.MasterPurchaseOrderNumber & " ASC"

            Case Else
                ' Unlike FetchListForComboControl, an unsupported argument here raises
                ' NotImplementedException.
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Appends OR MasterPurchaseOrderId = -1 to existing WHERE text, or starts a WHERE clause
        ' with that test. Because SQL binds AND tighter than OR, the -1 row is returned alongside
        ' any rows the plain AND conditions select.
        If whereSQL.Length > 0 Then
            whereSQL &= " OR MasterPurchaseOrderId = -1"
        Else
            whereSQL &= " WHERE MasterPurchaseOrderId = -1"
        End If

        Return FetchListForComboControl(filterArgs, listSQL, whereSQL, orderBySQL, additionalSql)
    End Function

#End Region

End Class
