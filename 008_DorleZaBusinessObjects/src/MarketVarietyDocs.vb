' Maps one row of [dbo].[MarketVarietyDocs] onto a business object held in mDataRow; the row ties
' a produce, variety, market, port, shipment type and customer to an import permit number, an
' expiry date and an additional declaration. Web and Service clients hand saves, deletes, lists
' and generic operations to mSysArgs.DalvaVanProvider. Other clients build SQL here and run it
' through Torvovia.Core.Data. A local save runs ValidateRecord, then ValidateRecordUsingDatabase
' for duplicates and timestamp currency, then an INSERT or a ConcurTimeStamp-guarded UPDATE that
' reads back the id and the new timestamp. The nested FilterArguments class supplies the typed
' filters the open, exists, count, list and delete-by helpers build.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient

''' <summary>
''' Each instance wraps one current row, mDataRow, and the column properties read and write that row
''' by column name. Two values steer saving: mbIsNew picks INSERT or UPDATE, and OldId is the key
''' that the UPDATE and the timestamp check target. Both must stay in step with the row whenever
''' AddNew, Clone, a save or RecordData replaces or reloads it.
''' </summary>
<DataContract>
Public Class MarketVarietyDocs
    Inherits Torvovia.Core.BaseBusinessClass

#Region " New"

    ''' <summary>
    ''' The four constructors forward their arguments unchanged to the matching base constructor and
    ''' add nothing of their own.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.new(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base NewCommon first, then sets the display name used in messages such as
    ''' DeleteRecord's "Unable to delete" text. It also sets the UsesDeletedDate flag, which matches
    ''' the DeletedDate column this class keeps to mark a record as deleted.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' Supplies all thirteen columns with no WHERE clause, in the same order that
    ''' FieldNames.ToArray lists them.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Constants"

    ''' <summary>
    ''' The column a record is shown and searched by: FindMember and DisplayMember both return it,
    ''' and UniqueDescription is built from the same ImportPermitNumber value.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ImportPermitNumber"
    Public Const ClassNameToText As String = "Market Variety Docs"
    ''' <summary>
    ''' Schema-qualified, bracketed table name; it is the table key given to every RadPropertyKey
    ''' attribute and to every filter the nested FilterArguments class sets.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[MarketVarietyDocs]"

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message when IsTimeStampCurrent returns False, so a
    ''' save with a stale timestamp stops at validation rather than at the UPDATE.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Returns only the key and the permit number, with the permit number aliased with spaces for
    ''' display. ListAsDataTable pairs it with LIST_SQL_ORDER_BY, whose leading space separates the
    ''' ORDER BY from the preceding text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MarketVarietyDocsId, ImportPermitNumber As [Import Permit Number] FROM [dbo].[MarketVarietyDocs]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ImportPermitNumber"

    Public SkipDbUniquesness As Boolean

#End Region

#Region "Column Names "

    ''' <summary>
    ''' Column-name constants used to index mDataRow and to build SQL. Id and MarketVarietyDocsId
    ''' hold the same text, and only the second appears in ToArray, so the key is listed once.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "MarketVarietyDocsId"
        Public Const MarketVarietyDocsId As String = "MarketVarietyDocsId"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const MarketId As String = "MarketId"
        Public Const ImportPermitNumber As String = "ImportPermitNumber"
        Public Const AdditionalDeclaration As String = "AdditionalDeclaration"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PortId As String = "PortId"
        Public Const ShipmentTypeId As String = "ShipmentTypeId"
        Public Const ExpiryDate As String = "ExpiryDate"
        Public Const CustomerId As String = "CustomerId"
        ''' <summary>
        ''' The same column list is repeated in GetOpenRecordSelect's source, MarketVarietyDocss and
        ''' ListAsMarketVarietyDocss. A new column has to be added there and in ToArray,
        ''' mDataTableInit, the INSERT text and the parameter code.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  MarketVarietyDocsId, ProduceId, VarietyId, MarketId, ImportPermitNumber, AdditionalDeclaration, DeletedDate, CreatedDateTime, ConcurTimeStamp, PortId, ShipmentTypeId, ExpiryDate, CustomerId FROM [dbo].[MarketVarietyDocs]"

        ''' <summary>
        ''' Returns the thirteen column names in select order. GetFieldNames returns this array, and
        ''' InitDataRow passes it to the base InitDataRow as the list of columns to handle.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {MarketVarietyDocsId, ProduceId, VarietyId, MarketId, ImportPermitNumber, AdditionalDeclaration, DeletedDate, CreatedDateTime, ConcurTimeStamp, PortId, ShipmentTypeId, ExpiryDate, CustomerId}
        End Function
    End Class
    ''' <summary>
    ''' Returns the nested FilterArguments, whose constructor already adds the default DeletedDate
    ''' parameter for this table.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region " GetPropertysFieldName"
    ''' <summary>
    ''' Translates a member name into its column for filter expressions. Only "ID" is renamed, to
    ''' the key column; the other twelve cases map to identical names. Any other member, such as the
    ''' Produce navigation property or UniqueDescription, throws NotSupportedException. For a member
    ''' named Market the message reads "Using the property 'Market' in filter expressions is not
    ''' supported."
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Dim strFieldName As String
        Select Case m.Name
            Case "ID" : strFieldName = "MarketVarietyDocsId"
            Case "ProduceId" : strFieldName = "ProduceId"
            Case "VarietyId" : strFieldName = "VarietyId"
            Case "MarketId" : strFieldName = "MarketId"
            Case "ImportPermitNumber" : strFieldName = "ImportPermitNumber"
            Case "AdditionalDeclaration" : strFieldName = "AdditionalDeclaration"
            Case "DeletedDate" : strFieldName = "DeletedDate"
            Case "CreatedDateTime" : strFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : strFieldName = "ConcurTimeStamp"
            Case "PortId" : strFieldName = "PortId"
            Case "ShipmentTypeId" : strFieldName = "ShipmentTypeId"
            Case "ExpiryDate" : strFieldName = "ExpiryDate"
            Case "CustomerId" : strFieldName = "CustomerId"
            Case Else
            Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return strFieldName
    End Function

#End Region

#Region " Class Properties"

#Region " ExpiryDate"

    ''' <summary>
    ''' The getter uses CDate, so a DBNull in the row would throw InvalidCastException;
    ''' mDataTableInit gives this column EmptyDateValue as its default. On save the value is passed
    ''' as DbType.Date, whereas DeletedDate is passed as DbType.DateTime.
    ''' </summary>
    <System.ComponentModel.DisplayName("Expiry Date")>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ExpiryDate")>
        <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Expiry Date is required")>
        Public Property ExpiryDate() As DateTime
        Get
            Return CDate(mDataRow("ExpiryDate"))
        End Get
            Set(ByVal value As DateTime)
                mDataRow("ExpiryDate") = value
            End Set
    End Property

#End Region
#Region " ToString "
    ''' <summary>
    ''' Returns the unique description for the MarketVarietyDocs to be used throughout the system
    ''' whenever the object is represented as a string for ease of readibility in the user interface 
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks>
    ''' MarketVarietyDocs.v1.0.7.01
    ''' </remarks>
    Public Overrides Function ToString() As String
        ' UniqueDescription holds only the permit number, so two records that share a permit
        ' number print the same text.
        Return Me.UniqueDescription
    End Function
#End Region

#Region " GenericUIEnabled"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region " UniqueDescription "
    ''' <summary>
    ''' Returns the unique description for the MarketVarietyDocs to be used throughout the system
    ''' whenever the object is represented as a string for ease of readibility in the user interface 
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>
    ''' MarketVarietyDocs.v1.0.7.01
    ''' </remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder

            'Append as many properties as necessary to make the description unique
            If sb.Length > 0 Then sb.Append(", ")
            ' Only ImportPermitNumber is appended, so a new record, whose column default is an
            ' empty string, yields no text until a permit number is set.
            sb.Append(Me.ImportPermitNumber)

            Return sb.ToString
        End Get
    End Property

#End Region

#Region " FindMember"
    ''' <summary>
    ''' The main purpose for this property is to be able to specify the search
    ''' 'column' for the Find in a Grid.
    '''
    ''' When a user clicks on the 'Find' in a grid, by default the system will call
    ''' the 'UniqueDescription' to see which field to search on. e.g. Wine could be
    ''' searched on [Colour, Vintage, Vineyard]
    '''
    ''' For a large table such as Customer this is not the ideal searching mechanism
    ''' and CustomerNumber should be used. Adding the appropriate CustomerNumber to the
    ''' following property will allow the user to search for a Customer on just the CustomerNumber 
    ''' rather than all fields defined in UniqueDescription, UsernameName, etc. 
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Grid Find therefore searches the ImportPermitNumber column alone rather than every
            ' part of UniqueDescription.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region " PrimaryKeyFieldName"
        ''' <summary>
        ''' Property storing the Primary Key field name
        ''' MarketVarietyDocs.v1.0.7.01
        ''' </summary>
        Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
            Get
                ' PrimaryKeyFieldName and ValueMember both name the key column, so a bound list's
                ' value is the same id that OpenRecord, RecordExists and DeleteRecord accept.
                Return FieldNames.MarketVarietyDocsId
            End Get
        End Property
#End Region

#Region " ValueMember, DisplayMember, TableName"
        ''' <summary>
        ''' The ValueMember stores the ID of the ListData or Class.Instance
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.MarketVarietyDocsId
        End Get
    End Property

        ''' <summary>
        ''' The DisplayMember stores the column name of the ListData or Class.Instance
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

        ''' <summary>
        ''' The TableName stores the tablename of the Class.Instance
        ''' </summary>
        ''' <value>String</value>
        ''' <returns>String</returns>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region " ObjectHasBeenUpdated"
    ''' <summary>
    ''' The ObjectHasBeenUpdated property is used to signify that the object has 
    ''' been updated and all related reports should be reloaded.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
#End Region

#Region " ID"

    ''' <summary>
    ''' The key is typed Object. The getter turns a DBNull key into 0, which is also the column
    ''' default mDataTableInit gives an unsaved row. The setter stores DBNull for Nothing or DBNull,
    ''' so setting ID = Nothing and then reading it back gives 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.MarketVarietyDocsId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.MarketVarietyDocsId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.MarketVarietyDocsId) = DBNull.Value
            Else
                mDataRow(FieldNames.MarketVarietyDocsId) = Value
            End If
        End Set
    End Property

#End Region

#Region " ProduceId"

        <System.ComponentModel.DisplayName("Produce")>
        <RadPropertyKey(TABLE_NAME, "ProduceId")>
        <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Produce is required")>
        <System.ComponentModel.DataAnnotations.UIHint("DDLProduces")>
        <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property ProduceId() As Integer
        Get
            ' CInt on the row value. An unselected produce holds -1, the column default from
            ' mDataTableInit, and the Produce property treats -1 as "no record" instead of trying
            ' to open id -1.
            Return CInt(mDataRow(FieldNames.ProduceId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.ProduceId) = value
        End Set
    End Property

#Region " Produce"
    ''' <summary>
    ''' Cache for the related Produce object. It is created on first use with this object's system
    ''' arguments and transaction, and reused while ProduceId stays the same.
    ''' </summary>
    Private _produce As Produce

        ''' <summary>
        ''' Loads the related record lazily. The first call creates a Produce and calls AddNew;
        ''' every call then compares the cached object's ID with ProduceId. When ProduceId is -1 the
        ''' cache gets a blank new record, and any other changed id reopens it. Example: a cached ID
        ''' of 3 with ProduceId 7 opens record 7, and a second call while ProduceId is still 7
        ''' returns the cache without a query.
        ''' </summary>
        Public ReadOnly Property Produce() As Produce
            Get
                If (_produce Is Nothing) Then
                    _produce = New Produce(mSysArgs, mDbTransaction)
                    _produce.AddNew()
                End If

                With _produce
                    If CInt(.ID) <> ProduceId Then
                        If ProduceId = -1 Then
                            .AddNew()
                        Else
                            Dim result = .OpenRecord(ProduceId)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                ' The cache is cleared before throwing, so the next call starts
                                ' with a fresh instance rather than one left over from a failed
                                ' open. The message carries the related class's ClassNameAsWords
                                ' and the open's ErrorMessage.
                                _produce = Nothing
                                Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                            End If
                        End If
                    End If
                End With

                Return _produce
            End Get
        End Property

#End Region

#End Region

#Region " VarietyId"

        ''' <summary>
        ''' Same pattern as ProduceId: it defaults to -1 and is checked against 0 in ValidateRecord.
        ''' SaveCheckedListData always fills it from the parent id and pairs it with MarketId.
        ''' </summary>
        <System.ComponentModel.DisplayName("Variety")>
        <RadPropertyKey(TABLE_NAME, "VarietyId")>
        <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Variety is required")>
        <System.ComponentModel.DataAnnotations.UIHint("DDLVarietys")>
        <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property VarietyId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.VarietyId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.VarietyId) = value
        End Set
    End Property

#Region " Variety"
    Private _variety As Variety

        ''' <summary>
        ''' Works like Produce: -1 gives a blank new Variety, a changed id reopens the cached
        ''' object, and a failed open clears _variety and throws ApplicationException.
        ''' </summary>
        Public ReadOnly Property Variety() As Variety
            Get
                If (_variety Is Nothing) Then
                    _variety = New Variety(mSysArgs, mDbTransaction)
                    _variety.AddNew()
                End If

                With _variety
                    If CInt(.ID) <> VarietyId Then
                        If VarietyId = -1 Then
                            .AddNew()
                        Else
                            Dim result = .OpenRecord(VarietyId)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                _variety = Nothing
                                Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                            End If
                        End If
                    End If
                End With

                Return _variety
            End Get
        End Property

#End Region

#End Region

#Region " MarketId"

        ''' <summary>
        ''' In SaveCheckedListData, each checked or unchecked value becomes this id, paired with the
        ''' parent's VarietyId.
        ''' </summary>
        <System.ComponentModel.DisplayName("Market")>
        <RadPropertyKey(TABLE_NAME, "MarketId")>
        <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Market is required")>
        <System.ComponentModel.DataAnnotations.UIHint("DDLMarkets")>
        <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property MarketId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.MarketId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.MarketId) = value
        End Set
    End Property

#Region " Market"
    Private _market As Market

        ''' <summary>
        ''' Works like Produce. A MarketId of -1 yields a blank Market, and a failed open clears
        ''' _market before the ApplicationException is thrown.
        ''' </summary>
        Public ReadOnly Property Market() As Market
            Get
                If (_market Is Nothing) Then
                    _market = New Market(mSysArgs, mDbTransaction)
                    _market.AddNew()
                End If

                With _market
                    If CInt(.ID) <> MarketId Then
                        If MarketId = -1 Then
                            .AddNew()
                        Else
                            Dim result = .OpenRecord(MarketId)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                _market = Nothing
                                Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                            End If
                        End If
                    End If
                End With

                Return _market
            End Get
        End Property

#End Region

#End Region

#Region " ImportPermitNumber"

    ''' <summary>
    ''' Stored trimmed, so "  AB12 " is saved as "AB12". VB's Trim returns an empty string for
    ''' Nothing, so assigning Nothing stores "". The StringLength(50) attribute only carries the
    ''' limit; the setter itself does not shorten the text.
    ''' </summary>
    <System.ComponentModel.DisplayName("Import Permit Number")>
    <RadPropertyKey(TABLE_NAME, "ImportPermitNumber")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property ImportPermitNumber() As String
        Get
            Return CStr(mDataRow(FieldNames.ImportPermitNumber))
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.ImportPermitNumber) = Trim(value)
        End Set
    End Property

#End Region

#Region " AdditionalDeclaration"

    ''' <summary>
    ''' Trimmed on set like ImportPermitNumber, but it has no StringLength attribute. The
    ''' MultilineText data type marks it for multi-line editing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Additional Declaration")>
    <RadPropertyKey(TABLE_NAME, "AdditionalDeclaration")>
    <System.ComponentModel.DataAnnotations.DataType(DataType.MultilineText)>
    Public Property AdditionalDeclaration() As String
        Get
            Return CStr(mDataRow(FieldNames.AdditionalDeclaration))
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.AdditionalDeclaration) = Trim(value)
        End Set
    End Property

#End Region

#Region " DeletedDate"

    ''' <summary>
    ''' DeletedDate doubles as the deletion marker: EmptyDateValue means active, and any other date
    ''' means deleted. The getter has no DBNull guard and relies on the EmptyDateValue column
    ''' default and on AddNew setting it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As DateTime)
            ' The literal is the default, unset Date (midnight, 1 January of year 1), so assigning
            ' Nothing or a blank date stores EmptyDateValue instead.
            If Value = #12:00:00 AM# Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' RecordIsDeleted is recomputed on every assignment, keeping it in step with the value
            ' written here; RecordData repeats the same test after loading.
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

#End Region

#Region " CreatedDateTime"

    ''' <summary>
    ''' Read-only. AddNew sets it to Date.Now and the column has no default, so a row not created by
    ''' AddNew may hold DBNull, which the getter reports as the default Date. The INSERT does not
    ''' list this column, so what the database stores for it is seen only after the record is
    ''' reopened.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If (IsDBNull(mDataRow(FieldNames.CreatedDateTime))) Then
                Return #12:00:00 AM#
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

#End Region

#Region " ConcurTimeStamp"

    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

#Region " PortId"

        ''' <summary>
        ''' Same pattern as ProduceId: -1 by default, rejected by ValidateRecord only when 0, and
        ''' part of the six-key duplicate check.
        ''' </summary>
        <System.ComponentModel.DisplayName("Port")>
        <RadPropertyKey(TABLE_NAME, "PortId")>
        <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Port is required")>
        <System.ComponentModel.DataAnnotations.UIHint("DDLPorts")>
        <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property PortId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.PortId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PortId) = value
        End Set
    End Property

#Region " Port"
    Private _port As Port

        ''' <summary>
        ''' Works like Produce, reopening the cached Port whenever PortId changes and clearing _port
        ''' before throwing on a failed open.
        ''' </summary>
        Public ReadOnly Property Port() As Port
            Get
                If (_port Is Nothing) Then
                    _port = New Port(mSysArgs, mDbTransaction)
                    _port.AddNew()
                End If

                With _port
                    If CInt(.ID) <> PortId Then
                        If PortId = -1 Then
                            .AddNew()
                        Else
                            Dim result = .OpenRecord(PortId)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                _port = Nothing
                                Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                            End If
                        End If
                    End If
                End With

                Return _port
            End Get
        End Property

#End Region

#End Region

#Region " ShipmentTypeId"

        ''' <summary>
        ''' Same pattern as ProduceId. It is one of the five columns FetchListTestUnique compares
        ''' and one of the six ValidateRecordUsingDatabase compares.
        ''' </summary>
        <System.ComponentModel.DisplayName("Shipment Type")>
        <RadPropertyKey(TABLE_NAME, "ShipmentTypeId")>
        <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Shipment Type is required")>
        <System.ComponentModel.DataAnnotations.UIHint("DDLShipmentTypes")>
        <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property ShipmentTypeId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.ShipmentTypeId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.ShipmentTypeId) = value
        End Set
    End Property

#Region " ShipmentType"
    Private _shipmentType As ShipmentType

        ''' <summary>
        ''' Works like Produce; a ShipmentTypeId of -1 yields a blank ShipmentType instead of a
        ''' lookup.
        ''' </summary>
        Public ReadOnly Property ShipmentType() As ShipmentType
            Get
                If (_shipmentType Is Nothing) Then
                    _shipmentType = New ShipmentType(mSysArgs, mDbTransaction)
                    _shipmentType.AddNew()
                End If

                With _shipmentType
                    If CInt(.ID) <> ShipmentTypeId Then
                        If ShipmentTypeId = -1 Then
                            .AddNew()
                        Else
                            Dim result = .OpenRecord(ShipmentTypeId)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                _shipmentType = Nothing
                                Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                            End If
                        End If
                    End If
                End With

                Return _shipmentType
            End Get
        End Property

#End Region

#End Region

#Region " CustomerId"

        ''' <summary>
        ''' Same pattern as ProduceId. FetchList joins it to [dbo].[Customer] on CustomerID, so a
        ''' customer id with no match drops the row from that list.
        ''' </summary>
        <System.ComponentModel.DisplayName("Customer")>
        <RadPropertyKey(TABLE_NAME, "CustomerId")>
        <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Customer is required")>
        <System.ComponentModel.DataAnnotations.UIHint("DDLCustomers")>
        <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
    Public Property CustomerId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.CustomerId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.CustomerId) = value
        End Set
    End Property

#Region " Customer"
    Private _customer As Customer

        ''' <summary>
        ''' Works like Produce, reopening the cached Customer whenever CustomerId changes and
        ''' clearing _customer before throwing on a failed open.
        ''' </summary>
        Public ReadOnly Property Customer() As Customer
            Get
                If (_customer Is Nothing) Then
                    _customer = New Customer(mSysArgs, mDbTransaction)
                    _customer.AddNew()
                End If

                With _customer
                    If CInt(.ID) <> CustomerId Then
                        If CustomerId = -1 Then
                            .AddNew()
                        Else
                            Dim result = .OpenRecord(CustomerId)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                _customer = Nothing
                                Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                            End If
                        End If
                    End If
                End With

                Return _customer
            End Get
        End Property

#End Region

#End Region

#End Region

#Region " AddNew"

    ''' <summary>
    ''' Worker method.
    ''' </summary>
    ''' <remarks>
    ''' MarketVarietyDocs.v1.0.7.01
    ''' </remarks>
    Public Overrides Sub AddNew()
        ' Starts a blank record. mbIsNew makes the next SaveRecord insert, OldId 0 means there is
        ' no stored key, and a new row from CreateDataRow replaces mDataRow. Related-object caches
        ' such as _produce are not cleared; the lazy properties compare ids on every read instead.
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = Me.CreateDataRow()

        ' Specify the defaults
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        ' The defaults are set explicitly: the creation time comes from the local clock, and
        ' EmptyDateValue makes the record start active.
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
#End Region

#Region " Clone"

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. The other columns stay as they are, while key
    ''' 0, OldId 0 and mbIsNew make the next SaveRecord insert a new row. ConcurTimeStamp is left in
    ''' place, and the insert path replaces it from the output parameter.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.MarketVarietyDocsId) = 0
    End Sub

#End Region

#Region " RecordExists"

    ''' <summary>
    ''' This function checks if the record exists by talking to the Database.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>True if record exists, otherwise returns False</returns>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' This function checks if the record exists by talking to the Database.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>True if record exists, otherwise returns False</returns>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id answers False without a query. Any other value goes through CInt, so a
        ' numeric string such as "12" works and a non-numeric value throws InvalidCastException.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " InitDataRow"

    ''' <summary>
    ''' This is a worker function. This initializes the mDataRow with necessary values.
    ''' </summary>
    ''' <remarks>
    ''' MarketVarietyDocs.v1.0.7.01
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim newRow As DataRow = New MarketVarietyDocs(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, newRow, MarketVarietyDocs.FieldNames.ToArray)

    End Sub

#End Region

#Region "GetIdByCode"
    ''' <summary>
    ''' This function returns the Id of the record where a RadFunction row has a field 
    ''' with the specified value.
    ''' </summary>
    ''' <param name="value">Value to test</param>
    ''' <returns>Id of value, otherwise NULL</returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Passes the lookup to the base generic GetIdByCode with Integer as the id type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region " GetFieldNames"

    ''' <summary>
    ''' This function returns the fieldnames in a one dimensional string array.
    ''' </summary>
    ''' <returns>One dimensional string array</returns>
    ''' <remarks>
    ''' MarketVarietyDocs.v1.0.7.01
    ''' </remarks>
    Public Overrides Function GetFieldNames() As String()
        Return MarketVarietyDocs.FieldNames.ToArray
    End Function

#End Region

#Region " OpenRecord"
    ''' <summary>
    ''' This function opens the record indicated.
    ''' </summary>
    ''' <param name="value">Id of the record to open</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>MarketVarietyDocs.v1.0.7.01</remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(value) = Nothing compares with 0, the default Integer, so an id of 0 or Nothing
        ' fails at once with a Failed result. Any other id becomes an equality filter on the key
        ' and is opened through OpenRecordByFilterArguments.
        If CInt(value) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact permit number. Values stored through the property are trimmed, but this
    ''' argument is not, so " AB12" does not match a stored "AB12".
    ''' </summary>
    Public Function OpenRecordByImportPermitNumber(ByVal importPermitNumber As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ImportPermitNumber("=") = importPermitNumber
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same exact, untrimmed match as OpenRecordByImportPermitNumber, answered through
    ''' RecordExists without loading the row.
    ''' </summary>
    Public Function RecordExistsForImportPermitNumber(ByVal importPermitNumber As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ImportPermitNumber("=") = importPermitNumber
        End With

        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " SaveRecord"

    ''' <summary>
    ''' This function saves the record to the database by calling the function SaveRecord(true)
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks>MarketVarietyDocs.v1.0.7.01</remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' This function saves the record to the database.
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks>MarketVarietyDocs.v1.0.7.01</remarks>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' retval starts as a plain MethodResult and is set to Success only after every local step
        ' has finished.
        Dim retval As IMethodResult = New MethodResult()
        Dim Action As IObjectEvents.zalbeRexAction

        ' The action is fixed from mbIsNew before anything else runs, and both SaveRecordAudit and
        ' Broadcast receive it.
        If mbIsNew Then
            Action = IObjectEvents.zalbeRexAction.Add
        Else
            Action = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            ' Web and Service clients hand the save to DalvaVanProvider. Local validation, the
            ' HasChanges test and the audit do not run on this side, and events are broadcast only
            ' when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(Action, Me.ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderFailed
                End If
                Return result
            Case Else
                Dim ValidateErrors As Generic.List(Of IValidateRecordResult)

                ' Must set this at this point so that HasChanges works correctly.
                ReOpenRequired = False
                ' ValidateRecord gives the field-level errors. ValidateRecordUsingDatabase then
                ' appends duplicate and timestamp errors to the same list, so all the errors come
                ' back together.
                ValidateErrors = Me.ValidateRecord()

                ' Must call this here so that the GUI Remote Client is able to get the other Validation Errors as ReOpen Errors.
                ValidateRecordUsingDatabase(ValidateErrors)
                ' Validation errors take priority over the HasChanges test, so a duplicate or
                ' stale timestamp is reported even for an unchanged record. An unchanged, valid
                ' record returns Success without a query.
                If ValidateErrors.Count > 0 Then
                    Return New MethodResult(ValidateErrors)
                ElseIf Not (HasChanges) Then
                    'Nothing to save
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else

                    Try
                        ' mbIsNew is passed as the insert flag, so the parameter step declares
                        ' @ConcurTimeStamp as output for an insert and as input-output for an
                        ' update.
                        Dim dbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' The UPDATE's WHERE requires the stored ConcurTimeStamp to match. A zero
                        ' count from ExecuteNonQuery therefore means the row changed or is gone
                        ' since it was read, so ReOpenRequired is set and
                        ' OptimisticConcurrencyError is returned with nothing else touched.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                            ' Row Level locking
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.OptimisticConcurrencyError)
                        End If

                        ' Populate the hidden fields that hold the ID and ConcurTimeStamp values on the client for next save.
                        If mbIsNew Then mDataRow(FieldNames.MarketVarietyDocsId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                        ' Copies the timestamp that the trailing SELECT placed in
                        ' @ConcurTimeStamp, so the next UPDATE and IsTimeStampCurrent compare
                        ' against the version just written.
                        If "ConcurTimeStamp".Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                        ' The audit runs after the new id and timestamp are in mDataRow and before
                        ' AcceptChanges.
                        SaveRecordAudit(Action)

                        ' Mark the row as saved so that OriginalValue reflects the current value
                        mDataRow.AcceptChanges()

                        ' Events go out only when requested; SaveCheckedListData passes False when
                        ' it saves rows in a loop.
                        If broadCastEvents Then Me.Broadcast(Action, Me.ID)

                        ' OldId must follow the id read back above, because the next UPDATE uses
                        ' OldId as @WhereId. If an insert returned id 42, OldId becomes 42 and
                        ' mbIsNew becomes False, so the next save updates row 42.
                        Me.OldId = Me.ID
                        mbIsNew = False
                        retval.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' Any exception from the command, the read-back, the audit or the
                        ' broadcast becomes a failed result carrying the exception.
                        retval = New MethodResult("Error Saving Market Variety Docs", ex)
                    End Try

                    Return retval
                End If
        End Select

    End Function
#End Region

#Region " SaveCheckedListData "

    ''' <summary>
    ''' Web and Service clients pass the whole change to DalvaVanProvider. In the local branch, the
    ''' first failed save or delete returns at once, and work done in earlier iterations is not
    ''' undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderFailed
                End If
                Return result
            Case Else
                Select Case parentObjectTypeName
                    Case Else
                        ' Every parent type takes the Case Else branch: parentId is read as a
                        ' VarietyId, and each checked or unchecked value as a MarketId. Example:
                        ' parent 5 with checked {2, 3} and unchecked {4} ensures rows (5,2) and
                        ' (5,3) exist and deletes rows matching (5,4).
                        Dim varietyId As Integer = CInt(parentId)
                        Dim retVal As IMethodResult
                        Dim filterArgs As FilterArguments
                        filterArgs = New FilterArguments

                        With filterArgs
                            ' The filters are cleared and rebuilt for each value, so one filter
                            ' object serves every iteration of both loops.
                            For iLoop As Integer = 0 To checkedValues.Length - 1
                                Dim Id As Integer = CInt(checkedValues(iLoop))
                                .ClearFilterParameters()
                                .VarietyId("=") = varietyId
                                .MarketId("=") = Id

                                If Not RecordExists(filterArgs) Then
                                    ' AddNew replaces the current row, so each added record gets
                                    ' only VarietyId and MarketId from here. The other keys keep
                                    ' whatever the new row holds when SaveRecord(False) validates
                                    ' and inserts it.
                                    AddNew()
                                    Me.VarietyId = varietyId
                                    Me.MarketId = Id

                                    retVal = SaveRecord(False)
                                    If retVal.Result <> IMethodResult.MethodResultStatus.Success Then Return retVal
                                End If
                            Next

                            For iLoop As Integer = 0 To unCheckedValues.Length - 1
                                Dim Id As Integer = CInt(unCheckedValues(iLoop))
                                .ClearFilterParameters()
                                .VarietyId("=") = varietyId
                                .MarketId("=") = Id
                                If RecordExists(filterArgs) Then
                                    ' EnforceDelete is set on this object and not reset
                                    ' afterwards, so later deletes through the same instance also
                                    ' run enforced.
                                    Me.EnforceDelete = True
                                    ' Events are off and warnings are ignored, so a warning does
                                    ' not stop the delete of that pair.
                                    retVal = DeleteRecordsByFilterArguments(filterArgs, False, True)

                                    If retVal.Result <> IMethodResult.MethodResultStatus.Success Then Return retVal
                                End If
                            Next
                        End With

                        ' Reached only when every insert and delete succeeded, or when both arrays
                        ' were empty.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End Select
        End Select
    End Function

#End Region

#Region " HasChanges"

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region " Controlling Saving Process "
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCommand As DbCommand
        If mbIsNew Then
            dbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            dbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sbSQL As New StringBuilder

        'Build the start of SQL string.
        sbSQL.Append("INSERT INTO [dbo].[MarketVarietyDocs](")
        sbSQL.Append(FieldNames.ProduceId)
        sbSQL.Append(", " & FieldNames.VarietyId)
        sbSQL.Append(", " & FieldNames.MarketId)
        sbSQL.Append(", " & FieldNames.ImportPermitNumber)
        sbSQL.Append(", " & FieldNames.AdditionalDeclaration)
        sbSQL.Append(", " & FieldNames.DeletedDate)
        sbSQL.Append(", " & FieldNames.PortId)
        sbSQL.Append(", " & FieldNames.ShipmentTypeId)
        sbSQL.Append(", " & FieldNames.ExpiryDate)
        sbSQL.Append(", " & FieldNames.CustomerId)
        sbSQL.Append(") VALUES(")

        ' Parameters to hold values.
        sbSQL.Append(" @" & FieldNames.ProduceId)
        sbSQL.Append(", @" & FieldNames.VarietyId)
        sbSQL.Append(", @" & FieldNames.MarketId)
        sbSQL.Append(", @" & FieldNames.ImportPermitNumber)
        sbSQL.Append(", @" & FieldNames.AdditionalDeclaration)
        sbSQL.Append(", @" & FieldNames.DeletedDate)
        sbSQL.Append(", @" & FieldNames.PortId)
        sbSQL.Append(", @" & FieldNames.ShipmentTypeId)
        sbSQL.Append(", @" & FieldNames.ExpiryDate)
        sbSQL.Append(", @" & FieldNames.CustomerId)

        'Build the End of insert sql statement to get the ID of the insert row.
        sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MarketVarietyDocs] WHERE MarketVarietyDocsId= SCOPE_IDENTITY()")
        ' The command carries only SQL text at this point. SaveRecordDbCommandCreateAddParameters
        ' adds the ten values and the two output parameters afterwards, with names matching the @
        ' placeholders.
        Return myDb.GetSqlStringCommand(sbSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sbSQL As New StringBuilder

        'Build the start of SQL string.
        sbSQL.Append("UPDATE [dbo].[MarketVarietyDocs] SET ")
        sbSQL.Append(SaveRecordUpdateSQLGet()) ' This function will call the SaveRecordsetUpdateField Function to get fValue for actual Field update statements.
        ' Because both key and timestamp must match, the UPDATE affects no row when someone else
        ' has saved in between, and SaveRecord reports that as OptimisticConcurrencyError.
        sbSQL.Append(" WHERE MarketVarietyDocsId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT echoes the key into @ReturnId and reads the timestamp the UPDATE has
        ' just produced.
        sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MarketVarietyDocs] WHERE MarketVarietyDocsId=@WhereId")

        'Finally create and return the command object.
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return dbCommand

    End Function

    ''' <summary>
    ''' Adds one input parameter per inserted column, each typed to match the table, then the two
    ''' outputs. The same set is built for both INSERT and UPDATE.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.ProduceId, DbType.Int32, Me.ProduceId)
        myDb.AddInParameter(myDbCommand, FieldNames.VarietyId, DbType.Int32, Me.VarietyId)
        myDb.AddInParameter(myDbCommand, FieldNames.MarketId, DbType.Int32, Me.MarketId)
        myDb.AddInParameter(myDbCommand, FieldNames.ImportPermitNumber, DbType.String, Me.ImportPermitNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.AdditionalDeclaration, DbType.String, Me.AdditionalDeclaration)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.PortId, DbType.Int32, Me.PortId)
        myDb.AddInParameter(myDbCommand, FieldNames.ShipmentTypeId, DbType.Int32, Me.ShipmentTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.ExpiryDate, DbType.Date, Me.ExpiryDate)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerId, DbType.Int32, Me.CustomerId)

        ' The timestamp parameter is added through SqlClient directly, so this works only when the
        ' command is a SqlCommand; any other provider's command throws InvalidCastException here.
        ' It is declared as Binary with size 14.
        Dim concurParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no previous version, so the parameter is output only. For an update it
        ' carries the current version into the WHERE clause and returns the new one.
        If bIsInsert Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            concurParam.Value = Me.ConcurTimeStamp
        End If

        ' Filled by the trailing SELECT of either statement, but SaveRecord reads it back only for
        ' inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " ValidateRecord"
    ''' <summary>
    ''' Generic Validation of the class occurs in base class. This Overridable function is called from the base class
    ''' so that any class specific validation can be implemented by overriding this function.
    ''' </summary>
    ''' <remarks>
    ''' MarketVarietyDocs.v1.0.7.01
    ''' It is important that all the calls to this function be able to pick up all the validation of the class
    ''' else on save of data, the base class overridable function will save the record without giving any error warning.
    ''' </remarks>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        ' Each Integer key is compared with Nothing, which for Integer is 0, so only a key of
        ' exactly 0 is reported. Every failing check is collected, so one call can return several
        ' messages.
        Dim RetVal As New Generic.List(Of IValidateRecordResult)

        If Me.ProduceId = Nothing Then
            RetVal.Add(New ValidateRecordResult(FieldNames.ProduceId, "Produce must be specified."))
        End If

        If Me.VarietyId = Nothing Then
            RetVal.Add(New ValidateRecordResult(FieldNames.VarietyId, "Variety must be specified."))
        End If

        If Me.MarketId = Nothing Then
            RetVal.Add(New ValidateRecordResult(FieldNames.MarketId, "Market must be specified."))
        End If

        If Me.PortId = Nothing Then
            RetVal.Add(New ValidateRecordResult(FieldNames.PortId, "Port must be specified."))
        End If

        If Me.ShipmentTypeId = Nothing Then
            RetVal.Add(New ValidateRecordResult(FieldNames.ShipmentTypeId, "Shipment Type must be specified."))
        End If

        If Me.CustomerId = Nothing Then
            RetVal.Add(New ValidateRecordResult(FieldNames.CustomerId, "Customer must be specified."))
        End If

        ' VarietyIds and MarketIds are checked only once assigned: Nothing skips the test, and an
        ' empty list adds an error against the matching key column.
        If Me.VarietyIds IsNot Nothing AndAlso Me.VarietyIds.Count = 0 Then
            RetVal.Add(New ValidateRecordResult(FieldNames.VarietyId, "At least one Variety must be selected"))
        End If

        If Me.MarketIds IsNot Nothing AndAlso Me.MarketIds.Count = 0 Then
            RetVal.Add(New ValidateRecordResult(FieldNames.MarketId, "At least one Market must be selected"))
        End If

        Return RetVal

    End Function

    ''' <summary>
    ''' Counts other rows that have the same six keys: produce, variety, market, port, shipment type
    ''' and customer. The Id "&lt;&gt;" filter leaves this record out, so for a new record (ID 0)
    ''' any matching row counts. For record 12, a matching row 12 is ignored but a matching row 30
    ''' is a duplicate.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As Generic.List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProduceId("=") = Me.ProduceId
            .VarietyId("=") = Me.VarietyId
            .MarketId("=") = Me.MarketId
            .PortId("=") = Me.PortId
            .ShipmentTypeId("=") = Me.ShipmentTypeId
            .CustomerId("=") = Me.CustomerId
            .Id("<>") = CInt(Me.ID) ' make sure it is not our record 
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("VarietyId", "A record with this Produce, Variety, Market and Customer combination already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        'Check for Concurrency
        If Not IsTimeStampCurrent() Then
            ' The timestamp is checked even when the duplicate test has already failed, so both
            ' errors can come back in one save.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region " IsTimeStampCurrent"
    ''' <summary>
    ''' This function checks if the record is current. If the record is successfully saved once, the mDataRow will be
    ''' newly populated with 'OptimisticConcurrency field'. Using the 'ConcurTimeStamp', this function check if the record in the db
    ''' is same as the mDataRow by Comparing the ConcurTimeStamp' field.
    ''' </summary>
    ''' <returns>True if record timestamp is up to date.</returns>
    ''' <remarks>MarketVarietyDocs.v1.0.7.01</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        'If the class has no optimistic locking, then return true. 
        If "ConcurTimeStamp".Length = 0 Then Return True

        ' The check keys on OldId, the id as last opened or saved, together with the timestamp
        ' currently in the row. The base overload decides from these filters whether the stored
        ' version still matches.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            ' Mandatory Filters
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)              ' Use the OldId set on Openrecord or Save Success
            .ConcurTimeStamp("=") = ConcurTimeStamp  ' Use the OriginalValue (de-serialised value)

        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region " Delete Methods"

#Region " DeleteRecord Function "
    ''' <summary>
    ''' This function deletes the record of the specified id after calling the 
    ''' 'DeleteRecordOK' function
    ''' </summary>
    ''' <param name="value">Id to delete</param>
    ''' <param name="broadCastEvents">
    ''' System will firstly show warnings (can be ignored by the user), and secondly errors. 
    ''' The user can only ignore warnings (to a limit).
    ''' </param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>MarketVarietyDocs.v1.0.7.01</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' value.Equals(0) is true only for a boxed Integer 0. A Long 0 or the string "0" passes
        ' this test, and in the local branch OpenRecord's CInt check rejects it instead.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.MarketVarietyDocsId & " has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderFailed
                End If
                Return result

            Case Else
                Dim result As IMethodResult
                Try
                    ' The record is opened first so that its DeletedDate can be tested before
                    ' anything is removed.
                    result = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server date counts as already
                    ' deleted, so unless EnforceDelete is set, Success comes back with nothing
                    ' changed. A failed open skips this shortcut and its result is returned next.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not (Me.EnforceDelete) Then Return New MethodResult(IMethodResult.MethodResultStatus.Success) ' just return success

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' ignoreWarnings is passed here as True, whatever value the caller gave.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Delete the Children
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The row is removed through the base CreateDeleteDbCommand with a filter
                        ' on the key. The affected-row count is not examined.
                        Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                        End Using
                    End With

                    ' The object is marked deleted and audited only after the DELETE has run, so a
                    ' foreign-key failure leaves RecordIsDeleted unchanged and goes to the catch
                    ' below.
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' A SqlException with this Number is reported through
                    ' CreateForeignKeyConstraintErrorMessage. Any other exception gets the generic
                    ' delete message.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Market Variety Docs' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function
#End Region

#Region " DeleteRecordOK Function "

    ''' <summary>
    ''' This function checks the MethodResult returned from calling rVarietyRow.DeleteRecordOK function.
    ''' </summary>
    ''' <param name="value">Id of the record to delete</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>
    ''' MarketVarietyDocs.v1.0.7.01
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failed, and the provider call is given its message properties to
        ' fill. The local branch runs no query and looks only at the messages on this new result.
        ' An error message returns it, ignoreWarnings returns Success, a warning returns it, and
        ' otherwise it returns Success.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Dim CurName As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                Else
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If Len(result.WarningMessage) > 0 Then
                            Return result
                        Else
                            result.Result = IMethodResult.MethodResultStatus.Success
                            Return result
                        End If
                    End If
                End If

        End Select

    End Function
#End Region

#Region " DeleteRecordsByIds Function "
    ''' <summary>
    ''' This function deletes the records with the Ids provided.
    ''' </summary>
    ''' <param name="ids">Ids to delete</param>
    ''' <remarks>MarketVarietyDocs.v1.0.7.01</remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base method a fresh MarketVarietyDocs for the per-id work. That instance is
        ' built from mSysArgs alone, without mDbTransaction.
        Return MyBase.DeleteRecordsByIds(New MarketVarietyDocs(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
#End Region

#Region " DeleteAllRecords"

    ''' <summary>
    ''' Uses a plain FilterArguments, so the only filter set here is the default DeletedDate
    ''' parameter from its constructor. Events are off and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region " DeleteChildren "
    ''' <summary>
    ''' This function deletes the children of the record with the specified Id.
    ''' </summary>
    ''' <param name="value">Id whose children need to be deleted</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>MarketVarietyDocs.v1.0.7.01</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Returns Success with nothing deleted, which lets DeleteRecord go straight on to deleting
        ' the row itself.
        Try
            'Here this class has no children. Hence return successs.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Market Variety Docs", ex)
        End Try
    End Function
#End Region

#Region " Delete By Filters"
    ''' <summary>
    ''' A new FilterArguments already holds the default DeletedDate parameter. ClearFilterParameters
    ''' runs on it only when EnforceDelete is set, so ordinary deletes keep that parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        'Specify the filters... _filterArgs.ClearFilterParameters() will get the default filterargs.
        Dim _filterArgs As New FilterArguments
        If EnforceDelete Then _filterArgs.ClearFilterParameters()
        Return _filterArgs
    End Function
    ''' <summary>
    ''' Each DeleteRecordsBy helper adds one equality filter for its key to the result of
    ''' GetDeleteFilterArguments and lets the base DeleteRecordsByFilterArguments handle every
    ''' match. Example: DeleteRecordsByPortId(4, False, True) targets rows with PortId 4, subject to
    ''' the default DeletedDate parameter when EnforceDelete is off.
    ''' </summary>
    Public Function DeleteRecordsByProduceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        With _filterArgs
            .ProduceId("=") = value
        End With

        Return DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        With _filterArgs
            .VarietyId("=") = value
        End With

        Return DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        With _filterArgs
            .MarketId("=") = value
        End With

        Return DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPortId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        With _filterArgs
            .PortId("=") = value
        End With

        Return DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByShipmentTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        With _filterArgs
            .ShipmentTypeId("=") = value
        End With

        Return DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim _filterArgs As FilterArguments = GetDeleteFilterArguments()
        With _filterArgs
            .CustomerId("=") = value
        End With

        Return DeleteRecordsByFilterArguments(_filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#Region " ReActivateRecord, ReActivateChildRecords "

    ''' <summary>
    ''' Reactivation works on a separate instance, so this object's own row is left as it was. The
    ''' record is opened, its DeletedDate cleared and the record saved; failure at either step
    ''' throws ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' If there no Deleted/Active property defined, it can be reactivated, so there is no need to do anything.
        If "DeletedDate".Length = 0 Then Return

        Dim _rec As New MarketVarietyDocs(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = _rec.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' One minute is taken off so that the time passed to ReActivateChildRecords falls just
        ' before the deletion. For a record deleted at 10:30, the value passed is 10:29.
        Dim originalDeletedDate As DateTime = _rec.DeletedDate.AddMinutes(-1)
        _rec.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save goes through full validation, so reactivation fails if another row now holds
        ' the same six keys or the timestamp no longer matches.
        result = _rec.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Empty, because DeleteChildren removes nothing for this class and so there is nothing to
    ''' restore.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#End Region

#Region " PopulateClassInstances"

#Region " MarketVarietyDocss"
    ''' <summary>
    ''' Starts from a new FilterArguments, so its default DeletedDate parameter applies.
    ''' </summary>
    Public Function MarketVarietyDocss() As IQueryable(Of MarketVarietyDocs)
        Return MarketVarietyDocss(New FilterArguments())
    End Function

    ''' <summary>
    ''' Runs one query over all thirteen columns, then builds a separate MarketVarietyDocs for each
    ''' returned row through OpenRecordByDataRow, each sharing this object's system arguments and
    ''' transaction. The result is an in-memory array wrapped as IQueryable, so any later LINQ
    ''' operators run in memory, not in SQL.
    ''' </summary>
    Private Function MarketVarietyDocss(ByVal filterArgs As IFilterArguments) As IQueryable(Of MarketVarietyDocs)
        Dim classInstanceList As New Generic.List(Of MarketVarietyDocs)
        Dim rObj As MarketVarietyDocs
        Dim dt As DataTable
        Dim sqlSelect As String = "SELECT  MarketVarietyDocsId, ProduceId, VarietyId, MarketId, ImportPermitNumber, AdditionalDeclaration, DeletedDate, CreatedDateTime, ConcurTimeStamp, PortId, ShipmentTypeId, ExpiryDate, CustomerId FROM [dbo].[MarketVarietyDocs]"
        Dim sqlWhere As String = String.Empty

        'Fetch the data
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In dt.Rows
            rObj = New MarketVarietyDocs(mSysArgs, mDbTransaction)
            rObj.OpenRecordByDataRow(row)
            classInstanceList.Add(rObj)
        Next

        Return classInstanceList.ToArray().AsQueryable()
    End Function
#End Region

#End Region

#Region " ListAs..."

    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter is the only filter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Web and Service clients read through DalvaVanProvider. Locally, only an empty
    ''' OptionalStringArgument is supported, and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim listSql As String
                Dim listSqlOrderBy As String
                Dim listSqlGroupBy As String

                ' Get specific ListAsDatatable variables.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSql = LIST_SQL
                        listSqlOrderBy = LIST_SQL_ORDER_BY
                        listSqlGroupBy = ""
                    Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Add the Where clause to the list SQL.
                Dim LIST_SQL_WHERE As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                ' The WHERE text built from the filters, the permit-number ORDER BY and the empty
                ' GROUP BY go to CreateCommand together with the filter object.
                Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, LIST_SQL_WHERE, listSqlOrderBy, listSqlGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select

    End Function

#End Region

#Region " IPOPULATELIST IMPLEMENTATION "

    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted; any other value throws SystemException.
    ''' The list pairs each key, as [ID], with its produce description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim FETCH_SQL_FIELDS As String
        Dim FETCH_SQL_ORDER As String
        Dim FETCH_SQL_GROUPBY As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                FETCH_SQL_GROUPBY = ""
                FETCH_SQL_ORDER = ""

                ' The LEFT OUTER JOIN keeps rows whose ProduceId has no matching Produce row.
                ' Their [Produce] column is NULL, so they sort first under the ascending order.
                FETCH_SQL_FIELDS = "SELECT  [dbo].[MarketVarietyDocs].MarketVarietyDocsId As [ID], [dbo].[Produce].ProduceDescription AS [Produce] FROM [dbo].[MarketVarietyDocs] " & _
                   " LEFT OUTER JOIN [dbo].[Produce] ON [dbo].[MarketVarietyDocs].ProduceId = [dbo].[Produce].ProduceId"

                FETCH_SQL_ORDER = " ORDER BY dbo.Produce.ProduceDescription ASC"

            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim FETCH_SQL_WHERE As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, FETCH_SQL_FIELDS, FETCH_SQL_WHERE, FETCH_SQL_ORDER, FETCH_SQL_GROUPBY)
        
    End Function
    ''' <summary>
    ''' Tests whether the row is unique within the table on five columns: produce, variety, market,
    ''' shipment type and port. The database check in ValidateRecordUsingDatabase also compares
    ''' CustomerId. The names pass through GetMappedFieldNames before IsRecordUniqueInDataTable
    ''' compares them.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Match function for FetchComboListDataTable.
        ' Override in the class if more than one field needs to be matched to ensure the ComboList Delete functionality works.
        ' Test Row in DataTable so see if it is Unique within the record set.
        Dim fieldArray() As String = {DISPLAY_FIELDNAME}
        ReDim fieldArray(3)

        fieldArray = New String() {FieldNames.ProduceId, FieldNames.VarietyId, FieldNames.MarketId, FieldNames.ShipmentTypeId, FieldNames.PortId}

        fieldArray = GetMappedFieldNames(fieldArray)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldArray)
    End Function
#End Region

#Region " IFETCHDATA IMPLEMENTATION "

#Region " FetchList Function "
    ''' <summary>
    ''' Passes an empty ORDER BY, so rows come back in whatever order the database returns them.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySQL As String) As Object
        ' A missing filter is replaced by a new FilterArguments, so the default DeletedDate
        ' parameter applies even when the argument is Nothing.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim FETCH_SQL_FIELDS As String
        Dim FETCH_SQL_GROUPBY As String


        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Every join is INNER, so a row whose produce, variety, market, port, shipment
                ' type or customer id has no match in its table is left out. Each related id is
                ' returned next to its aliased description.
                FETCH_SQL_FIELDS = "SELECT [dbo].[MarketVarietyDocs].MarketVarietyDocsId AS [ID], [dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], [dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], [dbo].[Market].MarketId, [dbo].[Market].MarketDescription AS [Market], [dbo].[MarketVarietyDocs].ImportPermitNumber AS [Import Permit Number], [dbo].[MarketVarietyDocs].AdditionalDeclaration AS [Additional Declaration], [dbo].[MarketVarietyDocs].DeletedDate AS [Deleted Date], [dbo].[MarketVarietyDocs].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Port].PortId, [dbo].[Port].PortDescription AS [Port], [dbo].[ShipmentType].ShipmentTypeId, [dbo].[ShipmentType].ShipmentTypeDescription AS [Shipment Type], [dbo].[MarketVarietyDocs].ExpiryDate AS [Expiry Date], [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer] FROM [dbo].[MarketVarietyDocs]  INNER JOIN dbo.[Produce] ON [dbo].[MarketVarietyDocs].[ProduceId] = dbo.[Produce].[ProduceId] INNER JOIN dbo.[Variety] ON [dbo].[MarketVarietyDocs].[VarietyId] = dbo.[Variety].[VarietyId] INNER JOIN dbo.[Market] ON [dbo].[MarketVarietyDocs].[MarketId] = dbo.[Market].[MarketId] INNER JOIN dbo.[Port] ON [dbo].[MarketVarietyDocs].[PortId] = dbo.[Port].[PortId] INNER JOIN dbo.[ShipmentType] ON [dbo].[MarketVarietyDocs].[ShipmentTypeId] = dbo.[ShipmentType].[ShipmentTypeId] INNER JOIN dbo.[Customer] ON [dbo].[MarketVarietyDocs].[CustomerId] = dbo.[Customer].[CustomerID]"
                FETCH_SQL_GROUPBY = ""
            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim FETCH_SQL_WHERE As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySQL is passed through unchanged, so callers supply any ORDER BY text themselves.
        Return FetchList(filterArgs, FETCH_SQL_FIELDS, FETCH_SQL_WHERE, orderBySQL, FETCH_SQL_GROUPBY)
        
    End Function
#End Region

#Region " FetchDataSet Function "
    ''' <summary>
    ''' Locally no fetch names are defined, so every local call throws SystemException naming the
    ''' fetch and the class; only the provider branch can return data.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function
#End Region

#Region " PerformGenericOperation Function "
    ''' <summary>
    ''' Locally every method name fails: errmsg is set and False is returned, with no exception.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name : Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Same behaviour as the string overload, for DataSet payloads.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name : Return False
                End Select
        End Select
    End Function
#End Region

#End Region

#Region " Lists By Related Records "

#Region " MarketVarietyDocs Class Instance Lists "
    ''' <summary>
    ''' Passes Nothing instead of a new FilterArguments, so unlike MarketVarietyDocss, the
    ''' constructor's default DeletedDate parameter is not part of the call.
    ''' </summary>
    Public Function ListAsMarketVarietyDocss() As Generic.List(Of MarketVarietyDocs)
        Return ListAsMarketVarietyDocss(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same query and per-row construction as the private MarketVarietyDocss, but returns
    ''' a Generic.List that callers can change rather than an IQueryable.
    ''' </summary>
    Private Function ListAsMarketVarietyDocss(ByVal filterArgs As IFilterArguments) As Generic.List(Of MarketVarietyDocs)
        Dim classInstanceList As New Generic.List(Of MarketVarietyDocs)
        Dim rObj As MarketVarietyDocs
        Dim dt As DataTable
        Dim sqlSelect As String = "SELECT  MarketVarietyDocsId, ProduceId, VarietyId, MarketId, ImportPermitNumber, AdditionalDeclaration, DeletedDate, CreatedDateTime, ConcurTimeStamp, PortId, ShipmentTypeId, ExpiryDate, CustomerId FROM [dbo].[MarketVarietyDocs]"
        Dim sqlWhere As String = String.Empty

        'Fetch the data
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In dt.Rows
            rObj = New MarketVarietyDocs(mSysArgs, mDbTransaction)
            rObj.OpenRecordByDataRow(row)
            classInstanceList.Add(rObj)
        Next

        Return classInstanceList
    End Function
#End Region
#Region " Produce "

    ''' <summary>
    ''' Each By-key helper combines an equality filter on its key with DeletedDate "&gt;=" the given
    ''' date, then feeds one of four readers: MarketVarietyDocss, ListAsDataTable,
    ''' ListAsMarketVarietyDocss or FetchListForComboControl. Example:
    ''' MarketVarietyDocssByProduceId(7, d) returns rows with ProduceId 7 whose DeletedDate is on or
    ''' after d.
    ''' </summary>
    Public Function MarketVarietyDocssByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With
        Return MarketVarietyDocss(filterArgs)
    End Function

    Public Function ListAsDataTableByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMarketVarietyDocssByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As Generic.List(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With
        Return ListAsMarketVarietyDocss(filterArgs)
    End Function

    Public Function FetchListForComboControlByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region " Variety "

    ''' <summary>
    ''' Variety versions of the same four readers; the filters combine as in the Produce helpers.
    ''' </summary>
    Public Function MarketVarietyDocssByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId("=") = value
        End With
        Return MarketVarietyDocss(filterArgs)
    End Function

    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMarketVarietyDocssByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Generic.List(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId("=") = value
        End With
        Return ListAsMarketVarietyDocss(filterArgs)
    End Function

    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region " Market "

    ''' <summary>
    ''' Market versions of the same four readers, each with an equality filter on MarketId and the
    ''' DeletedDate lower bound.
    ''' </summary>
    Public Function MarketVarietyDocssByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With
        Return MarketVarietyDocss(filterArgs)
    End Function

    Public Function ListAsDataTableByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMarketVarietyDocssByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As Generic.List(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With
        Return ListAsMarketVarietyDocss(filterArgs)
    End Function

    Public Function FetchListForComboControlByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

    ''' <summary>
    ''' These four filter on DeletedDate "&gt;=" value alone, with no key condition.
    ''' </summary>
    Public Function MarketVarietyDocssByDeletedDate(ByVal value As DateTime) As IQueryable(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments()
        With filterArgs

            .DeletedDate(">=") = value
        End With
        Return MarketVarietyDocss(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs

            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMarketVarietyDocssByDeletedDate(ByVal value As DateTime) As Generic.List(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments
        With filterArgs

            .DeletedDate(">=") = value
        End With
        Return ListAsMarketVarietyDocss(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs

            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#Region " Port "

    ''' <summary>
    ''' Port versions of the same four readers.
    ''' </summary>
    Public Function MarketVarietyDocssByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PortId("=") = value
        End With
        Return MarketVarietyDocss(filterArgs)
    End Function

    Public Function ListAsDataTableByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PortId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMarketVarietyDocssByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As Generic.List(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PortId("=") = value
        End With
        Return ListAsMarketVarietyDocss(filterArgs)
    End Function

    Public Function FetchListForComboControlByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PortId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region " ShipmentType "

    ''' <summary>
    ''' ShipmentType versions of the same four readers.
    ''' </summary>
    Public Function MarketVarietyDocssByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ShipmentTypeId("=") = value
        End With
        Return MarketVarietyDocss(filterArgs)
    End Function

    Public Function ListAsDataTableByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ShipmentTypeId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMarketVarietyDocssByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Generic.List(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ShipmentTypeId("=") = value
        End With
        Return ListAsMarketVarietyDocss(filterArgs)
    End Function

    Public Function FetchListForComboControlByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ShipmentTypeId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region " Customer "

    ''' <summary>
    ''' Customer versions of the same four readers.
    ''' </summary>
    Public Function MarketVarietyDocssByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return MarketVarietyDocss(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMarketVarietyDocssByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Generic.List(Of MarketVarietyDocs)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return ListAsMarketVarietyDocss(filterArgs)
    End Function

    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#End Region

#Region " Object Counts "
#Region " Produce "
    ''' <summary>
    ''' Counts through the base RecordCount, using the same key-plus-DeletedDate filter as the
    ''' By-key list helpers.
    ''' </summary>
    Public Function RecordCountByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " Variety "
    Public Function RecordCountByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VarietyId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " Market "
    Public Function RecordCountByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region " DeletedDate "
    ''' <summary>
    ''' Counts with only the DeletedDate "&gt;=" condition and no key filter.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs

            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " Port "
    Public Function RecordCountByPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PortId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " ShipmentType "
    Public Function RecordCountByShipmentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ShipmentTypeId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region " Customer "
    Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region
#End Region

#Region " RecordData"

    ''' <summary>
    ''' The getter flattens mDataRow into a dictionary. The setter builds a row first if none exists
    ''' and copies the values in, then rebuilds the state a dictionary cannot carry: OldId from ID,
    ''' mbIsNew from a zero key and RecordIsDeleted from DeletedDate. Example: a dictionary with key
    ''' 15 gives OldId 15 and mbIsNew False, so the next save updates row 15.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' CInt is applied to the raw key column, so a DBNull key throws here, whereas the ID
            ' getter maps it to 0.
            mbIsNew = (CInt(mDataRow(FieldNames.MarketVarietyDocsId)) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " FilterArguments"

    ''' <summary>
    ''' Typed wrappers over the base filter store. Each property writes one entry (table, column,
    ''' type, value, operator) through SetFilter and reads it back through GetFilterValue, passing
    ''' 0, an empty string or Nothing as the fallback. The optional operator, "=" by default, lets
    ''' callers write .Id("&lt;&gt;") = 12 or .DeletedDate("&gt;=") = d.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter for this table,
            ' before any caller filter is added.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Filters on the key column MarketVarietyDocsId. OpenRecord, RecordExists and DeleteRecord
        ''' use "=", while ValidateRecordUsingDatabase uses "&lt;&gt;".
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MarketVarietyDocsId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "MarketVarietyDocsId", DbType.Int32, value, arithOperator)
            End Set
        End Property

#Region " ProduceId"
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#Region " VarietyId"
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#Region " MarketId"
        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MarketId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "MarketId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
        Public Property ImportPermitNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ImportPermitNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ImportPermitNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property AdditionalDeclaration(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AdditionalDeclaration", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AdditionalDeclaration", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange rather than a single
        ''' operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Compared as Binary; IsTimeStampCurrent uses it with "=" against the version held in the
        ''' row.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
#Region " PortId"
        Public Property PortId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PortId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PortId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#Region " ShipmentTypeId"
        Public Property ShipmentTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ShipmentTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ShipmentTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
        Public Property ExpiryDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExpiryDate", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExpiryDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
#Region " CustomerId"
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomerId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
    End Class

#End Region

#Region " Datatable Setup "

    ''' <summary>
    ''' Defines the in-memory schema and the values a new row starts with. The key starts at 0,
    ''' which marks an unsaved record, and each related key at -1, which the lazy related-object
    ''' properties treat as no record. Text columns start empty, and DeletedDate and ExpiryDate
    ''' start at EmptyDateValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn = New DataColumn(FieldNames.MarketVarietyDocsId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ProduceId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.VarietyId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.MarketId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ImportPermitNumber, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.AdditionalDeclaration, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            ' CreatedDateTime has no default, so it is DBNull until AddNew sets it, a case the
            ' CreatedDateTime getter handles.
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' Nothing as a DataColumn default is stored as DBNull, which the ConcurTimeStamp
            ' getter reports as Nothing.
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn(FieldNames.PortId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ShipmentTypeId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ExpiryDate, GetType(DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn(FieldNames.CustomerId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
        End With
    End Sub

#End Region

#Region " Class Properties "

    ''' <summary>
    ''' Optional id lists kept outside mDataRow. They are not columns and are not saved by this
    ''' class; they matter only to ValidateRecord's at-least-one checks.
    ''' </summary>
    Private _varietyIds As Generic.List(Of Object)
    Private _marketIds As Generic.List(Of Object)

    Public Property VarietyIds() As Generic.List(Of Object)
        Get
            Return _varietyIds
        End Get
        Set(ByVal value As Generic.List(Of Object))
            _varietyIds = value
        End Set
    End Property

    Public Property MarketIds() As Generic.List(Of Object)
        Get
            Return _marketIds
        End Get
        Set(ByVal value As Generic.List(Of Object))
            _marketIds = value
        End Set
    End Property

#End Region

End Class
