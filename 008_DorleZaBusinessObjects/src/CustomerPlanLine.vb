' Maps one row of [dbo].[CustomerPlanLine], which ties a customer plan to nine other reference
' keys, onto a DataRow-backed business object that reads, saves, validates, deletes and lists such
' rows. Field values live in mDataRow, whose columns and defaults come from mDataTableInit, and
' each key property has a companion property that lazily opens the referenced object. SaveRecord
' validates in memory and against the database, then runs an INSERT or UPDATE built from one
' shared parameter set, using ConcurTimeStamp to detect competing edits. Deletes go through
' DeleteRecordOK and DeleteChildren, which reach CustomerPlanLineIso rows. Remote and mobile
' client types hand most operations to DalvaVanProvider instead.
#Region " Imports "

Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Constants = Torvovia.Interfaces.Constants
Imports System.Linq
Imports DorleZa.Models.DataModels
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data

#End Region

''' --------------------------------------------------------------------------------------------
''' <summary>
'''   Business object for dbo.CustomerPlanLine.
''' </summary>
''' --------------------------------------------------------------------------------------------
<DataContract()>
Public Class CustomerPlanLine
    Inherits BaseBusinessClass

#Region " DBObject Attributes "

    ''' <summary>
    ''' Column name that serves as the find and display member and as the CustomerPlanId column in
    ''' SQL, parameters and filters; its value must stay equal to FieldNames.CustomerPlanId, because
    ''' other code here, such as GetPropertysFieldName and the FetchList joins, names the same
    ''' column through FieldNames instead.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CustomerPlanId"
    '
    Public Const ClassNameToText As String = "Customer Plan Line"
    ''' <summary>
    ''' Bracketed, schema-qualified table name that is concatenated into every SQL string here and
    ''' passed as the table key to each FilterArguments filter, so queries and filters address the
    ''' same qualified name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomerPlanLine]"

#End Region

#Region " Member Variables "

    ''' <summary>
    ''' Cached related objects behind the navigation properties below; each is created on first
    ''' access with this object's system arguments and transaction, reopened only when the matching
    ''' key column no longer equals its id, and reset to Nothing when a reopen fails.
    ''' </summary>
    Private _customerPlan As CustomerPlan, _produce As Produce,
            _variety As Variety, _brand As DorleZa.DapperObjects.BusinessObjects.Brand,
            _growingMethod As GrowingMethod, _customer As Customer,
            _region As Region, _programme As Programme,
            _customerGroup As CustomerGroup, _port As Port

    ' Set this after a new() to bypass the database check for uniquesness. use with caution
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Validation text added under the ConcurTimeStamp field when IsTimeStampCurrent reports that
    ''' the stored timestamp no longer matches the one held in this row.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Default select for ListAsDataTable; it returns the raw CustomerPlanId under the heading
    ''' [Customer Plan], not a plan description, and is combined with a WHERE clause built from the
    ''' filter arguments and with LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomerPlanLineId, CustomerPlanId As [Customer Plan] " &
        "FROM [dbo].[CustomerPlanLine]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerPlanId"

#End Region

#Region "Common Sub"

    ''' <summary>
    ''' Hands base-class code this table's own FilterArguments, whose constructor adds the default
    ''' deleted-date parameter, so generic filtering uses the same column keys as the typed helpers
    ''' below.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ' Get the matching Field name for a given property, throws NotSupportedException if not found
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        ' Translates a property name from a filter expression into its column name; names are
        ' matched exactly, so the ID property maps to CustomerPlanLineId, while navigation
        ' properties such as CustomerPlan or Produce, or any other name, reach Case Else and raise
        ' NotSupportedException.
        Select Case m.Name
            Case "ID" : Return FieldNames.CustomerPlanLineId
            Case "CustomerPlanId" : Return FieldNames.CustomerPlanId
            Case "ProduceId" : Return FieldNames.ProduceId
            Case "VarietyId" : Return FieldNames.VarietyId
            Case "BrandId" : Return FieldNames.BrandId
            Case "GrowingMethodId" : Return FieldNames.GrowingMethodId
            Case "CustomerId" : Return FieldNames.CustomerId
            Case "RegionId" : Return FieldNames.RegionId
            Case "ProgrammeId" : Return FieldNames.ProgrammeId
            Case "CustomerGroupId" : Return FieldNames.CustomerGroupId
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "PortId" : Return FieldNames.PortId
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name _
                    & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Always reports False, so code that checks GenericUIEnabled treats this type as having no
    ''' generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Return the unique description for this object.
    ''' </summary>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Function ToString() As String
        ' Delegates to UniqueDescription, so formatting or inspecting an instance may open up to
        ' ten related records from the database and can throw if one of them cannot be opened.
        Return UniqueDescription
    End Function

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Return the unique description for this object.
    ''' </summary>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Joins the UniqueDescription of all ten related objects with ", "; each guard runs
            ' before its append, so the first test sees an empty builder and adds nothing, and ten
            ' parts give nine separators in the order plan, produce, variety, brand, growing
            ' method, customer, region, programme, customer group, port. Reading each navigation
            ' property may trigger an OpenRecord on that object.
            Dim s As New System.Text.StringBuilder

            ' Append display string
            If s.Length > 0 Then s.Append(", ")
            s.Append(CustomerPlan.UniqueDescription)

            If s.Length > 0 Then s.Append(", ")
            s.Append(Produce.UniqueDescription)

            If s.Length > 0 Then s.Append(", ")
            s.Append(Variety.UniqueDescription)

            If s.Length > 0 Then s.Append(", ")
            s.Append(Brand.UniqueDescription)

            If s.Length > 0 Then s.Append(", ")
            s.Append(GrowingMethod.UniqueDescription)

            If s.Length > 0 Then s.Append(", ")
            s.Append(Customer.UniqueDescription)

            If s.Length > 0 Then s.Append(", ")
            s.Append(Region.UniqueDescription)

            If s.Length > 0 Then s.Append(", ")
            s.Append(Programme.UniqueDescription)

            If s.Length > 0 Then s.Append(", ")
            s.Append(CustomerGroup.UniqueDescription)

            If s.Length > 0 Then s.Append(", ")
            s.Append(Port.UniqueDescription)

            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both report the CustomerPlanId column, while
    ''' PrimaryKeyFieldName and ValueMember report CustomerPlanLineId; lists bound through these
    ''' members therefore show the plan id and hand back the line id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "CustomerPlanLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "CustomerPlanLineId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A row whose key column holds DBNull reports 0; 0 is the value that OpenRecord
            ' rejects and that RecordData treats as a new record.
            If IsDBNull(mDataRow(FieldNames.CustomerPlanLineId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.CustomerPlanLineId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both become DBNull in the row, so assigning Nothing and then
            ' reading ID yields 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.CustomerPlanLineId) = DBNull.Value
            Else
                mDataRow(FieldNames.CustomerPlanLineId) = Value
            End If
        End Set
    End Property

    <DisplayName("Customer Plan")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomerPlanId)>
    <Required(ErrorMessage:="Customer Plan is required")>
    <UIHint("DDLCustomerPlans")>
    <RadListFilterAttribute(True, 0)>
    Public Property CustomerPlanId() As Integer
        Get
            ' CInt throws if the column holds DBNull; rows created from mDataTableInit start at 0
            ' here, which ValidateRecord reports as missing.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    Public ReadOnly Property CustomerPlan() As CustomerPlan
        Get
            ' Pattern shared by the ten navigation properties: create the related object once,
            ' seeded with AddNew, then compare its ID with the current key. A key of -1, the
            ' column default for every key except CustomerPlanId, gives a blank object through
            ' AddNew; any other mismatch reopens by key, and a failed open clears the cache and
            ' throws. Example: CustomerPlanId changing from 5 to 8 causes one OpenRecord(8), and
            ' later reads while it stays 8 reuse that object.
            If _customerPlan Is Nothing Then
                _customerPlan = New CustomerPlan(mSysArgs, mDbTransaction)
                _customerPlan.AddNew()
            End If
            With _customerPlan
                ' if the current record does not match member variable openRecord
                If CInt(.ID) <> Me.CustomerPlanId Then
                    If Me.CustomerPlanId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.CustomerPlanId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _customerPlan = Nothing
                            ' The With block still holds the original reference, so
                            ' .ClassNameAsWords is read from it even though the field was just set
                            ' to Nothing; the next read then starts over with a new instance and
                            ' AddNew.
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerPlan
        End Get
    End Property

    <DisplayName("Produce")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProduceId)>
    <Required(ErrorMessage:="Produce is required")>
    <UIHint("DDLProduces")>
    Public Property ProduceId() As Integer
        Get
            ' Stored in the ProduceId column; a new row holds -1 here, which the Produce property
            ' treats as no record to open rather than as an id.
            Return CInt(mDataRow(FieldNames.ProduceId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProduceId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy open-and-cache logic as CustomerPlan, keyed by ProduceId; an ApplicationException
    ''' from a failed open propagates to every caller, including UniqueDescription and ToString.
    ''' </summary>
    Public ReadOnly Property Produce() As Produce
        Get
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                ' if the current record does not match member variable openRecord
                If CInt(.ID) <> Me.ProduceId Then
                    If Me.ProduceId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.ProduceId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _produce = Nothing
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _produce
        End Get
    End Property

    <DisplayName("Variety")>
    <RadPropertyKey(TABLE_NAME, FieldNames.VarietyId)>
    <Required(ErrorMessage:="Variety is required")>
    <UIHint("DDLVarietys")>
    Public Property VarietyId() As Integer
        Get
            ' Read with CInt, so a DBNull in the VarietyId column throws; new rows hold -1.
            Return CInt(mDataRow(FieldNames.VarietyId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.VarietyId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-reopen logic, keyed by VarietyId; reading it from UniqueDescription hits the
    ''' database only when VarietyId has changed since the last read.
    ''' </summary>
    Public ReadOnly Property Variety() As Variety
        Get
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                ' if the current record does not match member variable openRecord
                If CInt(.ID) <> Me.VarietyId Then
                    If Me.VarietyId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.VarietyId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property

    <DisplayName("Brand")>
    <RadPropertyKey(TABLE_NAME, FieldNames.BrandId)>
    <Required(ErrorMessage:="Brand is required")>
    <UIHint("DDLBrands")>
    Public Property BrandId() As Integer
        Get
            ' Read with CInt like the other keys; the value also drives the Brand property, whose
            ' cached object is of a different type from the other related objects.
            Return CInt(mDataRow(FieldNames.BrandId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.BrandId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Differs from the other nine navigation properties: the cached object is a DapperObjects
    ''' Brand, its current id is read from .Model.Id instead of .ID, and its error text uses
    ''' .ClassNameToText. A BrandId of -1 still yields a blank object through AddNew.
    ''' </summary>
    Public ReadOnly Property Brand() As DorleZa.DapperObjects.BusinessObjects.Brand
        Get
            If _brand Is Nothing Then
                _brand = New DorleZa.DapperObjects.BusinessObjects.Brand(mSysArgs, mDbTransaction)
                _brand.AddNew()
            End If
            With _brand
                ' if the current record does not match member variable openRecord
                If CInt(.Model.Id) <> Me.BrandId Then
                    If Me.BrandId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.BrandId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _brand = Nothing
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameToText & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _brand
        End Get
    End Property

    ''' <summary>
    ''' GrowingMethodId carries RadListFilterAttribute, as do CustomerPlanId and CustomerGroupId;
    ''' the other seven key properties do not.
    ''' </summary>
    <DisplayName("Growing Method")>
    <RadPropertyKey(TABLE_NAME, FieldNames.GrowingMethodId)>
    <Required(ErrorMessage:="Growing Method is required")>
    <UIHint("DDLGrowingMethods")>
    <RadListFilterAttribute(True, 0)>
    Public Property GrowingMethodId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.GrowingMethodId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.GrowingMethodId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-reopen logic, keyed by GrowingMethodId; a key of -1 resets the cached object
    ''' with AddNew instead of querying.
    ''' </summary>
    Public ReadOnly Property GrowingMethod() As GrowingMethod
        Get
            If _growingMethod Is Nothing Then
                _growingMethod = New GrowingMethod(mSysArgs, mDbTransaction)
                _growingMethod.AddNew()
            End If
            With _growingMethod
                ' if the current record does not match member variable openRecord
                If CInt(.ID) <> Me.GrowingMethodId Then
                    If Me.GrowingMethodId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.GrowingMethodId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _growingMethod = Nothing
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _growingMethod
        End Get
    End Property

    <DisplayName("Customer")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomerId)>
    <Required(ErrorMessage:="Customer is required")>
    <UIHint("DDLCustomers")>
    Public Property CustomerId() As Integer
        Get
            ' Read with CInt; SaveRecordDbCommandCreateAddParameters sends this value as an Int32
            ' parameter on both INSERT and UPDATE.
            Return CInt(mDataRow(FieldNames.CustomerId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CustomerId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Keyed by CustomerId with the same open-on-mismatch rule; after a failed open the cache is
    ''' Nothing, so the next read builds a new Customer before trying again.
    ''' </summary>
    Public ReadOnly Property Customer() As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                ' if the current record does not match member variable openRecord
                If CInt(.ID) <> Me.CustomerId Then
                    If Me.CustomerId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.CustomerId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property

    <DisplayName("Region")>
    <RadPropertyKey(TABLE_NAME, FieldNames.RegionId)>
    <Required(ErrorMessage:="Region is required")>
    <UIHint("DDLRegions")>
    Public Property RegionId() As Integer
        Get
            ' Read with CInt; ValidateRecord flags this key only when it equals 0.
            Return CInt(mDataRow(FieldNames.RegionId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.RegionId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-reopen logic, keyed by RegionId; the Region object shares this object's
    ''' transaction, so it can see uncommitted rows written in that transaction.
    ''' </summary>
    Public ReadOnly Property Region() As Region
        Get
            If _region Is Nothing Then
                _region = New Region(mSysArgs, mDbTransaction)
                _region.AddNew()
            End If
            With _region
                ' if the current record does not match member variable openRecord
                If CInt(.ID) <> Me.RegionId Then
                    If Me.RegionId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.RegionId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _region = Nothing
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _region
        End Get
    End Property

    <DisplayName("Programme")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProgrammeId)>
    <Required(ErrorMessage:="Programme is required")>
    <UIHint("DDLProgrammes")>
    Public Property ProgrammeId() As Integer
        Get
            ' Read with CInt; the value takes part in the ten-key uniqueness check in
            ' ValidateRecordUsingDatabase.
            Return CInt(mDataRow(FieldNames.ProgrammeId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProgrammeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-reopen logic, keyed by ProgrammeId; changing ProgrammeId and reading this
    ''' again causes one OpenRecord for the new id.
    ''' </summary>
    Public ReadOnly Property Programme() As Programme
        Get
            If _programme Is Nothing Then
                _programme = New Programme(mSysArgs, mDbTransaction)
                _programme.AddNew()
            End If
            With _programme
                ' if the current record does not match member variable openRecord
                If CInt(.ID) <> Me.ProgrammeId Then
                    If Me.ProgrammeId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.ProgrammeId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _programme = Nothing
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _programme
        End Get
    End Property

    <DisplayName("Customer Group")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomerGroupId)>
    <Required(ErrorMessage:="Customer Group is required")>
    <UIHint("DDLCustomerGroups")>
    <RadListFilterAttribute(True, 0)>
    Public Property CustomerGroupId() As Integer
        Get
            ' Read with CInt; the key also carries RadListFilterAttribute, shared with
            ' CustomerPlanId and GrowingMethodId.
            Return CInt(mDataRow(FieldNames.CustomerGroupId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.CustomerGroupId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-reopen logic, keyed by CustomerGroupId; a failure throws ApplicationException
    ''' with the group object's error message appended.
    ''' </summary>
    Public ReadOnly Property CustomerGroup() As CustomerGroup
        Get
            If _customerGroup Is Nothing Then
                _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
                _customerGroup.AddNew()
            End If
            With _customerGroup
                ' if the current record does not match member variable openRecord
                If CInt(.ID) <> Me.CustomerGroupId Then
                    If Me.CustomerGroupId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.CustomerGroupId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _customerGroup = Nothing
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerGroup
        End Get
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate throws on DBNull; AddNew and the column default both put
            ' Constants.EmptyDateValue here, so a new row has a date to return.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing, the default Date value, is normalised to the empty-date marker
            ' first, so RecordIsDeleted is False both for Nothing and for EmptyDateValue and True
            ' for any other date. ReActivateRecord relies on this when it clears the date.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = Not (value = Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so a row that did not come from AddNew or the database
            ' can hold DBNull; that case returns Nothing, which for a Date is Date.MinValue,
            ' instead of throwing.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <DisplayName("Port")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PortId)>
    <Required(ErrorMessage:="Port is required")>
    <UIHint("DDLPorts")>
    Public Property PortId() As Integer
        Get
            ' Read with CInt; the column default of -1 makes the Port property return a blank
            ' object for a new row.
            Return CInt(mDataRow(FieldNames.PortId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PortId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cache-and-reopen logic, keyed by PortId; this is the last part read by
    ''' UniqueDescription, so it comes after nine other possible opens there.
    ''' </summary>
    Public ReadOnly Property Port() As Port
        Get
            If _port Is Nothing Then
                _port = New Port(mSysArgs, mDbTransaction)
                _port.AddNew()
            End If
            With _port
                ' if the current record does not match member variable openRecord
                If CInt(.ID) <> Me.PortId Then
                    If Me.PortId = -1 Then
                        .AddNew()
                    Else
                        ' Reload object
                        Dim rslt As IMethodResult = .OpenRecord(Me.PortId)
                        If rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            ' do nothing, success
                        Else
                            ' failure, throw execption as we cannot return NULL
                            _port = Nothing
                            Throw New ApplicationException("Unable to open " &
                                .ClassNameAsWords & " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _port
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull, as in a new row before its first save, comes back as Nothing; after a save
            ' SaveRecord writes the database's current timestamp here, and the UPDATE and
            ' IsTimeStampCurrent send it back for comparison.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), System.Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    Public ReadOnly Property CustomerPlanLineIsos As List(Of CustomerPlanLineIso)
        Get
            ' Runs a fresh query on every read, with no caching, passing this line's ID and its
            ' CreatedDateTime as the second argument; for an unsaved line ID is 0.
            Dim isoLine As New CustomerPlanLineIso(mSysArgs, mDbTransaction)
            Return isoLine.ListAsCustomerPlanLineIsosByCustomerPlanLineId(CInt(Me.ID),
                Me.CreatedDateTime)
        End Get
    End Property
#End Region

#Region " AddNew "

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Add a new record to the database. Default values are set.
    ''' </summary>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Sub AddNew()
        ' The flags are reset before CreateDataRow replaces the row, then CreatedDateTime and
        ' DeletedDate are stamped. OldId 0 is what an UPDATE or IsTimeStampCurrent would use
        ' before the first save; the cached navigation objects are not cleared and reopen when the
        ' new row's keys differ from their ids.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Set the current record to be considered new, ie clone it
    ''' </summary>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Sub Clone()
        ' Keeps every field of the current row but zeroes the key and marks the object new, so the
        ' next SaveRecord runs an INSERT and the copy gets a new identity; ConcurTimeStamp is left
        ' as it was and CreatedDateTime is not restamped.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.CustomerPlanLineId) = 0
    End Sub

#End Region

#Region " RecordExists "

    ' Test for existence by filter parameters
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Test for existence by the key.
    ''' </summary>
    ''' --------------------------------------------------------------------------------------------
    ' Test for existence by primary key
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull short-circuits to False without a query. Other values go through CInt, so Nothing
        ' becomes 0 and a non-numeric string throws; the check then runs through the filter
        ' overload with only the Id filter after ClearFilterParameters.
        If IsDBNull(value) Then
            Return False
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(value)
            Return RecordExists(args)
        End With
    End Function

#End Region

#Region " Data Row Management "

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Initialise a datarow for field level data.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway CustomerPlanLine supplies an empty row whose column defaults come from
        ' mDataTableInit; the base overload receives the caller's row, that empty row and all
        ' fourteen column names.
        Dim emptyRow As DataRow = (New CustomerPlanLine(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, emptyRow, FieldNames.ToArray())
    End Sub

    Public Shadows Function GetIdByCode(ByVal value As String) As Integer
        ' Shadows the base member to fix the generic key type to Integer, matching the integer
        ' primary key.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Same fourteen names, in table order, that InitDataRow passes to the base overload.
        Return FieldNames.ToArray
    End Function

#End Region

#Region " Open Record "

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) and CInt(0) are both 0, so a missing id fails here without a query; any
        ' other value becomes an Id filter, and a value CInt cannot convert throws
        ' InvalidCastException instead of returning a result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail,
                "Unable to open record where Id has not been specified.")
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(args)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the row that matches all ten reference keys at once, the same combination
    ''' ValidateRecordUsingDatabase keeps unique; the filters are cleared before the ten equality
    ''' filters are set, whereas the list helpers below never call ClearFilterParameters.
    ''' </summary>
    Public Function OpenRecordByCustomerPlanIdProduceIdVarietyIdBrandIdGrowingMethodIdCustomerIdRegionIdProgrammeIdCustomerGroupIdPortId(
            ByVal customerPlanId As Integer, ByVal produceId As Integer, ByVal varietyId As Integer,
            ByVal brandId As Integer, ByVal growingMethodId As Integer, ByVal customerId As Integer,
            ByVal regionId As Integer, ByVal programmeId As Integer, ByVal customerGroupId As Integer,
            ByVal portId As Integer) _
    As IMethodResult

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .CustomerPlanId = customerPlanId
            .ProduceId = produceId
            .VarietyId = varietyId
            .BrandId = brandId
            .GrowingMethodId = growingMethodId
            .CustomerId = customerId
            .RegionId = regionId
            .ProgrammeId = programmeId
            .CustomerGroupId = customerGroupId
            .PortId = portId
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Return true if a record exists for the specified unique index(es).
    ''' </summary>
    ''' --------------------------------------------------------------------------------------------
    Public Function RecordExistsForCustomerPlanIdProduceIdVarietyIdBrandIdGrowingMethodIdCustomerIdRegionIdProgrammeIdCustomerGroupIdPortId(
            ByVal customerPlanId As Integer, ByVal produceId As Integer, ByVal varietyId As Integer,
            ByVal brandId As Integer, ByVal growingMethodId As Integer, ByVal customerId As Integer,
            ByVal regionId As Integer, ByVal programmeId As Integer, ByVal customerGroupId As Integer,
            ByVal portId As Integer) _
    As Boolean

        ' Builds the same ten-key filter as the OpenRecordBy counterpart above but only answers
        ' whether a match exists, without loading it into this object.
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .CustomerPlanId = customerPlanId
            .ProduceId = produceId
            .VarietyId = varietyId
            .BrandId = brandId
            .GrowingMethodId = growingMethodId
            .CustomerId = customerId
            .RegionId = regionId
            .ProgrammeId = programmeId
            .CustomerGroupId = customerGroupId
            .PortId = portId
        End With
        Return RecordExists(args)
    End Function

#End Region

#Region " Save Record "

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Save the current record to the database. A new record is created if the object
    '''   was created with AddNew() otherwise the original record is updated if it has changed.
    ''' </summary>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Save the current record to the database. A new record is created if the object
    '''   was created with AddNew() otherwise the original record is updated if it has changed.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ' The action is fixed from mbIsNew before anything else runs, so the audit and the
        ' broadcast report Add or Edit as the object stood on entry, even though a successful save
        ' then clears mbIsNew.
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then action = IObjectEvents.zalbeRexAction.Add Else action = IObjectEvents.zalbeRexAction.Edit

        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Remote and mobile clients send the whole object to DalvaVanProvider. No local
            ' validation, uniqueness check or concurrency check runs on this path, and the
            ' provider's error text comes back in ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.MobileClient
                ' The broadcast happens only after the provider reports success and uses Me.ID as
                ' it stands locally; a provider failure becomes DatabaseError with the provider's
                ' text.
                Dim remoteResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, Me.ID)
                    remoteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return remoteResult

            Case Else
                ' ReOpenRequired is reset on every local save and set again only by a zero-row
                ' result below, so callers can inspect it after a ConcurrencyFail.
                ReOpenRequired = False
                ' Field checks and database checks feed one list; with any entry the save stops
                ' before touching the database and the whole list is returned. Example: ProduceId
                ' 0 together with a stale timestamp yields two errors in one result.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Else
                    Try
                        Dim dbCommand As System.Data.Common.DbCommand =
                            SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero affected rows is taken as a concurrency loss, since the UPDATE only
                        ' matches when both id and timestamp agree; the result is ConcurrencyFail
                        ' with ReOpenRequired set, and nothing in the row is changed.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                            ' Record not updated, as already updated by another user
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFail)
                        Else
                            ' The new identity comes back through the ReturnId output parameter
                            ' and is copied in only for inserts, because on an update ReturnId
                            ' just echoes @WhereId.
                            If mbIsNew Then mDataRow(FieldNames.CustomerPlanLineId) =
                                CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                            ' FieldNames.ConcurTimeStamp is a non-empty constant, so the fresh
                            ' timestamp is always copied back; without it the next UPDATE would
                            ' send the old value and match no rows.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) =
                                    mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                            ' Update other auditing info
                            SaveRecordAudit(action)
                            ' AcceptChanges runs after the id and timestamp are written, so those
                            ' values become part of the accepted row state; the broadcast then
                            ' sees the final ID, and OldId is updated so the next UPDATE targets
                            ' this id.
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then Broadcast(action, Me.ID)

                            OldId = Me.ID
                            mbIsNew = False
                            result.Result = IMethodResult.MethodResultStatus.OK
                        End If
                    Catch ex As Exception
                        ' Any exception, including one raised while building parameters, is
                        ' returned as a result rather than thrown; mbIsNew and OldId are left as
                        ' they were, so a retry repeats the same INSERT or UPDATE.
                        result = New MethodResult("Error Saving Customer Plan Line", ex)
                    End Try
                End If
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Remote and mobile clients pass the checked and unchecked values straight to
    ''' DalvaVanProvider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String,
                                                  parentId As Object, checkedValues As Object(),
                                                  unCheckedValues As Object(),
                                                  optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.MobileClient
                Dim remoteResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                        checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
                    remoteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return remoteResult

            Case Else

                ' Code here overrides base to support customerPlanLineIso

                ' Process parent
                Dim customerPlanLineId As Integer = CInt(parentId)

                ' Add New Linked records
                Dim filterArgs As New FilterArguments
                With filterArgs
                    ' Each checked value is looked up as a CustomerPlanLineId; for a missing one,
                    ' AddNew resets this object's row and SaveRecord(False) inserts it without
                    ' broadcasting, and the first non-OK save result is returned at once, leaving
                    ' links already processed in place.
                    For Each itm As Integer In checkedValues
                        .ClearFilterParameters()
                        .Id("=") = itm
                        If Not RecordExists(filterArgs) Then
                            ' Create requested link
                            AddNew()
                            Dim rslt = SaveRecord(False)
                            If rslt.Result <> IMethodResult.MethodResultStatus.OK Then Return rslt
                        End If
                    Next

                    ' Delete removed links
                    For Each parentIsoItemId As Integer In unCheckedValues
                        ' For unchecked ids still present, EnforceDelete is set before the
                        ' filtered delete, which ignores warnings and does not broadcast; the flag
                        ' stays True on this object after the loop ends.
                        .ClearFilterParameters()
                        .Id("=") = parentIsoItemId
                        If RecordExists(filterArgs) Then
                            ' Force a delete
                            EnforceDelete = True
                            Dim rslt = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If rslt.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return rslt
                            End If
                        End If
                    Next
                End With

                ' Reached only when every add and delete succeeded; empty checked and unchecked
                ' arrays also return OK without any query.
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) _
        As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand
        ' The statement type follows mbIsNew, while the bIsInsert argument only sets the timestamp
        ' parameter direction; SaveRecord passes mbIsNew for both, so they agree on that path.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else ' Update existing
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand

        Dim sSQL As New System.Text.StringBuilder
        ' Writes eleven columns: the ten keys plus DeletedDate. The identity, CreatedDateTime and
        ' ConcurTimeStamp are not sent; the trailing SELECT reads the new identity through
        ' SCOPE_IDENTITY() and that row's timestamp into the output parameters in the same batch.
        ' Each @name must match a parameter added in SaveRecordDbCommandCreateAddParameters.
        sSQL.Append("INSERT INTO " & TABLE_NAME & "(")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", " & FieldNames.ProduceId)
        sSQL.Append(", " & FieldNames.VarietyId)
        sSQL.Append(", " & FieldNames.BrandId)
        sSQL.Append(", " & FieldNames.GrowingMethodId)
        sSQL.Append(", " & FieldNames.CustomerId)
        sSQL.Append(", " & FieldNames.RegionId)
        sSQL.Append(", " & FieldNames.ProgrammeId)
        sSQL.Append(", " & FieldNames.CustomerGroupId)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(", " & FieldNames.PortId)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @CustomerPlanId")
        sSQL.Append(", @ProduceId")
        sSQL.Append(", @VarietyId")
        sSQL.Append(", @BrandId")
        sSQL.Append(", @GrowingMethodId")
        sSQL.Append(", @CustomerId")
        sSQL.Append(", @RegionId")
        sSQL.Append(", @ProgrammeId")
        sSQL.Append(", @CustomerGroupId")
        sSQL.Append(", @DeletedDate")
        sSQL.Append(", @PortId")
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp " &
                "FROM " & TABLE_NAME & " WHERE CustomerPlanLineId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand

        Dim sSQL As New System.Text.StringBuilder
        ' The SET list comes from the base SaveRecordUpdateSQLGet; the WHERE requires both the
        ' remembered id and the timestamp last read, so a row changed elsewhere updates zero rows,
        ' which SaveRecord turns into ConcurrencyFail. The follow-up SELECT refreshes
        ' @ConcurTimeStamp and copies @WhereId into @ReturnId.
        sSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        ' Add ColumnName = @ColumnName, statements here
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE " & FieldNames.CustomerPlanLineId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp " &
                    "FROM " & TABLE_NAME & " WHERE " & FieldNames.CustomerPlanLineId & "=@WhereId")
        Dim dbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' WhereId is OldId, the id the row was loaded or last saved under, not the possibly edited
        ' id in mDataRow.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
            myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' The same eleven input parameters serve INSERT and UPDATE, named after the columns so
        ' they line up with the @placeholders; DeletedDate is sent as the property holds it, so a
        ' live row sends Constants.EmptyDateValue.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.CustomerPlanId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProduceId, DbType.Int32, Me.ProduceId)
        myDb.AddInParameter(myDbCommand, FieldNames.VarietyId, DbType.Int32, Me.VarietyId)
        myDb.AddInParameter(myDbCommand, FieldNames.BrandId, DbType.Int32, Me.BrandId)
        myDb.AddInParameter(myDbCommand, FieldNames.GrowingMethodId, DbType.Int32, Me.GrowingMethodId)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerId, DbType.Int32, Me.CustomerId)
        myDb.AddInParameter(myDbCommand, FieldNames.RegionId, DbType.Int32, Me.RegionId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProgrammeId, DbType.Int32, Me.ProgrammeId)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerGroupId, DbType.Int32, Me.CustomerGroupId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.PortId, DbType.Int32, Me.PortId)
        ' The timestamp parameter is added through SqlCommand directly, so the command from myDb
        ' must be a SqlCommand or the cast throws InvalidCastException; it is declared as a
        ' fixed-size binary parameter.
        Dim dbParameter As System.Data.SqlClient.SqlParameter =
                CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp",
                    SqlDbType.Binary, 14)
        ' Insert: output only, filled by the trailing SELECT. Update: input-output, carrying the
        ' current timestamp into the WHERE test and returning the new one.
        If bIsInsert Then
            dbParameter.Direction = ParameterDirection.Output
        Else
            dbParameter.Direction = ParameterDirection.InputOutput
            dbParameter.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is output-only on both paths; SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Validation "

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Field check with no database access: each of the ten keys equal to exactly 0 adds one
        ' result named after its column, and an empty list means valid. Example: a row with
        ' CustomerPlanId 0 and PortId 0 and every other key set gives two results.
        Dim results As New List(Of IValidateRecordResult)()
        If Me.CustomerPlanId = 0 Then results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME,
                                                      "Customer Plan must be specified."))
        If Me.ProduceId = 0 Then results.Add(New ValidateRecordResult(FieldNames.ProduceId,
                                                 "Produce must be specified."))
        If Me.VarietyId = 0 Then results.Add(New ValidateRecordResult(FieldNames.VarietyId,
                                                 "Variety must be specified."))
        If Me.BrandId = 0 Then results.Add(New ValidateRecordResult(FieldNames.BrandId,
                                               "Brand must be specified."))
        If Me.GrowingMethodId = 0 Then results.Add(New ValidateRecordResult(FieldNames.GrowingMethodId,
                                                       "Growing Method must be specified."))
        If Me.CustomerId = 0 Then results.Add(New ValidateRecordResult(FieldNames.CustomerId,
                                                  "Customer must be specified."))
        If Me.RegionId = 0 Then results.Add(New ValidateRecordResult(FieldNames.RegionId,
                                                "Region must be specified."))
        If Me.ProgrammeId = 0 Then results.Add(New ValidateRecordResult(FieldNames.ProgrammeId,
                                                   "Programme must be specified."))
        If Me.CustomerGroupId = 0 Then results.Add(New ValidateRecordResult(FieldNames.CustomerGroupId,
                                                       "Customer Group must be specified."))
        If Me.PortId = 0 Then results.Add(New ValidateRecordResult(FieldNames.PortId,
                                              "Port must be specified."))
        Return results
    End Function

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Validate the record using information in the database
    ''' </summary>
    ''' ----------------------------------------------------------------------------
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Actions: Check for uniquesness 
        If Not (SkipDbUniquesness And IsNew) Then
            ' Reached unless SkipDbUniquesness is set on a new object; existing records are always
            ' checked. The count uses all ten keys plus Id <> current ID, so an update does not
            ' collide with itself, and for a new record ID is 0. ClearFilterParameters is not
            ' called, so the FilterArguments constructor's default deleted-date parameter stays in
            ' this filter.
            Dim args As New FilterArguments

            With args
                .CustomerPlanId = Me.CustomerPlanId
                .ProduceId = Me.ProduceId
                .VarietyId = Me.VarietyId
                .BrandId = Me.BrandId
                .GrowingMethodId = Me.GrowingMethodId
                .CustomerId = Me.CustomerId
                .RegionId = Me.RegionId
                .ProgrammeId = Me.ProgrammeId
                .CustomerGroupId = Me.CustomerGroupId
                .PortId = Me.PortId
                ' Excludes current record (for update)
                .Id("<>") = CInt(Me.ID)
                Dim rowCount As Integer
                Using dbCommand As Common.DbCommand =
                        Data.CreateCommand(mDb, mDbTransaction, args,
                            "SELECT COUNT(CustomerPlanLineId) AS Tally " &
                            "FROM " & TABLE_NAME & " ")
                    rowCount = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
                End Using
                ' Any count above 0 adds a single error under the CustomerPlanLineId field, whose
                ' text points at deleted rows that may clash with the new key combination.
                If rowCount > 0 Then
                    ' Unique key violation
                    errors.Add(New ValidateRecordResult(FieldNames.CustomerPlanLineId,
                        "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With
        End If

        ' Check for concurrency
        If Not IsTimeStampCurrent() Then
            ' The timestamp check runs whatever SkipDbUniquesness says, adding its error to the
            ' same list the uniqueness check uses.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The constant is non-empty, so this early True is not taken here. The comparison uses
        ' OldId and the row's current timestamp through the filter overload of IsTimeStampCurrent;
        ' a new row has OldId 0 and a Nothing timestamp.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(args)
        End With

    End Function

#End Region

#Region " Delete Record "

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Delete a record from the database by primary key
    ''' </summary>
    ''' <param name="value">The primary key of the record to delete</param>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean,
                                           ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) is true only for a boxed Integer 0; a Long 0 or the string "0" passes here and
        ' is then rejected by OpenRecord, whose CInt yields 0. A value of Nothing throws
        ' NullReferenceException here, before the Try.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail,
                                    String.Concat("Unable to delete ", ClassNameAsWords,
                                                  " & record where CustomerPlanLineId ",
                                                  "has not been specified."))
        End If

        Select Case mSysArgs.ClientType
            ' Remote deletes pass ignoreWarnings and EnforceDelete to the provider and broadcast
            ' only on success; no local open, check or child delete runs on this path.
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.MobileClient
                Dim remoteResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete,
                        remoteResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    remoteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return remoteResult

            Case Else
                Try
                    'Check if the item can be deleted (unless warnings are disabled)
                    Dim rslt As IMethodResult = OpenRecord(value)
                    ' OpenRecord runs on this same object, and the DeletedDate test reads what it
                    ' loaded. A DeletedDate before the server date counts as already deleted and
                    ' returns OK with no further work unless EnforceDelete is set; GetServerDate
                    ' is queried only when the open succeeded, because AndAlso stops first.
                    If rslt.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And
                       Not EnforceDelete Then
                        'Already deleted in the past
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    Else
                        If Not rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            Return rslt
                        End If
                        ' DeleteRecordOK is called with True, so linked iso rows produce no
                        ' warning stop at this step whatever the caller passed; the caller's
                        ' ignoreWarnings goes on to DeleteChildren instead.
                        rslt = DeleteRecordOK(value, True)
                        If Not rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            Return rslt
                        End If

                        'Delete child objects
                        rslt = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If Not rslt.Result = IMethodResult.MethodResultStatus.OK Then
                            Return rslt
                        End If

                        ' Children are handled before this delete command runs, and a child
                        ' failure has already returned before the parent is touched. The command
                        ' comes from the base CreateDeleteDbCommand with an Id filter; its
                        ' affected-row count is not checked, and RecordIsDeleted, the audit and
                        ' the broadcast follow.
                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = CInt(value)
                            Using dbCommand As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                            End Using
                            RecordIsDeleted = True

                            'Auditing
                            DeleteRecordAudit()

                            'Broadcast record delete
                            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                        End With
                    End If
                Catch ex As Exception
                    ' Only SqlExceptions with this Number get the message built by
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                    ' exception gets the generic text below, with the exception attached.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso
                       DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(
                            CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult(
                        String.Concat("Error Deleting '", ClassNameToText, "' Record: ", ex.Message), ex)
                End Try
        End Select

    End Function

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Determine whether the record can be deleted; this function is intended to be overrided
    '''   to provide deletion checks in subclasses.
    ''' </summary>
    ''' <param name="value">The value to test for deletion</param>
    ''' <param name="ignoreWarnings">If true, then do not return warnings.
    ''' Warning return messages are to warn the user and allow them to cancel deletion.</param>
    ''' ------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) _
        As IMethodResult
        ' The result starts as Fail, so it becomes OK only where a branch sets it; for remote
        ' clients the provider fills its error and warning text.
        Dim retMethResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.MobileClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, retMethResult.ErrorMessage,
                                                           retMethResult.WarningMessage, ignoreWarnings) Then
                    retMethResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    retMethResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return retMethResult

            Case Else
                'Check foreign key associations unless warnings are disabled
                Dim foreignName As String = ClassNameAsWords
                ' Counts CustomerPlanLineIso rows that point at this line, passing Date.Now as the
                ' date argument; any count adds a CRLF-terminated warning such as "Customer Plan
                ' Line is currently assigned to 3 ... record(s).", using the ClassNameAsWords set
                ' in NewCommon.
                Dim foreignObj As New CustomerPlanLineIso(mSysArgs, mDbTransaction)
                Dim foreignObjCount As Integer = foreignObj.RecordCountByCustomerPlanLineId(CInt(value), Date.Now)
                If foreignObjCount > 0 Then
                    retMethResult.WarningMessage &=
                        foreignName & " is currently assigned to " & foreignObjCount & " " &
                        foreignObj.ClassNameAsWords & " record(s)." &
                        Chr(13) & Chr(10)
                End If

                ' Order of exits: an error message returns the Fail result; ignoreWarnings then
                ' returns a fresh OK, dropping any warning; a warning returns the Fail result
                ' carrying it; otherwise the same result object is switched to OK.
                If Len(retMethResult.ErrorMessage) > 0 Then Return retMethResult
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                If Len(retMethResult.WarningMessage) > 0 Then
                    Return retMethResult
                Else
                    retMethResult.Result = IMethodResult.MethodResultStatus.OK
                    Return retMethResult
                End If
        End Select
    End Function

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Delete one or more records from the database by list of id.
    ''' </summary>
    ''' <param name="ids">An array containing the list of primary keys to delete.</param>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean,
                                                 ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) _
        As IMethodResult
        ' Delegates to the base overload with a fresh CustomerPlanLine built from mSysArgs alone,
        ' not from this object's transaction.
        Return DeleteRecordsByIds(New CustomerPlanLine(mSysArgs), ids, broadCastEvents, ignoreWarnings,
                                  allowEnforcedDelete)
    End Function

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Delete multiple records.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments carries only the default deleted-date parameter its constructor
        ' adds, and the delete runs without broadcasting and without ignoring warnings.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Delete all child records
    ''' </summary>
    ''' <param name="value">The value to test for deletion</param>
    ''' --------------------------------------------------------------------------------------------
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean,
                                                ignoreWarnings As Boolean) As IMethodResult
        ' The iso helper copies this object's EnforceDelete and shares its transaction, so a
        ' forced parent delete forces the child deletes too; a non-OK child result is returned as
        ' is, and an exception becomes an error result instead of propagating.
        Try
            Dim isoLines As New CustomerPlanLineIso(mSysArgs, mDbTransaction) With {
                .EnforceDelete = Me.EnforceDelete
            }
            Dim rslt As IMethodResult =
                isoLines.DeleteRecordsByCustomerPlanLineId(CInt(value), broadCastEvents, ignoreWarnings)
            If Not rslt.Result = IMethodResult.MethodResultStatus.OK Then Return rslt
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Customer Plan Line", ex)
        End Try
    End Function

    ''' <summary>
    ''' Starts from a FilterArguments whose constructor has added the default deleted-date
    ''' parameter; with EnforceDelete set, ClearFilterParameters runs on it before the caller adds
    ''' its single key filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Delete one or more records from the database
    ''' </summary>
    ''' <param name="value"></param>
    ''' --------------------------------------------------------------------------------------------
    Public Function DeleteRecordsByCustomerPlanId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                                  bIgnoreWarnings As Boolean) As IMethodResult
        ' Each DeleteRecordsBy... helper sets one key filter on top of GetDeleteFilterArguments
        ' and hands it to the base filtered delete with the caller's broadcast and warning flags;
        ' for example DeleteRecordsByPortId(7, False, True) targets lines with PortId 7.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerPlanId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProduceId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                             bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProduceId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByVarietyId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                             bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.VarietyId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByBrandId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                           bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.BrandId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByGrowingMethodId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.GrowingMethodId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                              bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByRegionId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                            bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.RegionId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProgrammeId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                               bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProgrammeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomerGroupId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerGroupId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPortId(ByVal value As Integer, bBroadCastEvents As Boolean,
                                          bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PortId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " Record Management Functions "

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Restore a deleted record to the database.
    ''' </summary>
    ''' <param name="value"></param>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate" = "" Then Return
        ' Works on a separate instance so this object's row is left untouched. A failed open or
        ' save raises InvalidOperationException with the result's message, and children are
        ' reactivated only after the parent save succeeds.
        Dim planLine As New CustomerPlanLine(mSysArgs, mDbTransaction)
        Dim rslt As IMethodResult = planLine.OpenRecord(value)
        If rslt.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(rslt.ErrorMessage)
        ' The deletion time minus one minute is captured before the date is cleared, because the
        ' property no longer holds it afterwards; a line deleted at 10:30 gives 10:29 as the date
        ' used to list its children.
        Dim originalDeletedDate As Date = planLine.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue also sets RecordIsDeleted to False through the DeletedDate
        ' setter; SaveRecord then applies the full validation, uniqueness and timestamp checks to
        ' the restored row.
        planLine.DeletedDate = Constants.EmptyDateValue
        rslt = planLine.SaveRecord
        If rslt.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(rslt.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    '''   Restore a deleted child records to the database.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="originalDeletedDate"></param>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
        ' Lists iso rows for this line using originalDeletedDate as the date argument and calls
        ' ReActivateRecord on each with its own ID; an exception from any item stops the loop and
        ' leaves later items unprocessed.
        Dim isoLine As New CustomerPlanLineIso(mSysArgs, mDbTransaction)
        Dim items As List(Of CustomerPlanLineIso) = isoLine.ListAsCustomerPlanLineIsosByCustomerPlanLineId(
                CInt(value), originalDeletedDate)
        For Each item As CustomerPlanLineIso In items
            item.ReActivateRecord(item.ID)
        Next item
    End Sub

#End Region

#Region "COLLECTION METHODS "

#Region " Select "

    Public Function CustomerPlanLines() As IQueryable(Of CustomerPlanLine)
        ' Passes a new FilterArguments, so the default deleted-date parameter applies, whereas
        ' ListAsCustomerPlanLines() passes Nothing.
        Return CustomerPlanLines(New FilterArguments)
    End Function

    Private Function CustomerPlanLines(ByVal filterArgs As IFilterArguments) _
    As IQueryable(Of CustomerPlanLine)

        ' Runs one query for all fourteen columns, turns each returned row into its own
        ' CustomerPlanLine through OpenRecordByDataRow on the same transaction, and returns an
        ' IQueryable over an in-memory array, so further LINQ operators run in memory rather than
        ' as SQL.
        Dim newList As New List(Of CustomerPlanLine)
        Dim planLine As CustomerPlanLine
        Dim sSQL As String = "SELECT  CustomerPlanLineId, CustomerPlanId, ProduceId, VarietyId, " &
                             "BrandId, GrowingMethodId, CustomerId, RegionId, ProgrammeId, CustomerGroupId, " &
                             "DeletedDate, CreatedDateTime, PortId, ConcurTimeStamp " &
                             "FROM " & TABLE_NAME
        Dim sWhere As String = String.Empty
        Dim dTable As DataTable
        Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dRow As DataRow In dTable.Rows
            planLine = New CustomerPlanLine(mSysArgs, mDbTransaction)
            planLine.OpenRecordByDataRow(dRow)
            newList.Add(planLine)
        Next dRow

        Return newList.ToArray.AsQueryable

    End Function

#Region " List As A DataTable "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Remote clients pass the arguments unchanged to the provider; locally only an empty
        ' OptionalStringArgument is supported, and any other value throws NotImplementedException.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sSelect, sOrderBy, sGroupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the same filter arguments that CreateCommand
                ' receives; sGroupBy is empty, so no grouping is applied.
                Dim sWhereArgs As String = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                                                         sSelect, sWhereArgs, sOrderBy, sGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

#End Region

#Region " As A Combobox "

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Return a table of items for display in a combobox. The columns will be;
    ''' 0=ID, 1=Value & if TableBase.ComboColumn=Icon then 2=Icon
    ''' </summary>
    ''' <returns>The combobox data table</returns>
    ''' ----------------------------------------------------------------------------
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sSelect, sOrderBy, sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                ' The LEFT OUTER JOIN keeps lines whose CustomerPlanId has no CustomerPlan row,
                ' showing a null description; the result has the ID and [Customer Plan] columns
                ' ordered by description, and the empty sOrderBy set just above is replaced by the
                ' ORDER BY below.
                sSelect = "SELECT  [dbo].[CustomerPlanLine].CustomerPlanLineId As [ID], [dbo].[CustomerPlan].CustomerPlanDescription " &
                          "AS [Customer Plan] " &
                          "FROM [dbo].[CustomerPlanLine] " &
                          " LEFT OUTER JOIN [dbo].[CustomerPlan] ON [dbo].[CustomerPlanLine].CustomerPlanId = [dbo].[CustomerPlan].CustomerPlanId"
                sOrderBy = " ORDER BY dbo.CustomerPlan.CustomerPlanDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhereArgs As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSelect, sWhereArgs, sOrderBy, sGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' Uses the same ten-key combination as ValidateRecordUsingDatabase but checks an in-memory
        ' DataTable, after the names pass through GetMappedFieldNames; no database query runs.
        Dim uniqueColumnNames As String() = {DISPLAY_FIELDNAME, FieldNames.ProduceId, FieldNames.VarietyId, FieldNames.BrandId, FieldNames.GrowingMethodId, FieldNames.CustomerId, FieldNames.RegionId, FieldNames.ProgrammeId, FieldNames.CustomerGroupId, FieldNames.PortId}
        uniqueColumnNames = GetMappedFieldNames(uniqueColumnNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueColumnNames)

    End Function

#End Region

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' Nothing is replaced by a new FilterArguments, so the default deleted-date parameter
        ' applies to this list too.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sSelect, sOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sOrderBy = ""
                ' INNER JOINs to all ten related tables mean a line appears only when every one of
                ' its keys matches an existing row; each related table supplies its id and
                ' description, and Total is a constant 0.00 column.
                sSelect =
                    "SELECT " & TABLE_NAME & ".CustomerPlanLineId AS [ID], " &
                    "[dbo].[CustomerPlan].CustomerPlanId, " &
                    "[dbo].[Programme].ProgrammeId, [dbo].[Programme].ProgrammeDescription AS [Programme], " &
                    "[dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], " &
                    "[dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], " &
                    "[dbo].[Brand].BrandId, [dbo].[Brand].BrandDescription AS [Brand], " &
                    "[dbo].[GrowingMethod].GrowingMethodId, [dbo].[GrowingMethod].Description AS [Growing Method], " &
                    "[dbo].[Customer].CustomerId, [dbo].[Customer].CustomerDescription AS [Customer], " &
                    "[dbo].[CustomerGroup].CustomerGroupId, [dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group], " &
                    "[dbo].[Region].RegionId, [dbo].[Region].RegionDescription AS [Region], " &
                    "[dbo].[Port].PortId, [dbo].[Port].PortDescription AS [Port], " &
                    "0.00 AS Total " &
                    "FROM " & TABLE_NAME & " " &
                    " INNER JOIN dbo.[CustomerPlan] ON " & TABLE_NAME & ".[" & FieldNames.CustomerPlanId & "]" &
                    " = dbo.[CustomerPlan].[CustomerPlanId]" &
                    " INNER JOIN dbo.[Produce] ON " & TABLE_NAME & ".[" & FieldNames.ProduceId & "]" &
                    " = dbo.[Produce].[ProduceId]" &
                    " INNER JOIN dbo.[Variety] ON " & TABLE_NAME & ".[" & FieldNames.VarietyId & "]" &
                    " = dbo.[Variety].[VarietyId]" &
                    " INNER JOIN dbo.[Brand] ON " & TABLE_NAME & ".[" & FieldNames.BrandId & "]" &
                    " = dbo.[Brand].[BrandID]" &
                    " INNER JOIN dbo.[GrowingMethod] ON " & TABLE_NAME & ".[" & FieldNames.GrowingMethodId & "]" &
                    " = dbo.[GrowingMethod].[GrowingMethodId]" &
                    " INNER JOIN dbo.[Customer] ON " & TABLE_NAME & ".[" & FieldNames.CustomerId & "]" &
                    " = dbo.[Customer].[CustomerID]" &
                    " INNER JOIN dbo.[Region] ON " & TABLE_NAME & ".[" & FieldNames.RegionId & "]" &
                    " = dbo.[Region].[RegionId]" &
                    " INNER JOIN dbo.[Programme] ON " & TABLE_NAME & ".[" & FieldNames.ProgrammeId & "]" &
                    " = dbo.[Programme].[ProgrammeId]" &
                    " INNER JOIN dbo.[CustomerGroup] ON " & TABLE_NAME & ".[" & FieldNames.CustomerGroupId & "]" &
                    " = dbo.[CustomerGroup].[CustomerGroupID]" &
                    " INNER JOIN dbo.[Port] ON [dbo].[Port].[PortId] = dbo.[CustomerPlanLine].[" & FieldNames.PortId & "]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select
        Dim sWhereArgs As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql and the empty sOrderBy are both passed on to the base FetchList.
        Return FetchList(filterArgs, sSelect, sWhereArgs, orderBySql, sOrderBy)

    End Function

#Region " List As A DataSet "
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        ' Only remote and mobile clients get a DataSet; every fetchName on a local client throws
        ' NotImplementedException naming this type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " &
                                                  Me.GetType.Name)
        End Select
    End Function
#End Region

#Region " Perform Generic Operation "

    Public Overrides Function PerformGenericOperation(ByVal methodName As String,
                                                      ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Local clients get False with an explanatory errmsg instead of an exception; only the
        ' provider path can succeed.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String,
                                                      ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        ' Same split for the DataSet overload: provider on remote or mobile, otherwise False with
        ' the fetch name in errMsg.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region

#End Region

#End Region

#Region " ListAs... "

    Public Function ListAsCustomerPlanLines() As List(Of CustomerPlanLine)
        ' Passes Nothing as the filter, unlike CustomerPlanLines() which passes new
        ' FilterArguments; how Data.CreateCommand treats Nothing decides which rows come back.
        Return ListAsCustomerPlanLines(Nothing)
    End Function

    Private Function ListAsCustomerPlanLines(ByVal filterArgs As IFilterArguments) _
    As List(Of CustomerPlanLine)

        ' Same query and row-to-object conversion as the private CustomerPlanLines, returning the
        ' List itself instead of an IQueryable.
        Dim newList As New List(Of CustomerPlanLine)
        Dim planLine As CustomerPlanLine
        Dim sSQL As String = "SELECT  CustomerPlanLineId, CustomerPlanId, ProduceId, VarietyId, " &
                             "BrandId, GrowingMethodId, CustomerId, RegionId, ProgrammeId, CustomerGroupId, " &
                             "DeletedDate, CreatedDateTime, PortId, ConcurTimeStamp " &
                             "FROM " & TABLE_NAME
        Dim sWhere As String = String.Empty
        Dim dTable As DataTable
        Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            dTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dRow As DataRow In dTable.Rows
            planLine = New CustomerPlanLine(mSysArgs, mDbTransaction)
            planLine.OpenRecordByDataRow(dRow)
            newList.Add(planLine)
        Next dRow

        Return newList
    End Function

    Public Function ListAsCustomerPlanLinesWithProperties(filterArgs As IFilterArguments,
                                                          propertyList As IEnumerable(Of String)) _
        As List(Of CustomerPlanLine)
        Dim planLine As CustomerPlanLine
        Dim newList As New List(Of CustomerPlanLine)
        ' The base FetchListWithProperties result is cast with DirectCast, so anything other than
        ' a DataTable throws InvalidCastException; each row then becomes a CustomerPlanLine
        ' through OpenRecordByDataRow.
        Dim dTable As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dRow As DataRow In dTable.Rows
            planLine = New CustomerPlanLine(mSysArgs, mDbTransaction)
            planLine.OpenRecordByDataRow(dRow)
            newList.Add(planLine)
        Next dRow
        Return newList
    End Function

#Region " CustomerPlanId "

    ''' <summary>
    ''' Each ...By&lt;Key&gt; helper in these regions builds a new FilterArguments, sets
    ''' DeletedDate("&gt;=") to the given date plus one key equality, then calls one of four shapes:
    ''' IQueryable of objects, DataTable, List of objects or combo table. Example:
    ''' CustomerPlanLinesByCustomerPlanId(12, d) returns lines with CustomerPlanId 12 and
    ''' DeletedDate on or after d.
    ''' </summary>
    Public Function CustomerPlanLinesByCustomerPlanId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable shape via ListAsDataTable, so remote clients are served by the provider and local
    ''' clients get the LIST_SQL columns.
    ''' </summary>
    Public Function ListAsDataTableByCustomerPlanId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List shape via the private ListAsCustomerPlanLines; here the filter passed on is never
    ''' Nothing.
    ''' </summary>
    Public Function ListAsCustomerPlanLinesByCustomerPlanId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo shape with the ID and [Customer Plan] columns from FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByCustomerPlanId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " ProduceId "

    ''' <summary>
    ''' Same date-and-key filter, keyed by ProduceId; for example ProduceId 3 with date d gives
    ''' lines for produce 3 whose DeletedDate is on or after d.
    ''' </summary>
    Public Function CustomerPlanLinesByProduceId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByProduceId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByProduceId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByProduceId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " VarietyId "

    ''' <summary>
    ''' Same date-and-key filter, keyed by VarietyId, returning objects that load their related
    ''' records lazily.
    ''' </summary>
    Public Function CustomerPlanLinesByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " BrandId "

    ''' <summary>
    ''' Same date-and-key filter, keyed by BrandId; the column filtered is this table's BrandId, not
    ''' the Brand table's.
    ''' </summary>
    Public Function CustomerPlanLinesByBrandId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByBrandId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByBrandId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByBrandId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " GrowingMethodId "

    ''' <summary>
    ''' Same date-and-key filter, keyed by GrowingMethodId.
    ''' </summary>
    Public Function CustomerPlanLinesByGrowingMethodId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByGrowingMethodId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByGrowingMethodId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByGrowingMethodId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " CustomerId "

    ''' <summary>
    ''' Same date-and-key filter, keyed by CustomerId.
    ''' </summary>
    Public Function CustomerPlanLinesByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " RegionId "

    ''' <summary>
    ''' Same date-and-key filter, keyed by RegionId.
    ''' </summary>
    Public Function CustomerPlanLinesByRegionId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByRegionId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByRegionId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByRegionId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " ProgrammeId "

    ''' <summary>
    ''' Same date-and-key filter, keyed by ProgrammeId.
    ''' </summary>
    Public Function CustomerPlanLinesByProgrammeId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByProgrammeId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByProgrammeId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByProgrammeId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " CustomerGroupId "

    ''' <summary>
    ''' Same date-and-key filter, keyed by CustomerGroupId.
    ''' </summary>
    Public Function CustomerPlanLinesByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " DeletedDate "

    ''' <summary>
    ''' These take only a date and set DeletedDate("&gt;=") to it with no key filter, so they span
    ''' every line whose DeletedDate is on or after that date.
    ''' </summary>
    Public Function CustomerPlanLinesByDeletedDate(ByVal value As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByDeletedDate(ByVal value As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " PortId "

    ''' <summary>
    ''' Same date-and-key filter, keyed by PortId; for example PortId 7 with date d gives lines for
    ''' port 7 whose DeletedDate is on or after d.
    ''' </summary>
    Public Function CustomerPlanLinesByPortId(ByVal value As Integer, ByVal deletedDate As Date) _
    As IQueryable(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId = value
        Return CustomerPlanLines(filterArgs)
    End Function

    Public Function ListAsDataTableByPortId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerPlanLinesByPortId(ByVal value As Integer, ByVal deletedDate As Date) _
    As List(Of CustomerPlanLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId = value
        Return ListAsCustomerPlanLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByPortId(ByVal value As Integer, ByVal deletedDate As Date) _
    As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#End Region

#Region " RecordCountBy... "

    ''' <summary>
    ''' Counts with the same date-and-key filters as the list helpers, through the base RecordCount,
    ''' without loading any rows; for example RecordCountByCustomerPlanId(12, d) counts lines of
    ''' plan 12 whose DeletedDate is on or after d.
    ''' </summary>
    Public Function RecordCountByCustomerPlanId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPlanId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByBrandId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByGrowingMethodId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowingMethodId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByRegionId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegionId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProgrammeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Date-only count, with no key filter, matching ListAsCustomerPlanLinesByDeletedDate.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPortId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PortId = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Constructors "

    Public Sub New()
        ' All four constructors forward their arguments unchanged to the matching base
        ' constructor; they differ only in whether system arguments and a transaction are
        ' supplied.
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' The base setup runs first; then the display name used in messages becomes "Customer Plan
        ' Line" and UsesDeletedDate is turned on for this table.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region " Custom Code "

#Region " Show Other Properties "

#Region " Generate Show Other Properties "

#Region " GetOpenRecordSelect "

    Public Overrides Function GetOpenRecordSelect() As String

        ' Column list matches FieldNames.OpenRecordSelect, the two list queries and the columns
        ' created in mDataTableInit; a column added to the table has to be added to all of them.
        Return "SELECT  CustomerPlanLineId, CustomerPlanId, ProduceId, VarietyId, " &
               "BrandId, GrowingMethodId, CustomerId, RegionId, ProgrammeId, CustomerGroupId, " &
               "DeletedDate, CreatedDateTime, PortId, ConcurTimeStamp " &
               "FROM " & TABLE_NAME

    End Function

#End Region

#Region " RecordData "

    ''' --------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Get / set the record data.
    ''' </summary>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------------------
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal newRecordData As Dictionary(Of Object, Object))
            ' A missing row is created through NewData before copying. Afterwards OldId takes the
            ' incoming id and the object counts as new only when that id is 0, so a dictionary
            ' with CustomerPlanLineId 0 saves as an INSERT and any other id as an UPDATE of that
            ' id; a DBNull id makes the CInt on the mbIsNew line throw. RecordIsDeleted follows
            ' DeletedDate.
            If mDataRow Is Nothing Then Me.NewData()
            Data.RecordDataToDataRow(newRecordData, mDataRow)
            OldId = Me.ID
            mbIsNew = (CInt(mDataRow(FieldNames.CustomerPlanLineId)) = 0)
            RecordIsDeleted = Not (Me.DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#End Region

#End Region

#End Region

#Region " Data Table Initialisation "

    ''' <summary>
    ''' Defines the fourteen columns and their defaults for every new row: the line id and
    ''' CustomerPlanId start at 0, the other nine keys at -1, DeletedDate at
    ''' Constants.EmptyDateValue, while CreatedDateTime and ConcurTimeStamp start as DBNull. The -1
    ''' keys make the navigation properties return blank objects instead of querying.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Create the data table
        mDataTable = New DataTable

        ' Create and add columns
        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("CustomerPlanLineId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("ProduceId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("VarietyId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("BrandId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("GrowingMethodId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("CustomerId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("RegionId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ProgrammeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("CustomerGroupId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("PortId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Typed wrapper over BaseFilterArguments for this table: each property getter returns the
    ''' stored filter value for its column, or 0, Date.MinValue or Nothing when none is set, and
    ''' each setter records a filter whose operator defaults to "="; for example args.Id("&lt;&gt;")
    ''' = 5 adds a not-equal test.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.CustomerPlanLineId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.CustomerPlanLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPlanId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' CustomerPlanId is keyed through DISPLAY_FIELDNAME rather than FieldNames, which
                ' names the same column.
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, CustomerPlanLine.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, CustomerPlanLine.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.BrandId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.GrowingMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property RegionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.RegionId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.RegionId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProgrammeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.ProgrammeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.ProgrammeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.CustomerGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The list helpers set this with ">="; the getter returns Date.MinValue when no
                ' DeletedDate filter is stored.
                Return Me.GetFilterValue(Of Date)(CustomerPlanLine.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Range form for DeletedDate, handed to the base SetDateRange with both ends given.
            SetDateRange(CustomerPlanLine.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(CustomerPlanLine.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Range form for CreatedDateTime, handled the same way as the DeletedDate range.
            SetDateRange(CustomerPlanLine.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property PortId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerPlanLine.TABLE_NAME, FieldNames.PortId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.PortId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Binary filter used by IsTimeStampCurrent to compare the stored timestamp with
                ' the one held in the row.
                Return Me.GetFilterValue(Of Byte())(CustomerPlanLine.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(CustomerPlanLine.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new instance starts with the base default deleted-date parameter on this
            ' table's DeletedDate column; the by-id lookups call ClearFilterParameters before
            ' setting their own filters.
            MyBase.AddDefaultDeletedDateParameter(CustomerPlanLine.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#Region " Field Names "

    Public Class FieldNames
        ''' <summary>
        ''' Id and CustomerPlanLineId name the same column; ToArray lists only CustomerPlanLineId,
        ''' so the array holds fourteen distinct names.
        ''' </summary>
        Public Const Id As String = "CustomerPlanLineId"
        Public Const CustomerPlanLineId As String = "CustomerPlanLineId"
        Public Const CustomerPlanId As String = "CustomerPlanId"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const BrandId As String = "BrandId"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const CustomerId As String = "CustomerId"
        Public Const RegionId As String = "RegionId"
        Public Const ProgrammeId As String = "ProgrammeId"
        Public Const CustomerGroupId As String = "CustomerGroupId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const PortId As String = "PortId"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Same statement that GetOpenRecordSelect builds, kept as a constant; the two have to
        ''' change together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomerPlanLineId, CustomerPlanId, ProduceId, VarietyId, " &
            "BrandId, GrowingMethodId, CustomerId, RegionId, ProgrammeId, CustomerGroupId, " &
            "DeletedDate, CreatedDateTime, PortId, ConcurTimeStamp FROM [dbo].[CustomerPlanLine]"

        Public Shared Function ToArray() As String()
            ' Fourteen names in the same order as the columns in mDataTableInit, used by
            ' InitDataRow and GetFieldNames.
            Return New String() {CustomerPlanLineId, CustomerPlanId, ProduceId, VarietyId, BrandId,
                GrowingMethodId, CustomerId, RegionId, ProgrammeId, CustomerGroupId, DeletedDate,
                CreatedDateTime, PortId, ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
