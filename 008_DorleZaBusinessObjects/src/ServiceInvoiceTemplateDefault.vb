' Maps one row of the [dbo].[ServiceInvoiceTemplateDefault] table onto a business object built on
' BaseBusinessClass. The row links a supplier, a customer and a service invoice type to a service
' invoice template. Column values live in mDataRow. mDataTableInit shapes that row, and AddNew,
' OpenRecord or RecordData fill it. The Supplier, ServiceInvoiceTemplate, ServiceInvoiceType and
' Customer properties load related objects lazily from the foreign key columns. The save, delete,
' ListAsDataTable, FetchDataSet and generic-operation methods branch on mSysArgs.ClientType:
' WinForms and WebForms clients hand the call to mSysArgs.DalvaVanProvider, and every other client
' type runs SQL here through the nested FilterArguments, which turns property assignments into
' WHERE criteria. Updates use optimistic concurrency: ConcurTimeStamp is read back after each
' insert or update and must still match for the next update to touch a row.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.BusinessObjects.ServiceInvoiceTemplateDefault
Imports DorleZa.BusinessObjects.SystemParameter
Imports DorleZa.Interfaces.IBusinessObject
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports System.Linq
Imports System.Data.SqlClient

''' <summary>
''' Each instance holds one record at a time in mDataRow. mbIsNew decides whether the next save
''' inserts or updates, and OldId holds the key that an update's WHERE clause targets.
''' </summary>
<DataContract> Public Class ServiceInvoiceTemplateDefault
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' This constant is also the SupplierId column name. FindMember, DisplayMember, the SupplierId
    ''' property, FilterArguments.SupplierId and ValidateRecord all read it, so changing it renames
    ''' that column throughout this class.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SupplierId"
    ''' <summary>
    ''' NewCommon copies this readable name into ClassNameAsWords, and it then appears in messages
    ''' such as those built by DeleteRecord.
    ''' </summary>
    Public Const ClassNameToText As String = "Service Invoice Template Default"
    ''' <summary>
    ''' Schema-qualified table name returned by TableName and used as the table key for every
    ''' criterion that FilterArguments sets or reads.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceTemplateDefault]"

    ''' <summary>
    ''' Cached related objects. Each is built on the first read of its property and reloaded only
    ''' when the matching foreign key column no longer equals the cached object's ID.
    ''' </summary>
    Private _supplier As Supplier
    Private _serviceInvoiceTemplate As ServiceInvoiceTemplate
    Private _serviceInvoiceType As ServiceInvoiceType
    Private _customer As Customer

    ''' <summary>
    ''' When True, ValidateRecordUsingDatabase skips its duplicate count for new records only.
    ''' Updates are still counted, and the concurrency check runs either way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message when IsTimeStampCurrent returns False, and
    ''' that stops the save before any SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default ListAsDataTable query. It returns the key and the raw SupplierId number under the
    ''' alias [Supplier], not the supplier's description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ServiceInvoiceTemplateDefaultId, SupplierId As [Supplier] FROM [dbo].[ServiceInvoiceTemplateDefault]"
    ''' <summary>
    ''' ListAsDataTable appends this clause, so the default list is sorted by the numeric SupplierId
    ''' rather than by supplier name.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierId"

    ''' <summary>
    ''' Override to support filter arguments is a true type object for this class
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the nested FilterArguments. Base-class code that builds filters for this object
        ' therefore gets this table's key and the default DeletedDate criterion that its
        ' constructor adds.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Gets the Record Name when using Filter Argument Properties
    ''' </summary>
    ''' <param name="m"> Filter Argument Property</param>
    ''' <returns>Record Name</returns>
    ''' <remarks> 
    ''' Example Usage: qryArgs.SetFilter(GetPropertysFieldName(Function(x As filterarguments) x.ID), 1) 
    ''' or             qryArgs.ID = 1 
    '''</remarks>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps a filter member name to its column. Every listed name maps to a column of the same
        ' name except ID. Any member not listed throws NotSupportedException, so a filter on an
        ' unsupported property fails at once instead of producing a query.
        Select Case m.Name
            Case "ID" : Return "ServiceInvoiceTemplateDefaultId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "ServiceInvoiceTemplateId" : Return "ServiceInvoiceTemplateId"
            Case "ServiceInvoiceTypeId" : Return "ServiceInvoiceTypeId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "CustomerId" : Return "CustomerId"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Overrides"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Overridden to return a description of the object not the objects database ID value
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        'Required to prevent Stack Overflow when trying to display a default record created from a combobox
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Returns a records unique description.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Joins the supplier's and the service invoice type's own unique descriptions. A
            ' supplier described as A and a type described as B give "A, B". Reading the two
            ' properties can open those records, and throws if either foreign key cannot be
            ' opened.
            Dim result As New Text.StringBuilder()

            If result.Length > 0 Then result.Append(", ")
            result.Append(Supplier.UniqueDescription)

            If result.Length > 0 Then result.Append(", ")
            result.Append(ServiceInvoiceType.UniqueDescription)

            Return result.ToString
        End Get
    End Property

    ''' <summary>
    ''' Gets the text to display when listing all of the objects
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The Primary Key Field Name
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ServiceInvoiceTemplateDefaultId"
        End Get
    End Property

    ''' <summary>
    ''' Gets the name of the Value Member column.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ServiceInvoiceTemplateDefaultId"
        End Get
    End Property

    ''' <summary>
    ''' Gets the name of the Display Member column.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            TableName = TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Has the query results record been updated by another user?
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Get/Set the objects Primary Key value.
    ''' </summary>
    ''' <value>An object</value>
    ''' <returns>An object</returns>
    ''' <remarks>
    ''' Example Usage:
    ''' <code>
    ''' Dim product as new Product
    ''' product.ID = value
    ''' value = product.ID
    ''' </code>
    ''' 
    '''</remarks>
    Public Overrides Property ID As Object
        Get
            ' A key that is DBNull reports 0, the same value a new row gets from its column
            ' default, so callers can treat 0 as an unsaved record.
            If IsDBNull(mDataRow("ServiceInvoiceTemplateDefaultId")) Then
                Return 0
            Else
                Return mDataRow("ServiceInvoiceTemplateDefaultId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull. Any other value is stored as given,
            ' and the Integer column converts it.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ServiceInvoiceTemplateDefaultId") = DBNull.Value
            Else
                mDataRow("ServiceInvoiceTemplateDefaultId") = value
            End If
        End Set

    End Property

    ''' <summary>
    '''  
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks> 
    ''' 
    ''' </remarks>

    <DisplayName("Supplier"), RadPropertyKey("[dbo].[ServiceInvoiceTemplateDefault]", DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Supplier is required")> _
    <UIHint("DDLSuppliers")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property SupplierId As Integer
        Get
            ' Reads the column directly. Its default is -1 until a supplier is set, and the
            ' Supplier property treats -1 as no supplier.
            SupplierId = mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps one Supplier instance that shares this object's system arguments and transaction.
    ''' Trace: with SupplierId 7 and a cached ID other than 7, OpenRecord(7) runs; a second read
    ''' with SupplierId still 7 reuses the cached object; setting SupplierId to -1 resets the cache
    ''' with AddNew instead of querying.
    ''' </summary>
    Public ReadOnly Property Supplier() As Supplier
        Get
            If _supplier Is Nothing Then
                _supplier = New Supplier(Me.mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If
            With _supplier
                If CInt(.ID) <> SupplierId Then
                    If SupplierId = -1 Then
                        .AddNew()
                    Else : Dim result As IMethodResult = .OpenRecord(SupplierId)
                        ' A failed open clears the cache before throwing, so the next read builds
                        ' a fresh instance rather than reusing the one whose open failed.
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _supplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property
    ''' <summary>
    '''  
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks> 
    ''' 
    ''' </remarks>

    <DisplayName("Service Invoice Template"), RadPropertyKey("[dbo].[ServiceInvoiceTemplateDefault]", "ServiceInvoiceTemplateId")> _
    <Required(ErrorMessage:="Service Invoice Template is required")> _
    <UIHint("DDLServiceInvoiceTemplates")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property ServiceInvoiceTemplateId As Integer
        Get
            ' The default is -1 until a template is assigned, and the ServiceInvoiceTemplate
            ' property treats -1 as no template.
            ServiceInvoiceTemplateId = mDataRow("ServiceInvoiceTemplateId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("ServiceInvoiceTemplateId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same load-on-key-change pattern as Supplier, keyed on ServiceInvoiceTemplateId.
    ''' A key of -1 resets the cache with AddNew, any other differing value is opened, and a failed
    ''' open clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceTemplate() As ServiceInvoiceTemplate
        Get
            If _serviceInvoiceTemplate Is Nothing Then
                _serviceInvoiceTemplate = New ServiceInvoiceTemplate(Me.mSysArgs, mDbTransaction)
                _serviceInvoiceTemplate.AddNew()
            End If
            With _serviceInvoiceTemplate
                If CInt(.ID) <> ServiceInvoiceTemplateId Then
                    If ServiceInvoiceTemplateId = -1 Then
                        .AddNew()
                    Else : Dim result As IMethodResult = .OpenRecord(ServiceInvoiceTemplateId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _serviceInvoiceTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _serviceInvoiceTemplate
        End Get
    End Property
    ''' <summary>
    '''  
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks> 
    ''' 
    ''' </remarks>

    <DisplayName("Service Invoice Type"), RadPropertyKey("[dbo].[ServiceInvoiceTemplateDefault]", "ServiceInvoiceTypeId")> _
    <Required(ErrorMessage:="Service Invoice Type is required")> _
    <UIHint("DDLServiceInvoiceTypes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property ServiceInvoiceTypeId As Integer
        Get
            ServiceInvoiceTypeId = mDataRow("ServiceInvoiceTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("ServiceInvoiceTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same load-on-key-change pattern keyed on ServiceInvoiceTypeId. UniqueDescription
    ''' reads this property, so an unopenable type key makes UniqueDescription and ToString throw as
    ''' well.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceType() As ServiceInvoiceType
        Get
            If _serviceInvoiceType Is Nothing Then
                _serviceInvoiceType = New ServiceInvoiceType(Me.mSysArgs, mDbTransaction)
                _serviceInvoiceType.AddNew()
            End If
            With _serviceInvoiceType
                If CInt(.ID) <> ServiceInvoiceTypeId Then
                    If ServiceInvoiceTypeId = -1 Then
                        .AddNew()
                    Else : Dim result As IMethodResult = .OpenRecord(ServiceInvoiceTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _serviceInvoiceType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _serviceInvoiceType
        End Get
    End Property
    ''' <summary>
    '''  
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Date</returns>
    ''' <remarks> 
    ''' 
    ''' </remarks>

    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[ServiceInvoiceTemplateDefault]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate As Date
        Get
            ' Returns the stored date. New rows carry Constants.EmptyDateValue, which the rest of
            ' the class treats as not deleted.
            DeletedDate = mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is the type's default value, and it is normalised to
            ' Constants.EmptyDateValue. RecordIsDeleted is then recomputed to agree with the
            ' stored date, so any other date marks the record deleted.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    ''' <summary>
    '''  
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Date</returns>
    ''' <remarks> 
    ''' 
    ''' </remarks>

    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[ServiceInvoiceTemplateDefault]", "CreatedDateTime")> _
     <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' DBNull becomes Nothing, the default Date. The column has no default value in
            ' mDataTableInit, although AddNew fills it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return mDataRow("CreatedDateTime")
        End Get

    End Property
    ''' <summary>
    '''  
    ''' </summary>
    ''' <value>byte[]</value>
    ''' <returns>byte[]</returns>
    ''' <remarks> 
    ''' 
    ''' </remarks>

    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[ServiceInvoiceTemplateDefault]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull becomes Nothing. A new row has no stamp until an insert returns one through
            ' the @ConcurTimeStamp output parameter.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    ''' <summary>
    '''  
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks> 
    ''' 
    ''' </remarks>

    <DisplayName("Customer"), RadPropertyKey("[dbo].[ServiceInvoiceTemplateDefault]", "CustomerId")> _
    <Required(ErrorMessage:="Customer is required")> _
    <UIHint("DDLCustomers")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property CustomerId As Integer
        Get
            ' The column default is -1 until a customer is set. The Customer property,
            ' ValidateRecord and the duplicate count in ValidateRecordUsingDatabase all read this
            ' value.
            CustomerId = mDataRow("CustomerId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("CustomerId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same load-on-key-change pattern keyed on CustomerId. The cached Customer shares
    ''' this object's transaction, so it reads data inside the same unit of work.
    ''' </summary>
    Public ReadOnly Property Customer() As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(Me.mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                If CInt(.ID) <> CustomerId Then
                    If CustomerId = -1 Then
                        .AddNew()
                    Else : Dim result As IMethodResult = .OpenRecord(CustomerId)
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

#Region "Public Methods"

    ''' <summary>
    ''' Initialize a new business object
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' Replaces the whole row, so all previous values and pending changes are dropped. Columns
        ' not set below take the defaults from mDataTableInit: key 0 and foreign keys -1. An OldId
        ' of 0 means there is no stored key for an update to target.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Stamped with local time in memory only. CreateInsertDbCommand does not include this
        ' column, so the insert does not send this value.
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Duplicates the current record to a new record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Keeps every column value but clears the key and marks the record new. The next
        ' SaveRecord then takes the insert path and receives a new key from SCOPE_IDENTITY.
        mbIsNew = True
        OldId = 0
        mDataRow("ServiceInvoiceTemplateDefaultId") = 0
    End Sub

    ''' <summary>
    ''' Does a record exists based on filter arguments
    ''' </summary>
    ''' <param name="filterArgs">IFilterArguments</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>This base object function allows you to test for the existence of a record</remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Delegates to the base filter-based existence test. The ID overload below and
        ' RecordExistsForSupplierIdServiceInvoiceTypeId both end up here.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Does a record exists based on primary key. Note for performance reasons only key fields are retrieved when testing for a record's existence
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull is reported as absent without a query. Any other value becomes an ID filter, so
        ' the check also carries the default DeletedDate criterion that the FilterArguments
        ' constructor adds.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID = value
            Return RecordExists(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Initialize Datarow ****** PLEASE NOTE : that datarow primary key has been cleared ******
    ''' </summary>
    ''' <param name="dataRow">Datarow to initialize</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies an empty row carrying this class's column defaults. The
        ' base overload uses that row and the field list to initialise dataRow.
        Dim dDataRow As DataRow = New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' getIdByCode
    ''' </summary>
    ''' <param name="value">Integer</param>
    ''' <returns>Integer</returns>
    ''' <remarks>Returns the records ID it the given code is found in the database </remarks>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the fields used to store properties of this class.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        ' Same list and order as FieldNames.ToArray, which follows the column order built in
        ' mDataTableInit.
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' open record based on Primary Key
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An ID of 0 fails at once without a query; CInt also turns Nothing into 0. A value that
        ' CInt cannot convert throws InvalidCastException. Otherwise the record loads into this
        ' instance through a single ID filter.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID = value
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' open record based on filterArgs provided
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Does a record exist for the given supplier and service invoice type
    ''' </summary>
    ''' <remarks></remarks>
    Public Function RecordExistsForSupplierIdServiceInvoiceTypeId(supplierId As Integer, serviceInvoiceTypeId As Integer) As Boolean
        ' Tests only the supplier and type pair. CustomerId and ServiceInvoiceTemplateId are not
        ' part of this test, so it returns True when a row exists for that pair under any
        ' customer.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SupplierId = supplierId
            .ServiceInvoiceTypeId = serviceInvoiceTypeId
            Return RecordExists(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Save the record.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Save the record.
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Used only by the local path. The provider path builds its own result object.
        Dim result As IMethodResult = New MethodResult
        Dim eventType As zalbeRexAction
        ' The event type is fixed before saving because a successful insert clears mbIsNew further
        ' down.
        If mbIsNew Then eventType = zalbeRexAction.Added Else eventType = zalbeRexAction.Modified

        Select Case mSysArgs.ClientType

            ' WinForms and WebForms clients skip the local validation and SQL and hand the object
            ' to DalvaVanProvider. Only the broadcast runs here, after the provider reports
            ' success. A provider failure returns FailedDataProvider with the provider's error
            ' text.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Dim Method_Result As MethodResult
                Method_Result = New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, Method_Result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eventType, ID)
                    Method_Result.Result = IMethodResult.MethodResultStatus.Success
                Else : Method_Result.Result = IMethodResult.MethodResultStatus.FailedDataProvider
                End If

                Return Method_Result

            Case Else

                ' Cleared first, so after this call the flag is True only when this save found no
                ' row to change.
                Me.ReOpenRequired = False

                ' The field checks and the database checks both add to errorList. Any entry stops
                ' the save before SQL runs, and all collected errors come back together in one
                ' result.
                Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()

                'Validate Record Using Database
                ValidateRecordUsingDatabase(errorList)
                If errorList.Count > 0 Then
                    Return New MethodResult(errorList)
                End If

                'Check if any changes were actually made to the Data ? If no changes - Do not proceed with database update
                If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try
                    ' SaveRecordDbCommandCreate chooses INSERT or UPDATE from mbIsNew and adds the
                    ' parameters. ExecuteNonQuery then runs the command with mDbTransaction.
                    Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim recordsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    ' Zero rows means the UPDATE's WHERE clause matched nothing. Either the row
                    ' with OldId is gone, or its ConcurTimeStamp no longer equals the one this
                    ' object holds. ReOpenRequired tells the caller to reload before trying again.
                    If recordsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailedNoRecordsAffected)
                    End If
                    ' An insert reads its new key from the ReturnId output parameter, which
                    ' SCOPE_IDENTITY fills. Both paths store the fresh stamp, so the next update's
                    ' WHERE clause can match.
                    If mbIsNew Then mDataRow("ServiceInvoiceTemplateDefaultId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit is written before AcceptChanges, while the row still holds its
                    ' pending changes. After AcceptChanges, HasChanges reports False until the
                    ' next edit.
                    SaveRecordAudit(eventType)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(eventType, ID)
                    ' OldId must take the saved key so the next update's WHERE clause targets this
                    ' row. Clearing mbIsNew sends later saves down the UPDATE path.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    result = New MethodResult("Error Saving Service Invoice Template Default", ex)
                End Try
                Return result

        End Select

    End Function

    ''' <summary>
    ''' Synchronises link rows between one parent and a set of child ids. parentObjectTypeName says
    ''' whether parentId is a supplier, whose children are service invoice types, or a service
    ''' invoice type, whose children are suppliers. WinForms and WebForms clients pass the whole
    ''' call to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Dim Method_Result As MethodResult
                Method_Result = New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, Method_Result.ErrorMessage) Then
                    Method_Result.Result = IMethodResult.MethodResultStatus.Success
                Else : Method_Result.Result = IMethodResult.MethodResultStatus.FailedDataProvider
                End If

                Return Method_Result

            Case Else

                ' parentId and each value are converted implicitly to Integer, so a value that
                ' cannot be converted throws.
                Dim parentIdInt As Integer = parentId
                Dim valueInt As Integer
                Dim filterArgs As New FilterArguments

                With filterArgs
                    ' Example: parent Supplier 5 with checkedValues {2, 3} checks the pairs (5, 2)
                    ' and (5, 3) and inserts a row for each pair that is missing. For any other
                    ' parent name neither field is set, and the test runs on the cleared filter
                    ' alone.
                    For Each value As Object In checkedValues
                        valueInt = value
                        .ClearFilterParameters()

                        Select Case parentObjectTypeName
                            Case "Supplier"
                                .SupplierId = parentIdInt
                                .ServiceInvoiceTypeId = valueInt
                            Case "ServiceInvoiceType"
                                .ServiceInvoiceTypeId = parentIdInt
                                .SupplierId = valueInt
                        End Select

                        If Not RecordExists(filterArgs) Then
                            ' This instance is reused. AddNew wipes the record it held, and only
                            ' the supplier and type are set, so ServiceInvoiceTemplateId and
                            ' CustomerId keep the -1 column default. No events are broadcast. The
                            ' first failed save returns at once, and rows already saved in this
                            ' call stay.
                            AddNew()
                            SupplierId = .SupplierId
                            ServiceInvoiceTypeId = .ServiceInvoiceTypeId
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then Return saveResult
                        End If

                    Next

                    ' This loop mirrors the checked loop but removes matching rows. EnforceDelete
                    ' is set before deleting and stays set on this instance afterwards.
                    For Each value As Object In unCheckedValues
                        valueInt = value
                        .ClearFilterParameters()

                        Select Case parentObjectTypeName
                            Case "Supplier"
                                .SupplierId = parentIdInt
                                .ServiceInvoiceTypeId = valueInt
                            Case "ServiceInvoiceType"
                                .ServiceInvoiceTypeId = parentIdInt
                                .SupplierId = valueInt
                        End Select

                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            ' Deletes every row that matches the pair, with no broadcast and with
                            ' warnings ignored. The first failure is returned, and changes already
                            ' made in this call remain.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If

                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    ''' <summary>
    ''' Has the record been updated
    ''' </summary>
    ''' <value>Overrides the default business class behaviour</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            HasChanges = MyBase.HasChanges()
        End Get
    End Property

#Region "Save Record Functions"

    ''' <summary>
    ''' Defines the Save Recordset DBCommand and add parameters based on modified fields.  
    ''' </summary>
    ''' <returns>DbCommand</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' The statement type follows mbIsNew, while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, so they agree. A different flag would pair an INSERT
        ' with update-style parameters, or the reverse.
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else : myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        SaveRecordDbCommandCreate = myDbCommand
    End Function

    ''' <summary>
    ''' Create an INSERT SQL DBComand object to save the record. Override this function if you need to implement your save logic.
    ''' </summary>
    ''' <returns>DbCommand</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSql As New Text.StringBuilder
        ' Inserts the five writable columns and leaves the key, CreatedDateTime and
        ' ConcurTimeStamp to the database. The trailing SELECT returns the new key and its stamp
        ' through @ReturnId and @ConcurTimeStamp. It uses SCOPE_IDENTITY, so identities generated
        ' in other scopes, such as triggers, are not picked up.
        strSql.Append("INSERT INTO [dbo].[ServiceInvoiceTemplateDefault](")
        strSql.Append("SupplierId")
        strSql.Append(", ServiceInvoiceTemplateId")
        strSql.Append(", ServiceInvoiceTypeId")
        strSql.Append(", DeletedDate")
        strSql.Append(", CustomerId")
        strSql.Append(") VALUES(")
        strSql.Append(" @SupplierId")
        strSql.Append(", @ServiceInvoiceTemplateId")
        strSql.Append(", @ServiceInvoiceTypeId")
        strSql.Append(", @DeletedDate")
        strSql.Append(", @CustomerId")
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceTemplateDefault] WHERE ServiceInvoiceTemplateDefaultId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function

    ''' <summary>
    ''' Create an UPDATE SQL DBComand object to save the record. Override this function if you need to implement your save logic.
    ''' </summary>
    ''' <returns>DbCommand</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSql As New Text.StringBuilder
        ' The SET list comes from SaveRecordUpdateSQLGet in the base class. Matching on both OldId
        ' and the held ConcurTimeStamp makes the update affect zero rows once the stamp has
        ' changed, and SaveRecord reports that as FailedNoRecordsAffected. The trailing SELECT
        ' returns the key and the row's current stamp.
        strSql.Append("UPDATE [dbo].[ServiceInvoiceTemplateDefault] SET ")
        strSql.Append(SaveRecordUpdateSQLGet())
        strSql.Append(" WHERE ServiceInvoiceTemplateDefaultId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceTemplateDefault] WHERE ServiceInvoiceTemplateDefaultId=@WhereId")
        CreateUpdateDbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' WhereId uses OldId rather than ID, so the statement targets the key the record was
        ' loaded with or last saved under.
        myDb.AddInParameter(CreateUpdateDbCommand, "WhereId", DbType.Int32, OldId)
    End Function

    ''' <summary>
    ''' Add Record to be saved paramters to the Save Record SQL command object
    ''' </summary>
    ''' <param name="myDbCommand"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' All writable columns are sent on every save, changed or not. Their names must match the
        ' @ placeholders in both the INSERT and the UPDATE text.
        myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, SupplierId)
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceTemplateId", DbType.Int32, ServiceInvoiceTemplateId)
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceTypeId", DbType.Int32, ServiceInvoiceTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "CustomerId", DbType.Int32, CustomerId)

        ' Added directly on SqlCommand, so the command must come from a SQL Server database; any
        ' other DbCommand type fails this cast. On insert the stamp is output only. On update it
        ' also carries the held stamp into the WHERE clause.
        Dim concurParam As SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            concurParam.Value = Me.ConcurTimeStamp
        End If
        ' Both statements' trailing SELECT fills this parameter, and SaveRecord reads it back
        ' after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

    ''' <summary>
    ''' Validate the record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Each foreign key equal to 0 adds one error named for its column, so up to four errors
        ' can come back at once. SaveRecord still runs the database checks before it stops.
        Dim result As New List(Of IValidateRecordResult)

        If Me.SupplierId = 0 Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Supplier must be specified."))
        End If

        If Me.ServiceInvoiceTemplateId = 0 Then
            result.Add(New ValidateRecordResult("ServiceInvoiceTemplateId", "Service Invoice Template must be specified."))
        End If

        If Me.ServiceInvoiceTypeId = 0 Then
            result.Add(New ValidateRecordResult("ServiceInvoiceTypeId", "Service Invoice Type must be specified."))
        End If

        If Me.CustomerId = 0 Then
            result.Add(New ValidateRecordResult("CustomerId", "Customer must be specified."))
        End If


        ValidateRecord = result
    End Function

    ''' <summary>
    ''' Virtual Function allowing an object to perform specific database validations excl. concurrency
    ''' </summary>
    ''' <param name="errors">List of Errors</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' With SkipDbUniquesness on, new records skip the duplicate count. Updates are still
        ' counted, and the concurrency check below runs in every case.
        If SkipDbUniquesness And IsNew Then
            'OK
        Else
            ' Counts other rows with the same supplier, customer and service invoice type.
            ' Id("<>") excludes this record's own key, so an update is not counted against itself.
            ' The constructor's default DeletedDate criterion is part of the same filter.
            Dim filterArgs As New FilterArguments
            filterArgs.SupplierId = SupplierId
            filterArgs.CustomerId = CustomerId
            filterArgs.ServiceInvoiceTypeId = ServiceInvoiceTypeId
            filterArgs.Id("<>") = CInt(ID)

            Dim recordCount As Integer
            Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(ServiceInvoiceTemplateDefaultId) AS Tally FROM [dbo].[ServiceInvoiceTemplateDefault] ")
                recordCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
            End Using

            ' Any match at all blocks the save. The message covers the case where the matching row
            ' is deleted, since reactivating that row is the alternative to inserting a duplicate.
            If recordCount > 0 Then
                errors.Add(New ValidateRecordResult("ServiceInvoiceTemplateDefaultId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' A stale stamp adds the concurrency error, so the save stops before any SQL runs.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Is the concurrency value the same as the locked value stored on the database.
    ''' </summary>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True 'nothing to check
        ' Looks up the stored row by OldId together with the held ConcurTimeStamp. The base
        ' overload decides from that lookup whether the stamp is still current.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID = OldId
            .ConcurTimeStamp = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Delete the record 
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Only a boxed Integer 0 matches here, because Object.Equals also compares the value's
        ' type.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where ServiceInvoiceTemplateDefaultId has not been specified.")

        Select Case mSysArgs.ClientType

            ' WinForms and WebForms clients pass the id, ignoreWarnings and the current
            ' EnforceDelete flag to DalvaVanProvider and broadcast only when it succeeds.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Dim Method_Result As MethodResult
                Method_Result = New MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, Method_Result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction.Deleted, value)
                    Method_Result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Method_Result.Result = IMethodResult.MethodResultStatus.FailedDataProvider
                End If

                Return Method_Result

            Case Else
                Dim Method_Result As IMethodResult
                Dim Method_FilterArgs As FilterArguments
                Try
                    ' OpenRecord loads the target into this instance and replaces whatever record
                    ' it held. A record whose DeletedDate is before the server date is treated as
                    ' already deleted. In that case Success returns with no SQL, unless
                    ' EnforceDelete is set.
                    Method_Result = OpenRecord(value)
                    If Method_Result.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If Method_Result.Result <> IMethodResult.MethodResultStatus.Success Then Return Method_Result

                    ' Warnings are always ignored here, whatever the ignoreWarnings argument says;
                    ' that argument only reaches DeleteChildren.
                    Method_Result = DeleteRecordOK(value, True)
                    If Method_Result.Result <> IMethodResult.MethodResultStatus.Success Then Return Method_Result

                    Method_Result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If Method_Result.Result <> IMethodResult.MethodResultStatus.Success Then Return Method_Result

                    Method_FilterArgs = New FilterArguments
                    With Method_FilterArgs
                        .ClearFilterParameters()
                        .ID = value

                        ' CreateDeleteDbCommand comes from the base class and builds the statement
                        ' from the single ID filter. The command is disposed when the block ends.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(Method_FilterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    ' The flag and the audit come after the database call, so an exception there
                    ' leaves RecordIsDeleted unchanged and writes no audit.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(zalbeRexAction.Deleted, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Only this SqlException error number is turned into the foreign key constraint
                    ' message. Every other exception gets the generic message with the driver text
                    ' appended.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else : Return New MethodResult("Error Deleting 'Service Invoice Template Default' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Can the record be deleted
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failed. On the provider path, Result is then overwritten from the provider's
        ' answer.
        Dim Method_result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Method_result.ErrorMessage, Method_result.WarningMessage, ignoreWarnings) Then
                    Method_result.Result = IMethodResult.MethodResultStatus.Success
                Else : Method_result.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return Method_result

            Case Else
                ' The local path has no table-specific checks. With no error or warning text on
                ' the new result it falls through to Success.
                Dim tableDescription As String = ClassNameAsWords

                If Len(Method_result.ErrorMessage) > 0 Then
                    Return Method_result
                ElseIf ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(Method_result.WarningMessage) > 0 Then
                    Return Method_result
                End If
                Method_result.Result = IMethodResult.MethodResultStatus.Success
                DeleteRecordOK = Method_result

        End Select

    End Function

    ''' <summary>
    ''' Delete multiple records given an array of ids 
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance built from mSysArgs alone, with no transaction, goes to the base
        ' overload for the per-id deletes.
        Return DeleteRecordsByIds(New ServiceInvoiceTemplateDefault(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete Records that meet the filter argument criteria
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter holds only what the FilterArguments constructor adds, so the default
        ' DeletedDate criterion is the only criterion. No events are broadcast and warnings are
        ' not ignored.
        Dim filterArg As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArg, False, False)
    End Function

#End Region

#Region "Delete Record Overrides"

    ''' <summary>
    ''' Delete any children
    ''' </summary>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child tables are handled here, so the result is always Success.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Service Invoice Template Default", ex)
        End Try
    End Function

    ''' <summary>
    ''' Get Filter Arguments Enforce Delete
    ''' </summary>
    ''' <returns>FilterArguments</returns>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' ClearFilterParameters runs only when EnforceDelete is set. Without that flag, the
        ' criterion the constructor added stays in the returned filter.
        Dim filterArg = New FilterArguments
        If EnforceDelete Then
            filterArg.ClearFilterParameters()
        End If
        Return filterArg
    End Function

    ''' <summary>
    ''' Deletes every row for the supplier through the base filter delete, using the filter prepared
    ''' by GetDeleteFilterArguments. The three methods below follow the same steps for their own
    ''' columns.
    ''' </summary>
    Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim methodFilterArgs As FilterArguments = GetDeleteFilterArguments()
        methodFilterArgs.SupplierId = value
        Return DeleteRecordsByFilterArguments(methodFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByServiceInvoiceTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim methodFilterArgs As FilterArguments = GetDeleteFilterArguments()
        methodFilterArgs.ServiceInvoiceTemplateId = value
        Return DeleteRecordsByFilterArguments(methodFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByServiceInvoiceTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim methodFilterArgs As FilterArguments = GetDeleteFilterArguments()
        methodFilterArgs.ServiceInvoiceTypeId = value
        Return DeleteRecordsByFilterArguments(methodFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes by customer. Like the others, it honours EnforceDelete only through
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim methodFilterArgs As FilterArguments = GetDeleteFilterArguments()
        methodFilterArgs.CustomerId = value
        Return DeleteRecordsByFilterArguments(methodFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivate Functions"

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Return 'do not reactivate not soft delete business object implements this function

        ' A separate instance does the reopen and save, so the record this object holds is left as
        ' it was. A failed open throws with the result's message.
        Dim DataObject As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = DataObject.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        ' Captured before clearing, one minute earlier than the stored delete time. A record
        ' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = DataObject.DeletedDate.AddMinutes(-1)
        DataObject.DeletedDate = Constants.EmptyDateValue
        ' The DeletedDate setter has already cleared RecordIsDeleted on that instance. A failed
        ' save throws with its message, and no child reactivation happens.
        result = DataObject.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' ReActivate Child records for this object
    ''' </summary>
    ''' <param name="value">Primary Key</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "Generic Get/Fetch Methods"

    ''' <summary>
    ''' Attempts to get all records based on an empty filter
    ''' </summary>  
    ''' <remarks></remarks>
    Public Function ServiceInvoiceTemplateDefaults() As IQueryable(Of ServiceInvoiceTemplateDefault)
        ' An empty FilterArguments still carries the default DeletedDate criterion from its
        ' constructor, so the result is limited by that criterion.
        Return ServiceInvoiceTemplateDefaults(New FilterArguments)
    End Function

    ''' <summary>
    ''' Attempts to Return the table of data for the filter arguments as a IQueryable List
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ServiceInvoiceTemplateDefaults(ByVal filterArgs As IFilterArguments) As IQueryable(Of ServiceInvoiceTemplateDefault)
        Dim result As New List(Of ServiceInvoiceTemplateDefault)

        With filterArgs
            Dim objects As DataTable
            ' Selects every column in FieldNames order with no ORDER BY, so the rows come back in
            ' whatever order the database returns them.
            Dim objSqlSelect As String = "SELECT  ServiceInvoiceTemplateDefaultId, SupplierId, ServiceInvoiceTemplateId, ServiceInvoiceTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerId FROM [dbo].[ServiceInvoiceTemplateDefault]"
            Dim strOrderBy As String = String.Empty

            Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, objSqlSelect, strOrderBy)
                objects = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            Dim obj As ServiceInvoiceTemplateDefault
            ' Each row becomes its own instance that shares this object's system arguments and
            ' transaction, and is filled through OpenRecordByDataRow.
            For Each row As DataRow In objects.Rows
                obj = New ServiceInvoiceTemplateDefault(mSysArgs, Me.mDbTransaction)
                obj.OpenRecordByDataRow(row)
                result.Add(obj)
            Next

            ' AsQueryable over an in-memory array means any further LINQ operators run in memory,
            ' not as SQL.
            Return result.ToArray.AsQueryable()

        End With

    End Function

    ''' <summary>
    ''' Return the Default List as a DataTable using a previously defined filter
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Return the list as a datatable based on provided filter arguments
    ''' </summary>
    ''' <param name="filterArgs">IFilterArguments</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType

            ' WinForms and WebForms clients get the list from DalvaVanProvider. Other clients
            ' build the SQL here.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim sqlSelect, sqlOrderBy, sqlGroupBy, strWhereSql As String
                ' Only the empty option is supported, and VB string comparison also treats Nothing
                ' as equal to "". Any other value throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case "" 'List Primary Key and Display Fields as Default 
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text built from the filter's criteria is passed to CreateCommand along
                ' with the filter itself.
                strWhereSql = Data.CreateWhereFromArrayList(filterArgs)

                ' The command is disposed once the DataTable has been filled and returned.
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, strWhereSql, sqlOrderBy, sqlGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' Return the Default Combo List as a DataTable using a previously defined filter
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Return the combo list as a datatable based on provided filter arguments
    ''' </summary>
    ''' <param name="filterArgs">IFilterArguments</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Runs locally for every client type; this method has no DalvaVanProvider branch.
        Dim SqlSelect As String, strOrderBy As String, strGroupBy As String, strWhereSql As String

        Select Case filterArgs.OptionalStringArgument

            Case "" 'Create List for Combo Controls i.e Display and Primary Key fields as Default

                strGroupBy = ""
                strOrderBy = ""
                ' LEFT OUTER JOIN keeps rows whose supplier is missing and shows a null supplier
                ' name for them. The ORDER BY below sorts by supplier description.
                SqlSelect = "SELECT  [dbo].[ServiceInvoiceTemplateDefault].ServiceInvoiceTemplateDefaultId As [ID], [dbo].[Supplier].SupplierDescription AS [Supplier] FROM [dbo].[ServiceInvoiceTemplateDefault] " & _
                " LEFT OUTER JOIN [dbo].[Supplier] ON [dbo].[ServiceInvoiceTemplateDefault].SupplierId = [dbo].[Supplier].SupplierId"
                strOrderBy = " ORDER BY dbo.Supplier.SupplierDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        strWhereSql = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload executes the assembled query and returns the combo table.
        Return FetchListForComboControl(filterArgs, SqlSelect, strWhereSql, strOrderBy, strGroupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Uniqueness within a DataTable is judged on supplier and service invoice type only, after
        ' mapping them to the table's column names. The database check in
        ' ValidateRecordUsingDatabase also includes CustomerId.
        Dim fields() As String = {DISPLAY_FIELDNAME, "ServiceInvoiceTypeId"}
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim OrderBySql As String = String.Empty
        ' An empty ORDER BY string leaves the row order to the database.
        Return FetchList(filterArgs, OrderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim selectSql As String, strGroupBy As String, strWhereSql As String
        ' A missing filter is replaced by a new FilterArguments, which brings its default
        ' DeletedDate criterion with it.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[ServiceInvoiceTemplateDefault].ServiceInvoiceTemplateDefaultId AS [ID], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier], [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateId, [dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateDescription AS [Service Invoice Template], [dbo].[ServiceInvoiceType].ServiceInvoiceTypeId, [dbo].[ServiceInvoiceType].ServiceInvoiceTypeDescription AS [Service Invoice Type], [dbo].[ServiceInvoiceTemplateDefault].DeletedDate AS [Deleted Date], [dbo].[ServiceInvoiceTemplateDefault].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer] FROM [dbo].[ServiceInvoiceTemplateDefault] " &
                 " INNER JOIN dbo.[Supplier] ON [dbo].[ServiceInvoiceTemplateDefault].[SupplierId] = dbo.[Supplier].[SupplierId] INNER JOIN dbo.[ServiceInvoiceTemplate] ON [dbo].[ServiceInvoiceTemplateDefault].[ServiceInvoiceTemplateId] = dbo.[ServiceInvoiceTemplate].[ServiceInvoiceTemplateId] INNER JOIN dbo.[ServiceInvoiceType] ON [dbo].[ServiceInvoiceTemplateDefault].[ServiceInvoiceTypeId] = dbo.[ServiceInvoiceType].[ServiceInvoiceTypeId] INNER JOIN dbo.[Customer] ON [dbo].[ServiceInvoiceTemplateDefault].[CustomerId] = dbo.[Customer].[CustomerID]"
                strGroupBy = ""
                ' This is the query that runs. The INNER JOINs drop any row whose supplier,
                ' customer, template or type is missing. Type and template show as code, then " -
                ' ", then description, so code X1 with description Labour appears as "X1 -
                ' Labour".
                selectSql = "SELECT ServiceInvoiceTemplateDefault.ServiceInvoiceTemplateDefaultId AS ID, Supplier.SupplierId, Supplier.SupplierDescription AS Supplier, [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer], ServiceInvoiceType.ServiceInvoiceTypeId, ServiceInvoiceType.ServiceInvoiceTypeCode + ' - ' + ServiceInvoiceType.ServiceInvoiceTypeDescription AS [Service Invoice Type], ServiceInvoiceTemplate.ServiceInvoiceTemplateId, ServiceInvoiceTemplate.ServiceInvoiceTemplateCode + ' - ' + ServiceInvoiceTemplate.ServiceInvoiceTemplateDescription AS [Service Invoice Template], ServiceInvoiceTemplateDefault.DeletedDate AS [Deleted Date], ServiceInvoiceTemplateDefault.ConcurTimeStamp AS [Concur Time Stamp] FROM ServiceInvoiceTemplateDefault INNER JOIN Supplier ON ServiceInvoiceTemplateDefault.SupplierId = Supplier.SupplierId INNER JOIN ServiceInvoiceTemplate ON ServiceInvoiceTemplateDefault.ServiceInvoiceTemplateId = ServiceInvoiceTemplate.ServiceInvoiceTemplateId INNER JOIN ServiceInvoiceType ON ServiceInvoiceTemplateDefault.ServiceInvoiceTypeId = ServiceInvoiceType.ServiceInvoiceTypeId INNER JOIN dbo.[Customer] ON [dbo].[ServiceInvoiceTemplateDefault].[CustomerId] = dbo.[Customer].[CustomerID]"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, strWhereSql, orderBySql, strGroupBy)
    End Function

    ''' <summary>
    ''' Attempts to fetch a dataset based on the fetch name supplied
    ''' </summary>
    ''' <param name="fetchName">Name of the fetch</param>
    ''' <param name="filterArgs">Optional Filter Arguments</param>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' No named fetches exist for local clients, so any fetchName that reaches this
                ' branch throws SystemException naming the fetch and the type.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Attempts to perform the specified generic operation
    ''' </summary>
    ''' <param name="methodName">Name of the generic operation</param>
    ''' <param name="szData">Parameter string</param>
    ''' <param name="errmsg">On a False Return - Contains Message why failure</param>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' Local clients support no operations. The result is False, and errmsg names the
                ' method and this type.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Attempts to perform the specified generic operation
    ''' </summary>
    ''' <param name="fetchName">Name of the generic operation</param>
    ''' <param name="dsData">Parameter dataset</param>
    ''' <param name="errMsg">On a False Return - Contains Message why failure</param>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                ' Same as the string overload: local clients get False and an errMsg naming the
                ' fetch and this type.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function


#End Region

#Region "Generic List Methods "

    ''' <summary>
    ''' Attempts to List the data for the filter arguments as a List of Business Objects
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ListAsServiceInvoiceTemplateDefaults() As List(Of ServiceInvoiceTemplateDefault)
        Return ListAsServiceInvoiceTemplateDefaults(Nothing)
    End Function

    ''' <summary>
    ''' Attempts to List the data for the filter arguments as a list of business objects
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ListAsServiceInvoiceTemplateDefaults(ByVal filterArgs As IFilterArguments) As List(Of ServiceInvoiceTemplateDefault)
        ' Runs the same query and per-row loading as ServiceInvoiceTemplateDefaults but returns a
        ' List, which callers can change directly.
        Dim result As New List(Of ServiceInvoiceTemplateDefault)

        With filterArgs
            Dim objects As DataTable
            Dim objSqlSelect As String = "SELECT  ServiceInvoiceTemplateDefaultId, SupplierId, ServiceInvoiceTemplateId, ServiceInvoiceTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerId FROM [dbo].[ServiceInvoiceTemplateDefault]"
            Dim strOrderBy As String = String.Empty

            Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, objSqlSelect, strOrderBy)
                objects = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            Dim obj As ServiceInvoiceTemplateDefault
            For Each row As DataRow In objects.Rows
                obj = New ServiceInvoiceTemplateDefault(mSysArgs, Me.mDbTransaction)
                obj.OpenRecordByDataRow(row)
                result.Add(obj)
            Next
        End With

        Return result

    End Function



#End Region

#Region "Generic List Methods By Field"
    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field SupplierId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ServiceInvoiceTemplateDefaultsBySupplierId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ServiceInvoiceTemplateDefault)
        ' Returns rows for the given supplier whose DeletedDate is at or after the deletedDate
        ' argument. The other by-field methods below combine the same DeletedDate criterion with
        ' their own column and differ only in the shape of what they return.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return ServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field SupplierId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, deletedDate As Date) As DataTable
        ' Goes through ListAsDataTable, so WinForms and WebForms clients get the provider's result
        ' and local clients get the LIST_SQL columns.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field SupplierId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsServiceInvoiceTemplateDefaultsBySupplierId(ByVal value As Integer, deletedDate As Date) As List(Of ServiceInvoiceTemplateDefault)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return ListAsServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field SupplierId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, deletedDate As Date) As DataTable
        ' Combo list with the same filter, sorted by supplier description, and run locally for
        ' every client type.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTemplateId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ServiceInvoiceTemplateDefaultsByServiceInvoiceTemplateId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ServiceInvoiceTemplateDefault)
        ' Instances are built for each matching row, so large template usages cost one object per
        ' row.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTemplateId = value
            Return ServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTemplateId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsDataTableByServiceInvoiceTemplateId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTemplateId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTemplateId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsServiceInvoiceTemplateDefaultsByServiceInvoiceTemplateId(ByVal value As Integer, deletedDate As Date) As List(Of ServiceInvoiceTemplateDefault)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTemplateId = value
            Return ListAsServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTemplateId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function FetchListForComboControlByServiceInvoiceTemplateId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTemplateId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTypeId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ServiceInvoiceTemplateDefaultsByServiceInvoiceTypeId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ServiceInvoiceTemplateDefault)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTypeId = value
            Return ServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTypeId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsDataTableByServiceInvoiceTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTypeId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTypeId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsServiceInvoiceTemplateDefaultsByServiceInvoiceTypeId(ByVal value As Integer, deletedDate As Date) As List(Of ServiceInvoiceTemplateDefault)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTypeId = value
            Return ListAsServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTypeId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function FetchListForComboControlByServiceInvoiceTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTypeId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field DeletedDate&gt;=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ServiceInvoiceTemplateDefaultsByDeletedDate(ByVal value As Date) As IQueryable(Of ServiceInvoiceTemplateDefault)
        ' Filters on DeletedDate alone, keeping rows whose delete date is on or after the value
        ' given.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return ServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field DeletedDate&gt;=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field DeletedDate&gt;=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsServiceInvoiceTemplateDefaultsByDeletedDate(ByVal value As Date) As List(Of ServiceInvoiceTemplateDefault)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return ListAsServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field DeletedDate&gt;=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field CustomerId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ServiceInvoiceTemplateDefaultsByCustomerId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ServiceInvoiceTemplateDefault)
        ' Customer variant. The DeletedDate criterion is set before the customer, in the same way
        ' as the other by-field methods.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId = value
            Return ServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field CustomerId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId = value
            Return ListAsDataTable(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field CustomerId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function ListAsServiceInvoiceTemplateDefaultsByCustomerId(ByVal value As Integer, deletedDate As Date) As List(Of ServiceInvoiceTemplateDefault)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId = value
            Return ListAsServiceInvoiceTemplateDefaults(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return list of ServiceInvoiceTemplateDefaults
    ''' Filter on field CustomerId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId = value
            Return FetchListForComboControl(filterArgs)
        End With
    End Function
#End Region

#Region "Generic Record Count Methods"
    '''<Summary>
    ''' Return record count of ServiceInvoiceTemplateDefaults
    ''' Filter on field SupplierId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function RecordCountBySupplierId(ByVal value As Integer, deletedDate As Date) As Integer
        ' RecordCount is the base-class count for the filter. The other count methods below differ
        ' only in the column they filter on.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SupplierId = value
            Return RecordCount(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return record count of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTemplateId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function RecordCountByServiceInvoiceTemplateId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTemplateId = value
            Return RecordCount(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return record count of ServiceInvoiceTemplateDefaults
    ''' Filter on field ServiceInvoiceTypeId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function RecordCountByServiceInvoiceTypeId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ServiceInvoiceTypeId = value
            Return RecordCount(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return record count of ServiceInvoiceTemplateDefaults
    ''' Filter on field DeletedDate&gt;=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Counts rows whose DeletedDate is on or after the value, with no other column criterion.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            Return RecordCount(filterArgs)
        End With
    End Function

    '''<Summary>
    ''' Return record count of ServiceInvoiceTemplateDefaults
    ''' Filter on field CustomerId=value
    '''</Summary>
    '''<Remarks>Required</Remarks>
    Public Function RecordCountByCustomerId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId = value
            Return RecordCount(filterArgs)
        End With
    End Function
#End Region

#Region "Filter Argument Properties Class"

    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Class Overrides"

        ''' <summary>
        ''' Add Default DeletedDate Criteria to Filter Arguments for Code Readibility
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Every instance starts with the base default DeletedDate criterion for this table, so
            ' each query built from a new FilterArguments includes that criterion from the start.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
#End Region

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' arithOperator chooses the comparison, so Id("<>") = 5 filters for keys not equal
                ' to 5. The getter falls back to 0 when no Id criterion is held.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ServiceInvoiceTemplateDefaultId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceTemplateDefaultId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' get set the  field
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Keyed on DISPLAY_FIELDNAME, which is the SupplierId column.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' get set the  field
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Property ServiceInvoiceTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ServiceInvoiceTemplateId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceTemplateId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' get set the  field
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Property ServiceInvoiceTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ServiceInvoiceTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' get set the  field
        ''' </summary>
        ''' <value>Date</value>
        ''' <returns>Date</returns>
        ''' <remarks></remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback when no DeletedDate criterion is held.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' set the  field using a range of dates
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            ' Sets a from/to criterion pair on DeletedDate through the base SetDateRange.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' get set the  field
        ''' </summary>
        ''' <value>Date</value>
        ''' <returns>Date</returns>
        ''' <remarks></remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Same pattern for CreatedDateTime. AddNew stamps that column in memory, but only
                ' rows read back from the database carry the stored value.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' set the  field using a range of dates
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' get set the  field
        ''' </summary>
        ''' <value>byte[]</value>
        ''' <returns>byte[]</returns>
        ''' <remarks></remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Nothing is the fallback value. The stamp is compared as DbType.Binary, which is
                ' how IsTimeStampCurrent matches it.
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' get set the  field
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Falls back to 0 when unset. ValidateRecordUsingDatabase and
                ' OpenRecordByCustomerIdServiceInvoiceTypeId set this criterion.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CustomerId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds column-name constants plus the SELECT used to open a record. ToArray lists the columns
    ''' in the same order as mDataTableInit, and GetFieldNames and InitDataRow pass that array to
    ''' base code.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ServiceInvoiceTemplateDefaultId"
        Public Const ServiceInvoiceTemplateDefaultId As String = "ServiceInvoiceTemplateDefaultId"
        Public Const SupplierId As String = "SupplierId"
        Public Const ServiceInvoiceTemplateId As String = "ServiceInvoiceTemplateId"
        Public Const ServiceInvoiceTypeId As String = "ServiceInvoiceTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CustomerId As String = "CustomerId"
        ''' <summary>
        ''' GetOpenRecordSelect returns this statement. It carries no WHERE clause of its own.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceTemplateDefaultId, SupplierId, ServiceInvoiceTemplateId, ServiceInvoiceTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerId FROM [dbo].[ServiceInvoiceTemplateDefault]"

        Shared Function ToArray() As String()
            Return New String() {"ServiceInvoiceTemplateDefaultId", "SupplierId", ServiceInvoiceTemplateId, ServiceInvoiceTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerId}
        End Function
    End Class

#End Region

#Region " Overridden Property and Function Handlers "


    ''' <summary>
    ''' Base open logic takes its column list from this statement.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Exposes the row as a dictionary built by Data.DataRowToRecordData.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row first if none exists, then copies the dictionary in and rebuilds state
            ' from it. OldId takes the loaded key, a key of 0 marks the record new, and any
            ' DeletedDate other than the empty value marks it deleted. Example: key 12 with the
            ' empty date gives OldId 12, mbIsNew False and RecordIsDeleted False.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow("ServiceInvoiceTemplateDefaultId")) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Initializes the dataTable used to Query and save the data 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        ' Column defaults carry meaning elsewhere. Key 0 marks an unsaved record for OpenRecord,
        ' ID and RecordData. Foreign keys of -1 make the related-object properties call AddNew
        ' instead of opening a record. DeletedDate starts at the empty value. CreatedDateTime has
        ' no default, so a row made by NewRow outside AddNew holds DBNull there, which the
        ' property reads as Nothing.
        mDataTable = New DataTable

        With mDataTable
            .Columns.Add(New DataColumn("ServiceInvoiceTemplateDefaultId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("ServiceInvoiceTemplateId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("ServiceInvoiceTypeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn("CustomerId", GetType(Integer)) With {.DefaultValue = -1})


        End With
    End Sub

#End Region


    ''' <summary>
    ''' Opens by the supplier and type pair. The uniqueness check also includes CustomerId, so
    ''' several rows can share a pair, and OpenRecordByFilterArguments settles which one is loaded.
    ''' </summary>
    Public Function OpenRecordBySupplierIdServiceInvoiceTypeId(supplierId As Integer, serviceInvoiceTypeId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments

        With filterArgs
            .SupplierId = supplierId
            .ServiceInvoiceTypeId = serviceInvoiceTypeId

            Return OpenRecordByFilterArguments(filterArgs)
        End With

    End Function

    ''' <summary>
    ''' Same lookup keyed on customer and type. The default DeletedDate criterion from the
    ''' constructor also applies.
    ''' </summary>
    Public Function OpenRecordByCustomerIdServiceInvoiceTypeId(customerId As Integer, serviceInvoiceTypeId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments

        With filterArgs
            .CustomerId = customerId
            .ServiceInvoiceTypeId = serviceInvoiceTypeId

            Return OpenRecordByFilterArguments(filterArgs)
        End With

    End Function
#Region "New Class Instance"

    ''' <summary>
    ''' Class specific New Instance overrides and/or additional new instance procedures
    ''' </summary>
    ''' <remarks></remarks>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>

    Public Sub New()
        ' Each constructor passes its arguments straight to the matching BaseBusinessClass
        ' constructor.
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        ' Runs the base setup first. It then sets the display name used in this class's delete
        ' messages and sets UsesDeletedDate, which the base class reads.
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

End Class
