' Maps one row of [dbo].[Entity] onto a single DataRow, mDataRow, whose columns and defaults come
' from mDataTableInit, and exposes each column as a typed property that reads or writes that row
' directly. Saving, deleting, checking delete links and listing branch on mSysArgs.ClientType.
' Desktop and Server clients hand the work to DalvaVanProvider. Other clients run the
' parameterised SQL built here, with a ConcurTimeStamp check on updates, and cascade deletes and
' reactivation to child classes sharing the same mDbTransaction. The nested FilterArguments class
' turns property-style criteria into filter parameters keyed by FieldNames constants. The fetch
' methods feed those parameters through Torvovia.Core.Data helpers into DataTables or lists of
' Entity objects.
#Region "Option Statements"

Option Explicit On

#End Region

#Region "Imports"

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports DorleZa.MYOBApiCommunication

#End Region

#Region "Entity Class"

''' <summary>
''' One row of [dbo].[Entity], held in mDataRow. On Desktop and Server clients most data work
''' goes through DalvaVanProvider, and other client types run the SQL in this class.
''' </summary>
<DataContract()>
Public Class Entity
    Inherits BaseBusinessClass

#Region "Constants"

    ''' <summary>
    ''' One value serves as the row column name, the DisplayMember, the insert parameter name and a
    ''' case label in GetPropertysFieldName. Renaming it changes all of them together, so the
    ''' database column must change with it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "EntityName"
    Public Const ClassNameToText As String = "Entity"
    Public Const TABLE_NAME As String = "[dbo].[Entity]"
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text against ConcurTimeStamp when IsTimeStampCurrent
    ''' reports that the row in the database no longer carries the timestamp this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The aliases with spaces become the column headers of the DataTable that ListAsDataTable
    ''' returns for non-provider clients. That method appends the generated WHERE clause and then
    ''' LIST_SQL_ORDER_BY to this text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EntityId, EntityCode As [Entity Code], EntityName As [Entity Name] FROM [dbo].[Entity]"
    ''' <summary>
    ''' The leading space matters, because this text is concatenated straight after the generated
    ''' WHERE clause.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EntityName"

    Public SkipDbUniquesness As Boolean

#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the nested FilterArguments so that base-class code gets an object whose constructor
    ''' has already added the default deleted-date parameter for [dbo].[Entity].
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property, reached through reflection, to its database column for filter expressions.
    ''' Shared Shadows hides the base version rather than overriding it, so callers must reach it
    ''' through the Entity type. Most names map to themselves. The exceptions are ID, which becomes
    ''' EntityId, and GstApplicable, which becomes GSTApplicable. Any property not listed throws
    ''' NotSupportedException, so EntityType or Customers cannot be used in a filter.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim property_name As String = m.Name

        Select Case property_name
            Case "ID"
                Return "EntityId"
            Case "EntityCode"
                Return "EntityCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "EntityTypeId"
                Return "EntityTypeId"
            Case "Title"
                Return "Title"
            Case "FirstNames"
                Return "FirstNames"
            Case "Surname"
                Return "Surname"
            Case "DateOfBirth"
                Return "DateOfBirth"
            Case "GstRegistrationNo"
                Return "GstRegistrationNo"
            Case "IrdNo"
                Return "IrdNo"
            Case "Salutation"
                Return "Salutation"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ExchequerCode"
                Return "ExchequerCode"
            Case "Email"
                Return "Email"
            Case "BctiEmail"
                Return "BctiEmail"
            ' The casing differs on purpose to match the column name used in mDataTableInit, the
            ' SQL text and FieldNames.GstApplicable.
            Case "GstApplicable"
                Return "GSTApplicable"
            Case "ProductionCompanyName"
                Return "ProductionCompanyName"

            ' For example, a filter on CreatedDateTime works, but a filter on ExchequerCode's
            ' neighbour EntityType reaches this branch and throws with that property name in the
            ' message.
            Case Else
                Throw New NotSupportedException($"Using the property '{property_name}' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The StringBuilder starts empty, so the separator test adds nothing and the result is just
    ''' the current EntityCode, for example "AB12". ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(EntityCode)


            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' These overrides give the base class its column and table names. PrimaryKeyFieldName and
    ''' ValueMember both name EntityId, FindMember names the code column and DisplayMember names the
    ''' name column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "EntityCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "EntityId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "EntityId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull EntityId reads as a boxed 0, so callers can treat 0 as an unsaved row. OpenRecord
    ''' and DeleteRecord reject 0. Writing Nothing or DBNull stores DBNull. New rows get 0 from the
    ''' column default in mDataTableInit.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get

            If IsDBNull(mDataRow.Item("EntityId")) Then
                Return (0)
            Else
                Return mDataRow.Item("EntityId")
            End If
        End Get
        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("EntityId") = DBNull.Value
            Else
                mDataRow.Item("EntityId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets Code
    ''' <para>Code is required</para>
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, "EntityCode"),
    StringLength(20),
    Required(ErrorMessage:="Code is required")>
    Public Property EntityCode As String
        Get
            ' CStr on DBNull throws InvalidCastException, so this getter and the other string
            ' getters rely on the column holding a string. Rows created through mDataTableInit
            ' start with "" in every string column.
            Return CStr(mDataRow.Item("EntityCode"))
        End Get
        Set(Value As String)
            ' Trim returns "" for Nothing, so a Nothing assignment stores an empty string rather
            ' than DBNull. Codes are stored trimmed, so "  AB12 " becomes "AB12" before the
            ' duplicate-code check in ValidateRecordUsingDatabase compares it.
            mDataRow.Item("EntityCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets Name
    ''' <para>Name is required</para>
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("Name"),
    RadPropertyKey(TABLE_NAME, "EntityName"),
    StringLength(100),
    Required(ErrorMessage:="Name is required")>
    Public Property EntityName As String
        Get
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(Value As String)
            ' Reads and writes through DISPLAY_FIELDNAME rather than a literal, so the column
            ' stays in step with DisplayMember.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets Type
    ''' <para>Type is required</para>
    ''' </summary>
    ''' <value>Integer value</value>
    ''' <returns>An Integer value</returns>
    <DisplayName("Type"),
    RadPropertyKey(TABLE_NAME, "EntityTypeId"),
    RadListFilterAttribute(True, 0),
    Required(ErrorMessage:="Type is required"), UIHint("DDLEntityTypes")>
    Public Property EntityTypeId As Integer
        Get
            ' New rows hold -1 here from the column default. The EntityType property treats -1 as
            ' "no type", and ValidateRecord only rejects 0.
            Return CInt(mDataRow.Item("EntityTypeId"))
        End Get
        Set(Value As Integer)
            mDataRow.Item("EntityTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the EntityType property. It is created once per Entity object and reused, and it
    ''' is reopened whenever its ID no longer matches EntityTypeId.
    ''' </summary>
    Private _entityType As EntityType

    ''' <summary>
    ''' The first read creates a blank EntityType in the same transaction. Each read then compares
    ''' the cached ID with EntityTypeId: -1 resets it to a blank record, and any other mismatch
    ''' reopens it by ID. For example, after EntityTypeId changes from 3 to 5, the next read finds
    ''' ID 3, which is not 5, and opens record 5. A failed open throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property EntityType() As EntityType
        Get
            If _entityType Is Nothing Then
                _entityType = New EntityType(mSysArgs, mDbTransaction)
                _entityType.AddNew()
            End If
            With _entityType
                'Make sure that we have the correct entityTypeId
                If CInt(.ID) <> Me.EntityTypeId Then
                    'need to re-open _entityType
                    If Me.EntityTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult = .OpenRecord(Me.EntityTypeId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then

                            ' The cache is cleared before throwing, so the next read starts over
                            ' with a new object. The message still uses the old object, because a
                            ' With block evaluates its expression once at entry.
                            _entityType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _entityType
        End Get
    End Property

    ''' <summary>
    ''' Gets/Sets Title
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("Title"),
    RadPropertyKey(TABLE_NAME, "Title"),
    StringLength(10)>
    Public Property Title As String
        Get
            Return CStr(mDataRow.Item("Title"))
        End Get
        Set(Value As String)
            mDataRow.Item("Title") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets FirstNames
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("First Names"),
    RadPropertyKey(TABLE_NAME, "FirstNames"),
    StringLength(100)>
    Public Property FirstNames As String
        Get
            Return CStr(mDataRow.Item("FirstNames"))
        End Get
        Set(Value As String)
            mDataRow.Item("FirstNames") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets Surname
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("Surname"),
    RadPropertyKey(TABLE_NAME, "Surname"),
    StringLength(50)>
    Public Property Surname As String
        Get
            Return CStr(mDataRow.Item("Surname"))
        End Get
        Set(Value As String)
            mDataRow.Item("Surname") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets DateOfBirth
    ''' </summary>
    ''' <value>Date value</value>
    ''' <returns>A Date value</returns>
    <DisplayName("Date Of Birth"),
    RadPropertyKey(TABLE_NAME, "DateOfBirth"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DateOfBirth As Date
        Get
            ' DateOfBirth has no DBNull handling. New rows avoid DBNull because mDataTableInit
            ' gives the column Constants.EmptyDateValue as its default.
            Return CDate(mDataRow.Item("DateOfBirth"))
        End Get
        Set(Value As Date)
            mDataRow.Item("DateOfBirth") = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets GstRegistrationNo
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("GST Regn No"),
    RadPropertyKey(TABLE_NAME, "GstRegistrationNo"),
    StringLength(50)>
    Public Property GstRegistrationNo As String
        Get
            Return CStr(mDataRow.Item("GstRegistrationNo"))
        End Get
        Set(Value As String)
            mDataRow.Item("GstRegistrationNo") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets IrdNo
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("IRD No"),
    RadPropertyKey(TABLE_NAME, "IrdNo"),
    StringLength(15)>
    Public Property IrdNo As String
        Get
            Return CStr(mDataRow.Item("IrdNo"))
        End Get
        Set(Value As String)
            mDataRow.Item("IrdNo") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets Salutation
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("Salutation"),
    RadPropertyKey(TABLE_NAME, "Salutation"),
    StringLength(50)>
    Public Property Salutation As String
        Get
            Return CStr(mDataRow.Item("Salutation"))
        End Get
        Set(Value As String)
            mDataRow.Item("Salutation") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets DeletedDate
    ''' </summary>
    ''' <value>Date value</value>
    ''' <returns>A Date value</returns>
    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(Value As Date)
            ' An unset Date equals Date.MinValue, and it is normalised to
            ' Constants.EmptyDateValue. Assigning Nothing or Date.MinValue therefore stores the
            ' same marker as clearing the field, and the next line marks the record as not
            ' deleted.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            ' RecordIsDeleted is recomputed from the normalised value, so the flag stays in step
            ' with the column. Setting Date.Now gives True, and setting EmptyDateValue, as
            ' ReActivateRecord does, gives False.
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets CreatedDateTime
    ''' </summary>
    ''' <value>Date value</value>
    ''' <returns>A Date value</returns>
    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' This column has no default in mDataTableInit and is not written by the INSERT. A
            ' DBNull here returns Nothing, which for a Date is Date.MinValue. The dependent-object
            ' lists below pass this value on as their date argument.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets/Sets ConcurTimeStamp
    ''' </summary>
    ''' <value>Byte array value</value>
    ''' <returns>A Byte array</returns>
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Holds the timestamp that the UPDATE compares in its WHERE clause. SaveRecord
            ' refreshes it from the output parameter after every successful write, so later
            ' updates compare against the newest value.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets ExchequerCode
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("Exchequer Code"),
    RadPropertyKey(TABLE_NAME, "ExchequerCode"),
    StringLength(50)>
    Public Property ExchequerCode As String
        Get
            Return CStr(mDataRow.Item("ExchequerCode"))
        End Get
        Set(Value As String)
            mDataRow.Item("ExchequerCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets Email
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("Email"),
    RadPropertyKey(TABLE_NAME, "Email"),
    DataTypeAttribute(DataType.MultilineText)>
    Public Property Email As String
        Get
            Return CStr(mDataRow.Item("Email"))
        End Get
        Set(Value As String)
            mDataRow.Item("Email") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets BctiEmail
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("Bcti Email"),
    RadPropertyKey(TABLE_NAME, "BctiEmail"),
    DataTypeAttribute(DataType.MultilineText)>
    Public Property BctiEmail As String
        Get
            Return CStr(mDataRow.Item("BctiEmail"))
        End Get
        Set(Value As String)
            mDataRow.Item("BctiEmail") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets GstApplicable
    ''' </summary>
    ''' <value>Boolean value</value>
    ''' <returns>A Boolean value</returns>
    <DisplayName("GSTApplicable"),
    RadPropertyKey(TABLE_NAME, "GSTApplicable"),
    UIHint("CheckBox")>
    Public Property GstApplicable As Boolean
        Get
            ' CBool of DBNull would throw, and new rows start at False from the column default.
            Return CBool(mDataRow.Item("GSTApplicable"))
        End Get
        Set(Value As Boolean)
            mDataRow.Item("GSTApplicable") = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets ProductionCompanyName
    ''' </summary>
    ''' <value>String value</value>
    ''' <returns>A String value</returns>
    <DisplayName("Production Company Name"),
    RadPropertyKey(TABLE_NAME, "ProductionCompanyName"),
    StringLength(100)>
    Public Property ProductionCompanyName As String
        Get
            Return CStr(mDataRow.Item("ProductionCompanyName"))
        End Get
        Set(Value As String)
            mDataRow.Item("ProductionCompanyName") = Trim(Value)
        End Set
    End Property

#End Region

#Region "Dependent Objects"
    ''' <summary>
    ''' Each dependent list runs a fresh query on every read, through a new helper object in the
    ''' same transaction. Nothing is cached, so reading a list twice queries twice. Each passes
    ''' CInt(ID) and CreatedDateTime. In this class's own counterparts, such as
    ''' ListAsEntitysByEntityTypeId, that date argument becomes a DeletedDate &gt;= filter.
    ''' </summary>
    Public ReadOnly Property Customers As List(Of Customer)
        Get
            Dim oCustomer As New Customer(mSysArgs, mDbTransaction)
            Return oCustomer.ListAsCustomersByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Debtors As List(Of Debtor)
        Get
            Dim oDebtor As New Debtor(mSysArgs, mDbTransaction)
            Return oDebtor.ListAsDebtorsByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' GetAddressofType and the contact JSON builder both read this list, so each call to them
    ''' triggers its own address query.
    ''' </summary>
    Public ReadOnly Property EntityAddresss As List(Of EntityAddress)
        Get
            Dim oEntityAddress As New EntityAddress(mSysArgs, mDbTransaction)
            Return oEntityAddress.ListAsEntityAddresssByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property EntityBankAccounts As List(Of EntityBankAccount)
        Get
            Dim oEntityBankAccount As New EntityBankAccount(mSysArgs, mDbTransaction)
            Return oEntityBankAccount.ListAsEntityBankAccountsByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' GetMyobApiJson reads this once into a local and filters that in-memory list for phones and
    ''' fax.
    ''' </summary>
    Public ReadOnly Property EntityCommunications As List(Of EntityCommunication)
        Get
            Dim oEntityCommunication As New EntityCommunication(mSysArgs, mDbTransaction)
            Return oEntityCommunication.ListAsEntityCommunicationsByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property EntityDocumentEmailAddresss As List(Of EntityDocumentEmailAddress)
        Get
            Dim oEntityDocumentEmailAddress As New EntityDocumentEmailAddress(mSysArgs, mDbTransaction)
            Return oEntityDocumentEmailAddress.ListAsEntityDocumentEmailAddresssByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Facilitys As List(Of Facility)
        Get
            Dim oFacility As New Facility(mSysArgs, mDbTransaction)
            Return oFacility.ListAsFacilitysByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property FreightForwarders As List(Of FreightForwarder)
        Get
            Dim oFreightForwarder As New FreightForwarder(mSysArgs, mDbTransaction)
            Return oFreightForwarder.ListAsFreightForwardersByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ProductOwners As List(Of ProductOwner)
        Get
            Dim oProductOwner As New ProductOwner(mSysArgs, mDbTransaction)
            Return oProductOwner.ListAsProductOwnersByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Suppliers As List(Of Supplier)
        Get
            Dim oSupplier As New Supplier(mSysArgs, mDbTransaction)
            Return oSupplier.ListAsSuppliersByEntityId(CInt(ID), Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Starts a new unsaved record. The flags are reset first, so RecordIsDeleted and OldId do not
    ''' carry over from a record opened earlier. The fresh row then takes its column defaults, and
    ''' OldId 0 means IsTimeStampCurrent checks against Id 0.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = CreateDataRow()
        'Init CreatedDateTime and DeletedDate to help with sorting
        mDataRow.Item("CreatedDateTime") = Date.Now
        ' This writes the row directly instead of using the DeletedDate setter. That works because
        ' RecordIsDeleted was already set to False above.
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but marks it new with EntityId 0, so the next
    ''' SaveRecord inserts a copy. The old ConcurTimeStamp is ignored, because inserts bind that
    ''' parameter as output only. EntityCode is kept, so the duplicate-code check rejects the copy
    ''' until the code is changed. For example, copying "AB12" finds the original through Code =
    ''' AB12 and Id &lt;&gt; 0.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow.Item("EntityId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean

        ' A DBNull id returns False before any query. Any other value goes through CInt, so a
        ' non-numeric string throws InvalidCastException.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs

                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Builds a blank template row from a throwaway Entity, so it carries this table's column
    ''' defaults, and hands it with the full field list to the three-argument base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim o As New Entity(mSysArgs, mDbTransaction)
        Dim newRow As DataRow = o.mDataTable.NewRow
        Dim fieldNames As String() = Entity.FieldNames.ToArray

        InitDataRow(dataRow, newRow, fieldNames)
    End Sub

    ''' <summary>
    ''' Fixes the generic base lookup to Integer, because EntityId is an Int32 column.
    ''' </summary>
    Public Overloads Function GetIdByCode(value As String) As Integer
        Return GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same 19 names, in the same order, as FieldNames.ToArray. The first one is
    ''' "EntityId".
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return Entity.FieldNames.ToArray()
    End Function


    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' CInt(Nothing) is 0, so Nothing is rejected here as well, without a query. Non-numeric
        ' values throw instead of returning a result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ArgumentError, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the code exactly through an AnsiString parameter. Stored codes are trimmed by the
    ''' setter, so callers should pass a trimmed code.
    ''' </summary>
    Public Function OpenRecordByEntityCode(entityCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()
            .EntityCode("=") = entityCode

        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same exact-code filter as OpenRecordByEntityCode, but it only asks whether a row exists and
    ''' does not load it.
    ''' </summary>
    Public Function RecordExistsForEntityCode(entityCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()
            .EntityCode("=") = entityCode

        End With

        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim myResult As IMethodResult = New MethodResult
        Dim appEvent As IObjectEvents.zalbeRexAction

        ' The event type is fixed before any save work, because mbIsNew is cleared once the insert
        ' succeeds.
        If mbIsNew Then
            appEvent = IObjectEvents.zalbeRexAction.NewRecord
        Else
            appEvent = IObjectEvents.zalbeRexAction.UpdatedRecord
        End If

        ' Desktop and Server clients hand the save to DalvaVanProvider. The local validation,
        ' concurrency and audit steps below run only for other client types.
        Select Case mSysArgs.ClientType

            ' On this path, events are broadcast only when the provider reports success. A failure
            ' comes back as DALError with the provider's message.
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server

                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(appEvent, ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.DALError
                End If
                Return mr

            Case Else

                'this flag will be set again if the update routine has to do a retrieve happen
                ReOpenRequired = False

                Dim errors As List(Of IValidateRecordResult)
                'ValidateRecord returns client-side validation errors
                errors = Me.ValidateRecord()

                'ValidateRecordUsingDatabase returns database validations errors (like duplicate codes, etc).
                ValidateRecordUsingDatabase(errors)

                ' Client and database errors are gathered into one list before this check, so the
                ' caller sees every problem at once and nothing is written.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns Successful without touching the database. No audit
                ' runs, no event is broadcast, and mbIsNew and OldId keep their values.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    Dim oDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero affected rows on an update means the WHERE on EntityId and
                    ' ConcurTimeStamp matched nothing. That happens when the row was deleted or
                    ' saved by someone else since it was loaded. ReOpenRequired tells the caller
                    ' to reload before trying again.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsUpdated)
                    End If

                    If mbIsNew Then
                        ' The insert batch sets ReturnId from SCOPE_IDENTITY, so the new key is
                        ' known without another query.
                        mDataRow.Item("EntityId") = CInt(mDb.GetParameterValue(oDbCommand, "ReturnId"))
                    End If
                    ' Copies the timestamp the database just produced into the row. Without it, a
                    ' second save from the same object would send the old value, match no row and
                    ' return NoRecordsUpdated.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(oDbCommand, "ConcurTimeStamp")
                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    SaveRecordAudit(appEvent)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(appEvent, ID)
                    End If
                    ' CreateUpdateDbCommand binds @WhereId from OldId, and IsTimeStampCurrent
                    ' filters on OldId, so both point at the saved key from here on.
                    OldId = ID 'In case of subsequent edit without reopening
                    mbIsNew = False
                    myResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception becomes a failed result instead of propagating. A throw after
                    ' the key or timestamp was written leaves those values in the row while
                    ' mbIsNew keeps its earlier value.
                    myResult = New MethodResult("Error Saving Entity", ex)
                End Try

                Return myResult
        End Select
    End Function

    ''' <summary>
    ''' Desktop and Server clients pass the whole checked and unchecked set to DalvaVanProvider
    ''' in one call.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server

                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.DALError
                End If
                Return mr

            Case Else

                Dim parentIdInt As Integer = CInt(parentId)

                ' One filter object is reused for every id and cleared before each use, so
                ' criteria from one iteration never carry into the next.
                Dim filterArgs As New FilterArguments


                'loop through selected checkedValues
                For i As Integer = 0 To checkedValues.Length - 1

                    Dim idChecked As Integer = CInt(checkedValues(i))
                    With filterArgs

                        .ClearFilterParameters()
                        .Id("=") = idChecked

                    End With

                    'Insert records for those that don't exist.
                    If Not RecordExists(filterArgs) Then
                        AddNew()
                        Dim res As IMethodResult = SaveRecord(False)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return res
                        End If

                    End If
                Next

                ' Deletion runs only for ids that currently exist. It uses
                ' DeleteRecordsByFilterArguments with broadcasting off and warnings ignored.
                For i As Integer = 0 To unCheckedValues.Length - 1
                    Dim idUnChecked As Integer = CInt(unCheckedValues(i))
                    With filterArgs

                        .ClearFilterParameters()
                        .Id("=") = idUnChecked

                    End With

                    'Delete records that have been unChecked.
                    If RecordExists(filterArgs) Then
                        ' EnforceDelete is set on this object and is not reset afterwards, so
                        ' later DeleteRecord or DeleteChildren calls on the same instance also run
                        ' enforced.
                        EnforceDelete = True
                        Dim res As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)

                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return res
                        End If
                    End If
                Next

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type is chosen from mbIsNew. bIsInsert only steers how the timestamp parameter
    ''' is bound, and SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand

        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As New StringBuilder

        sb.Append("INSERT INTO [dbo].[Entity](")

        sb.Append("EntityCode")
        sb.Append(", EntityName")
        sb.Append(", EntityTypeId")
        sb.Append(", Title")
        sb.Append(", FirstNames")
        sb.Append(", Surname")
        sb.Append(", DateOfBirth")
        sb.Append(", GstRegistrationNo")
        sb.Append(", IrdNo")
        sb.Append(", Salutation")
        sb.Append(", DeletedDate")
        sb.Append(", ExchequerCode")
        sb.Append(", Email")
        sb.Append(", BctiEmail")
        sb.Append(", GSTApplicable")
        sb.Append(", ProductionCompanyName")
        sb.Append(")")
        sb.Append(" VALUES(")
        sb.Append(" @EntityCode")
        sb.Append(", @EntityName")
        sb.Append(", @EntityTypeId")
        sb.Append(", @Title")
        sb.Append(", @FirstNames")
        sb.Append(", @Surname")
        sb.Append(", @DateOfBirth")
        sb.Append(", @GstRegistrationNo")
        sb.Append(", @IrdNo")
        sb.Append(", @Salutation")
        sb.Append(", @DeletedDate")
        sb.Append(", @ExchequerCode")
        sb.Append(", @Email")
        sb.Append(", @BctiEmail")
        sb.Append(", @GSTApplicable")
        sb.Append(", @ProductionCompanyName")
        sb.Append(")")

        ' The second statement reads back the new key and its fresh timestamp into the output
        ' parameters within the same command. SCOPE_IDENTITY limits the key to this scope's
        ' insert.
        sb.Append("; SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Entity] WHERE EntityId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause requires both the loaded
    ''' key and the loaded timestamp, which gives optimistic concurrency. If another user saved
    ''' first, the timestamp differs, no row updates and SaveRecord returns NoRecordsUpdated. The
    ''' trailing SELECT returns the new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As New StringBuilder

        sb.Append("UPDATE [dbo].[Entity] SET ")

        sb.Append(SaveRecordUpdateSQLGet())

        sb.Append(" WHERE EntityId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Entity] WHERE EntityId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' Only updates need @WhereId, so it is added here rather than with the shared parameters.
        ' It uses OldId, so a changed ID in the row still updates the row that was loaded.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds one input parameter per written column, shared by both insert and update. The names
    ''' must match the insert placeholders and the names produced for the update SET list.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "EntityCode", DbType.String, Me.EntityCode)
        myDb.AddInParameter(myDbCommand, Entity.DISPLAY_FIELDNAME, DbType.String, Me.EntityName)
        myDb.AddInParameter(myDbCommand, "EntityTypeId", DbType.Int32, Me.EntityTypeId)
        myDb.AddInParameter(myDbCommand, "Title", DbType.String, Me.Title)
        myDb.AddInParameter(myDbCommand, "FirstNames", DbType.String, Me.FirstNames)
        myDb.AddInParameter(myDbCommand, "Surname", DbType.String, Me.Surname)
        myDb.AddInParameter(myDbCommand, "DateOfBirth", DbType.DateTime, Me.DateOfBirth)
        myDb.AddInParameter(myDbCommand, "GstRegistrationNo", DbType.String, Me.GstRegistrationNo)
        myDb.AddInParameter(myDbCommand, "IrdNo", DbType.String, Me.IrdNo)
        myDb.AddInParameter(myDbCommand, "Salutation", DbType.String, Me.Salutation)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "ExchequerCode", DbType.String, Me.ExchequerCode)
        myDb.AddInParameter(myDbCommand, "Email", DbType.String, Me.Email)
        myDb.AddInParameter(myDbCommand, "BctiEmail", DbType.String, Me.BctiEmail)
        myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, Me.GstApplicable)
        myDb.AddInParameter(myDbCommand, "ProductionCompanyName", DbType.String, Me.ProductionCompanyName)


        ' The cast assumes the command is a SqlClient.SqlCommand. It throws InvalidCastException
        ' for any other provider.
        Dim parmConcurTimeStamp As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' Inserts have no prior timestamp, so the parameter only receives the value produced
            ' by the trailing SELECT.
            parmConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            ' Updates send the loaded timestamp into the WHERE clause and receive the new one back
            ' through the same parameter.
            parmConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parmConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' ReturnId is bound on both paths, but SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only presence: an empty code, an empty name and an EntityTypeId of 0. For example, a
    ''' row with code "" and type 0 yields two errors. StringLength limits in the attributes are not
    ''' checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(EntityCode) Then errors.Add(New ValidateRecordResult("EntityCode", "Code must be specified."))
        If String.IsNullOrEmpty(EntityName) Then errors.Add(New ValidateRecordResult(Entity.DISPLAY_FIELDNAME, "Name must be specified."))
        If EntityTypeId = 0 Then errors.Add(New ValidateRecordResult("EntityTypeId", "Type must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same code, leaving this row out through Id &lt;&gt; ID. A new row
    ''' has ID 0, so it is compared with every row. For example, if row 12 has code "AB12" and row
    ''' 30 already uses it, the count is 1 and an error is added.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        'Check for duplicate EntityCode
        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()
            .EntityCode("=") = EntityCode
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("EntityCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        ' The timestamp check runs on every save through this path, including new records, where
        ' OldId is 0.
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Asks the base overload whether a row with the loaded key, OldId, still holds the timestamp
    ''' this object has. Another user's save changes that timestamp, and this returns False.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs

            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp

        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function


    ''' <summary>
    ''' Desktop and Server clients delete through DalvaVanProvider. Other clients open the
    ''' record, check blocking links, delete children, then the row.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares type as well as value, so only a boxed Integer 0 is caught here. A Long
        ' 0 or the string "0" passes through, and Nothing throws NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ArgumentError, "Unable to delete " & Me.ClassNameAsWords & " & record where EntityId has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server

                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeletedRecord, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.DALError
                End If
                Return mr

            Case Else

                Dim myResult As IMethodResult
                Try

                    ' Opening the record loads it into this object, so the DeletedDate test, the
                    ' audit and the broadcast below act on the row being deleted.
                    myResult = OpenRecord(value)

                    ' Returns success without changing anything when the loaded DeletedDate is
                    ' earlier than the server date and EnforceDelete is False. If the open failed,
                    ' this test is False and the next check returns the failure.
                    If myResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myResult
                    End If

                    ''Check for restrictions below here
                    myResult = DeleteRecordOK(value, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myResult
                    End If

                    ' Children are removed before the parent row, so rows that point at this
                    ' entity are gone before its own delete command runs.
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myResult
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs

                        .ClearFilterParameters()
                        .Id("=") = CInt(value)

                    End With
                    Using oDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand)
                    End Using

                    ' The flag and the audit are updated only after the delete command has run
                    ' without throwing.
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeletedRecord, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        ' SqlExceptions with this Number get their message rebuilt by
                        ' CreateForeignKeyConstraintErrorMessage. Any other failure returns
                        ' the raw exception message, prefixed.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Entity' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Reports whether the entity may be deleted. Links to customers, debtors, facilities, freight
    ''' forwarders or product owners are errors and always block. Links to addresses, bank accounts,
    ''' communications or document email addresses are warnings. For example, 2 customers and 1
    ''' address give ArgumentError with a customer line in ErrorMessage and an address line in
    ''' WarningMessage.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        'Restrict delete check if record exists in a record elsewhere
        Dim myResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.ArgumentError)
        Dim sSingular As String = Me.ClassNameAsWords

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.ArgumentError
                End If

                Return myResult

            Case Else

                Dim iRecordCount As Integer

                Dim Customer As New Customer(mSysArgs, mDbTransaction)
                ' Each count uses the local Date.Now as its date argument, not the server date
                ' that DeleteRecord uses.
                iRecordCount = Customer.RecordCountByEntityId(CInt(value), Date.Now)
                If iRecordCount > 0 Then myResult.ErrorMessage &= sSingular & " is currently assigned to " & iRecordCount & " " & Customer.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

                Dim Debtor As New Debtor(mSysArgs, mDbTransaction)
                iRecordCount = Debtor.RecordCountByEntityId(CInt(value), Date.Now)
                If iRecordCount > 0 Then myResult.ErrorMessage &= sSingular & " is currently assigned to " & iRecordCount & " " & Debtor.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

                Dim EntityAddress As New EntityAddress(mSysArgs, mDbTransaction)
                iRecordCount = EntityAddress.RecordCountByEntityId(CInt(value), Date.Now)
                If iRecordCount > 0 Then myResult.WarningMessage &= sSingular & " is currently assigned to " & iRecordCount & " " & EntityAddress.ClassNameAsWords & " record(s)." & vbCrLf

                Dim EntityBankAccount As New EntityBankAccount(mSysArgs, mDbTransaction)
                iRecordCount = EntityBankAccount.RecordCountByEntityId(CInt(value), Date.Now)
                If iRecordCount > 0 Then myResult.WarningMessage &= sSingular & " is currently assigned to " & iRecordCount & " " & EntityBankAccount.ClassNameAsWords & " record(s)." & vbCrLf

                Dim EntityCommunication As New EntityCommunication(mSysArgs, mDbTransaction)
                iRecordCount = EntityCommunication.RecordCountByEntityId(CInt(value), Date.Now)
                If iRecordCount > 0 Then myResult.WarningMessage &= sSingular & " is currently assigned to " & iRecordCount & " " & EntityCommunication.ClassNameAsWords & " record(s)." & vbCrLf

                Dim EntityDocumentEmailAddress As New EntityDocumentEmailAddress(mSysArgs, mDbTransaction)
                iRecordCount = EntityDocumentEmailAddress.RecordCountByEntityId(CInt(value), Date.Now)
                If iRecordCount > 0 Then myResult.WarningMessage &= sSingular & " is currently assigned to " & iRecordCount & " " & EntityDocumentEmailAddress.ClassNameAsWords & " record(s)." & vbCrLf

                Dim Facility As New Facility(mSysArgs, mDbTransaction)
                iRecordCount = Facility.RecordCountByEntityId(CInt(value), Date.Now)
                If iRecordCount > 0 Then myResult.ErrorMessage &= sSingular & " is currently assigned to " & iRecordCount & " " & Facility.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

                Dim FreightForwarder As New FreightForwarder(mSysArgs, mDbTransaction)
                iRecordCount = FreightForwarder.RecordCountByEntityId(CInt(value), Date.Now)
                If iRecordCount > 0 Then myResult.ErrorMessage &= sSingular & " is currently assigned to " & iRecordCount & " " & FreightForwarder.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

                Dim ProductOwner As New ProductOwner(mSysArgs, mDbTransaction)
                iRecordCount = ProductOwner.RecordCountByEntityId(CInt(value), Date.Now)
                If iRecordCount > 0 Then myResult.ErrorMessage &= sSingular & " is currently assigned to " & iRecordCount & " " & ProductOwner.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

                'Now consider the results
                If Len(myResult.ErrorMessage) > 0 Then
                    Return myResult
                End If

                ' A new result is returned, so any warning text gathered above is dropped when
                ' warnings are ignored.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                ' Warnings alone return the ArgumentError result carrying WarningMessage, so the
                ' caller can show the warnings and then call again with ignoreWarnings set.
                If Len(myResult.WarningMessage) > 0 Then
                    Return myResult
                End If

                myResult.Result = IMethodResult.MethodResultStatus.Successful
                Return myResult
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker Entity handed to the base implementation is built from mSysArgs alone,
        ' without this object's mDbTransaction.
        Dim oEntity As New Entity(mSysArgs)
        Return DeleteRecordsByIds(oEntity, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The new filter holds only the default deleted-date parameter from its constructor.
        ' Broadcasting is off and warnings are not ignored.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes children in a fixed order: addresses, bank accounts, communications, document email
    ''' addresses, then suppliers. Each helper takes this object's EnforceDelete. The first failed
    ''' result is returned at once, and exceptions come back as a failed result instead of
    ''' propagating.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try
            Dim res As IMethodResult
            Dim oEntityAddress As New EntityAddress(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            res = oEntityAddress.DeleteRecordsByEntityId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then Return res
            Dim oEntityBankAccount As New EntityBankAccount(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            res = oEntityBankAccount.DeleteRecordsByEntityId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then Return res
            Dim oEntityCommunication As New EntityCommunication(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            res = oEntityCommunication.DeleteRecordsByEntityId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then Return res
            Dim oEntityDocumentEmailAddress As New EntityDocumentEmailAddress(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            res = oEntityDocumentEmailAddress.DeleteRecordsByEntityId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then Return res
            Dim oSupplier As New Supplier(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
            res = oSupplier.DeleteRecordsByEntityId(CInt(value), broadCastEvents, ignoreWarnings)
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then Return res

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Entity", ex)
        End Try
    End Function

    ''' <summary>
    ''' When EnforceDelete is True, the new filter's parameters are cleared. Otherwise it keeps the
    ''' default deleted-date parameter its constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim fa As New FilterArguments
        If EnforceDelete = True Then
            fa.ClearFilterParameters()
        End If
        Return fa
    End Function

    Public Function DeleteRecordsByEntityTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim fa As FilterArguments = GetDeleteFilterArguments()
        ' Adds the type criterion to the filter prepared above and deletes every matching entity
        ' through the base filter delete.
        fa.EntityTypeId("=") = value

        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then Return

        ' A separate Entity does the reopen and save, so this instance's own row and flags stay as
        ' they were.
        Dim oObject As New Entity(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = oObject.OpenRecord(value)

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
        'Subtract 1 minute from DateDeleted to get original DeletedDate
        Dim originalDeletedDate As Date = oObject.DeletedDate.AddMinutes(-1)
        ' The DeletedDate setter also clears RecordIsDeleted on that object before it is saved.
        oObject.DeletedDate = Constants.EmptyDateValue
        ' Uses the parameterless SaveRecord, so the save follows the normal client-type path. A
        ' failure throws before any child is touched.
        result = oObject.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        ' For example, a stored DeletedDate of 14:05:30 passes 14:04:30 to the child lookups.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Reactivates ten child types by reopening each child found by the date-bounded lookup and
    ''' calling its own ReActivateRecord, which can cascade further. The list covers customers,
    ''' debtors, facilities, freight forwarders and product owners as well as the five types
    ''' DeleteChildren removes. An exception from any child propagates after the parent has already
    ''' been saved.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        'Find the child objects that were originally deleted

        Dim oCustomer As New Customer(mSysArgs, mDbTransaction)
        Dim lstCustomer As List(Of Customer) = oCustomer.ListAsCustomersByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstCustomer
            o.ReActivateRecord(o.ID)
        Next

        Dim oDebtor As New Debtor(mSysArgs, mDbTransaction)
        Dim lstDebtor As List(Of Debtor) = oDebtor.ListAsDebtorsByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstDebtor
            o.ReActivateRecord(o.ID)
        Next

        Dim oEntityAddress As New EntityAddress(mSysArgs, mDbTransaction)
        Dim lstEntityAddress As List(Of EntityAddress) = oEntityAddress.ListAsEntityAddresssByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstEntityAddress
            o.ReActivateRecord(o.ID)
        Next

        Dim oEntityBankAccount As New EntityBankAccount(mSysArgs, mDbTransaction)
        Dim lstEntityBankAccount As List(Of EntityBankAccount) = oEntityBankAccount.ListAsEntityBankAccountsByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstEntityBankAccount
            o.ReActivateRecord(o.ID)
        Next

        Dim oEntityCommunication As New EntityCommunication(mSysArgs, mDbTransaction)
        Dim lstEntityCommunication As List(Of EntityCommunication) = oEntityCommunication.ListAsEntityCommunicationsByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstEntityCommunication
            o.ReActivateRecord(o.ID)
        Next

        Dim oEntityDocumentEmailAddress As New EntityDocumentEmailAddress(mSysArgs, mDbTransaction)
        Dim lstEntityDocumentEmailAddress As List(Of EntityDocumentEmailAddress) = oEntityDocumentEmailAddress.ListAsEntityDocumentEmailAddresssByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstEntityDocumentEmailAddress
            o.ReActivateRecord(o.ID)
        Next

        Dim oFacility As New Facility(mSysArgs, mDbTransaction)
        Dim lstFacility As List(Of Facility) = oFacility.ListAsFacilitysByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstFacility
            o.ReActivateRecord(o.ID)
        Next

        Dim oFreightForwarder As New FreightForwarder(mSysArgs, mDbTransaction)
        Dim lstFreightForwarder As List(Of FreightForwarder) = oFreightForwarder.ListAsFreightForwardersByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstFreightForwarder
            o.ReActivateRecord(o.ID)
        Next

        Dim oProductOwner As New ProductOwner(mSysArgs, mDbTransaction)
        Dim lstProductOwner As List(Of ProductOwner) = oProductOwner.ListAsProductOwnersByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstProductOwner
            o.ReActivateRecord(o.ID)
        Next

        Dim oSupplier As New Supplier(mSysArgs, mDbTransaction)
        Dim lstSupplier As List(Of Supplier) = oSupplier.ListAsSuppliersByEntityId(CInt(value), originalDeletedDate)
        For Each o In lstSupplier
            o.ReActivateRecord(o.ID)
        Next

    End Sub

#End Region

#Region "Fetch Methods"

    ''' <summary>
    ''' Starts from a new FilterArguments, so only the constructor's default deleted-date parameter
    ''' applies.
    ''' </summary>
    Public Function Entitys() As IQueryable(Of Entity)
        Return Entitys(New FilterArguments)
    End Function

    ''' <summary>
    ''' Always runs the SQL below, whatever the client type, and wraps each row in its own Entity
    ''' opened from that row in the same transaction. The result is an in-memory array exposed as
    ''' IQueryable. Any further LINQ runs on the loaded objects, not in the database, and an empty
    ''' table gives an empty sequence.
    ''' </summary>
    Private Function Entitys(filterArgs As IFilterArguments) As IQueryable(Of Entity)

        Dim dObjects As New List(Of Entity)
        Dim oObject As Entity
        Dim sFetchSQL As String = "SELECT " & _
                                        " EntityId" &
                                        ", EntityCode" &
                                        ", EntityName" &
                                        ", EntityTypeId" &
                                        ", Title" &
                                        ", FirstNames" &
                                        ", Surname" &
                                        ", DateOfBirth" &
                                        ", GstRegistrationNo" &
                                        ", IrdNo" &
                                        ", Salutation" &
                                        ", DeletedDate" &
                                        ", CreatedDateTime" &
                                        ", ConcurTimeStamp" &
                                        ", ExchequerCode" &
                                        ", Email" &
                                        ", BctiEmail" &
                                        ", GSTApplicable" &
                                        ", ProductionCompanyName" &
                                        " FROM [dbo].[Entity]"
        ' An empty sort string means no ORDER BY, so the order of the objects is not defined.
        Dim sSortSQL As String = String.Empty
        Dim dtbl As DataTable

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFetchSQL, sSortSQL)

            dtbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using

        For Each dr As DataRow In dtbl.Rows
            oObject = New Entity(mSysArgs, mDbTransaction)
            oObject.OpenRecordByDataRow(dr)
            dObjects.Add(oObject)
        Next
        Return dObjects.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' If filterArgs.OptionalStringargument = "" then use the default list select.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable


        ' Desktop and Server clients take their list from DalvaVanProvider. The SQL below runs
        ' only for other client types.
        Select Case mSysArgs.ClientType

            ' Provider clients return the provider's table directly. The empty Case Else falls
            ' through to the SQL below for all other client types.
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

        End Select

        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        ' VB compares a Nothing string as equal to "", so an unset OptionalStringArgument also
        ' takes the standard list. Any other value throws SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sGroupBy = "" 'no group by required for standard list
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dtbl As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, WhereClause, sOrderBy, sGroupBy)

            dtbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using
        Return dtbl
    End Function

    ''' <summary>
    ''' calls a standard SQL, if filterArgs.OptionalStringargument = "" then use the default list select.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' calls a standard SQL, if filterArgs.OptionalStringargument = "" then use the default list select.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        ' Unlike ListAsDataTable, this always builds SQL, whatever the client type. It returns ID,
        ' Code and Name columns, sorted by code and then by name.
        Dim sOrderBy As String
        Dim sSelect As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                'standard list
                sSelect = "SELECT  [dbo].[Entity].EntityId As [ID], [dbo].[Entity].EntityCode AS [Code], [dbo].[Entity].EntityName AS [Name] FROM [dbo].[Entity]"
                sOrderBy = " ORDER BY [dbo].[Entity].EntityCode ASC, [dbo].[Entity].EntityName ASC"

                If filterArgs Is Nothing Then filterArgs = New FilterArguments()
                ' With IncludeNAInFetch at its default of False, this adds EntityId > -1 and
                ' leaves out the -1 row. The cast throws if the caller passed some other
                ' IFilterArguments type.
                If Not IncludeNAInFetch Then CType(filterArgs, FilterArguments).Id(">") = -1
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSelect, WhereClause, sOrderBy, sGroupBy)
    End Function

    ''' <summary>
    ''' The field list passes through GetMappedFieldNames before the uniqueness test, so the
    ''' DataTable must use the mapped column names. The test checks the code column only.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames As String() = {"EntityCode"}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    ''' <summary>
    ''' Supplies name order and delegates. Callers that need another order use the two-argument
    ''' overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBy As String = String.Empty
        sOrderBy = " ORDER BY  [dbo].[Entity].[EntityName] ASC"
        Return FetchList(filterArgs, sOrderBy)
    End Function

    ''' <summary>
    ''' The INNER JOIN to EntityType drops entities whose EntityTypeId has no EntityType row. That
    ''' includes the default -1 unless such a type row exists. A Nothing filter is replaced with a
    ''' new one, which carries the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim sSelect As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = "SELECT [dbo].[Entity].EntityId AS [ID], [dbo].[Entity].EntityCode AS [Code], [dbo].[Entity].EntityName AS [Name], [dbo].[EntityType].EntityTypeId, [dbo].[EntityType].EntityTypeDescription AS [Type], [dbo].[Entity].Title AS [Title], [dbo].[Entity].FirstNames AS [First Names], [dbo].[Entity].Surname AS [Surname], [dbo].[Entity].DateOfBirth AS [Date Of Birth], [dbo].[Entity].GstRegistrationNo AS [GST Regn No], [dbo].[Entity].IrdNo AS [IRD No], [dbo].[Entity].Salutation AS [Salutation], [dbo].[Entity].DeletedDate AS [Deleted Date], [dbo].[Entity].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Entity].ExchequerCode AS [Exchequer Code], [dbo].[Entity].Email AS [Email], [dbo].[Entity].BctiEmail AS [Bcti Email], [dbo].[Entity].GSTApplicable AS [GSTApplicable], [dbo].[Entity].ProductionCompanyName AS [Production Company Name] FROM [dbo].[Entity] " &
                 " INNER JOIN dbo.[EntityType] ON [dbo].[Entity].[EntityTypeId] = dbo.[EntityType].[EntityTypeId]"
                sGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return (FetchList(filterArgs, sSelect, WhereClause, orderBySql, sGroupBy))
    End Function


    ''' <summary>
    ''' Only provider clients can fetch named datasets. On other client types, every fetchName
    ''' throws SystemException naming the fetch and the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet


        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

        End Select

        Select Case fetchName
            Case Else
                'no filterArgs.OptionalStringArgument implemented
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Provider clients run the named operation through DalvaVanProvider. On other client types,
    ''' every name fails with False and an explanatory errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same split as the string overload. Non-provider clients always get False and a message
    ''' naming fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Passes Nothing, not a new FilterArguments. Unlike Entitys(), it therefore adds no default
    ''' deleted-date parameter from the constructor.
    ''' </summary>
    Public Function ListAsEntitys() As List(Of Entity)
        Return ListAsEntitys(Nothing)
    End Function

    ''' <summary>
    ''' Same column list and row wrapping as Entitys, but it returns a List and has no ORDER BY, so
    ''' the order is not defined.
    ''' </summary>
    Private Function ListAsEntitys(filterArgs As IFilterArguments) As List(Of Entity)

        Dim lObjects As New List(Of Entity)
        Dim oObject As Entity
        Dim sLoadSQL As String = "SELECT " & _
                                        " EntityId" &
                                        ", EntityCode" &
                                        ", EntityName" &
                                        ", EntityTypeId" &
                                        ", Title" &
                                        ", FirstNames" &
                                        ", Surname" &
                                        ", DateOfBirth" &
                                        ", GstRegistrationNo" &
                                        ", IrdNo" &
                                        ", Salutation" &
                                        ", DeletedDate" &
                                        ", CreatedDateTime" &
                                        ", ConcurTimeStamp" &
                                        ", ExchequerCode" &
                                        ", Email" &
                                        ", BctiEmail" &
                                        ", GSTApplicable" &
                                        ", ProductionCompanyName" &
                                        " FROM [dbo].[Entity]"
        Dim sSortSQL As String = String.Empty
        Dim dtbl As DataTable

        Using oDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sLoadSQL, sSortSQL)
            'Create the datatable from the database

            dtbl = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)

        End Using

        For Each dr As DataRow In dtbl.Rows
            oObject = New Entity(mSysArgs, mDbTransaction)
            oObject.OpenRecordByDataRow(dr)
            lObjects.Add(oObject)
        Next
        Return lObjects

    End Function


    ''' <summary>
    ''' Combines DeletedDate &gt;= deletedDate with an exact type match. For example, type 4 with
    ''' today's date returns type-4 entities whose DeletedDate is today or later. The next three
    ''' methods apply the same two criteria to the DataTable, List and combo forms.
    ''' </summary>
    Public Function EntitysByEntityTypeId(value As Integer, deletedDate As Date) As IQueryable(Of Entity)
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = deletedDate


            filterArgs.EntityTypeId("=") = value
        End With
        Return Entitys(filterArgs)
    End Function

    ''' <summary>
    ''' ListAsDataTable still sends provider clients to DalvaVanProvider, so there these criteria go
    ''' to the provider rather than to the SQL.
    ''' </summary>
    Public Function ListAsDataTableByEntityTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = deletedDate


            filterArgs.EntityTypeId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsEntitysByEntityTypeId(value As Integer, deletedDate As Date) As List(Of Entity)
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = deletedDate


            filterArgs.EntityTypeId("=") = value
        End With
        Return ListAsEntitys(filterArgs)
    End Function

    ''' <summary>
    ''' FetchListForComboControl also adds EntityId &gt; -1 unless IncludeNAInFetch is True.
    ''' </summary>
    Public Function FetchListForComboControlByEntityTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = deletedDate


            filterArgs.EntityTypeId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Date-only form: it keeps entities whose DeletedDate is on or after value, with no type
    ''' restriction.
    ''' </summary>
    Public Function EntitysByDeletedDate(value As Date) As IQueryable(Of Entity)
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = value
        End With
        Return Entitys(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsEntitysByDeletedDate(value As Date) As List(Of Entity)
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = value
        End With
        Return ListAsEntitys(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Count-only form of the type and date filter, using the base RecordCount.
    ''' </summary>
    Public Function RecordCountByEntityTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = deletedDate


            filterArgs.EntityTypeId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts entities whose DeletedDate is on or after value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs


            filterArgs.DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup and then sets the display name used in delete and open messages. It also
    ''' sets UsesDeletedDate, which tells the base class that this table carries a DeletedDate
    ''' column.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = Entity.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Lists the same 19 columns as FieldNames.OpenRecordSelect, the Entitys query and
    ''' mDataTableInit. A new column must be added to all of them and to the insert and parameter
    ''' code.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " &
                " EntityId" &
                ", EntityCode" &
                ", EntityName" &
                ", EntityTypeId" &
                ", Title" &
                ", FirstNames" &
                ", Surname" &
                ", DateOfBirth" &
                ", GstRegistrationNo" &
                ", IrdNo" &
                ", Salutation" &
                ", DeletedDate" &
                ", CreatedDateTime" &
                ", ConcurTimeStamp" &
                ", ExchequerCode" &
                ", Email" &
                ", BctiEmail" &
                ", GSTApplicable" &
                ", ProductionCompanyName" &
                " FROM [dbo].[Entity]"
    End Function

    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Generic.Dictionary(Of Object, Object))
            ' A dictionary can arrive before any row exists, so a row is created first.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' Copies flags from the incoming data so a later save behaves correctly. For example,
            ' EntityId 42 gives OldId 42 and mbIsNew False, and the save updates WHERE EntityId =
            ' 42. EntityId must hold a number here, because CInt of DBNull throws.
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item("EntityId")) = 0)
            ' Reads DeletedDate through its getter, so the flag matches the marker convention the
            ' setter uses.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the 19 columns and their defaults. Strings default to "", EntityId to 0,
    ''' EntityTypeId to -1, dates to Constants.EmptyDateValue and GSTApplicable to False. Getters
    ''' that cast with CStr, CInt, CDate or CBool depend on these defaults to avoid DBNull on new
    ''' rows.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("EntityId", System.Type.GetType("System.Int32"))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("EntityCode", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(Entity.DISPLAY_FIELDNAME, System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("EntityTypeId", System.Type.GetType("System.Int32"))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("Title", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("FirstNames", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("Surname", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DateOfBirth", System.Type.GetType("System.DateTime"))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("GstRegistrationNo", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("IrdNo", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("Salutation", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", System.Type.GetType("System.DateTime"))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", System.Type.GetType("System.DateTime"))
            ' This column has no default, so new rows hold DBNull here until AddNew sets it. The
            ' CreatedDateTime getter handles that case.
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", System.Type.GetType("System.Byte[]"))
            ' A Nothing DefaultValue makes the column default DBNull, which the ConcurTimeStamp
            ' getter returns as Nothing.
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn("ExchequerCode", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("Email", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("BctiEmail", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("GSTApplicable", System.Type.GetType("System.Boolean"))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("ProductionCompanyName", System.Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)
        End With

    End Sub

#End Region

#Region "Methods Related To Options"

    ''' <summary>
    ''' While False, FetchListForComboControl adds EntityId &gt; -1 and so leaves out the -1 row.
    ''' Setting it True lets that row through.
    ''' </summary>
    Private _IncludeNAInFetch As Boolean = False
    Public Property IncludeNAInFetch() As Boolean
        Get
            Return _IncludeNAInFetch
        End Get
        Set(Value As Boolean)
            _IncludeNAInFetch = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Lists this entity's addresses, those with DeletedDate on or after deletedDate, ordered by
    ''' address type description. The Code column appears only when EnableGardeLin is on.
    ''' </summary>
    Public Function FetchListofAddresssForComboControlForMasterPO(deletedDate As Date, incNa As Boolean) As DataTable

        Dim sSelect As String
        Dim sGardeLinCode As String = ""
        ' The Code column is present only when EnableGardeLin is on. Callers should read
        ' columns by name, because positions after Type shift with this setting.
        If Registry.AppReg(mSysArgs).EnableGardeLin Then
            sGardeLinCode = ", EntityAddress.GardeLinCode AS [Code]"
        End If

        sSelect = "SELECT  EntityAddress.EntityAddressId AS [ID],EntityAddressType.EntityAddressTypeDescription AS [Type]" & sGardeLinCode & ",EntityAddress.CareOf AS [Care Of], EntityAddress.StreetNumber AS Number, EntityAddress.StreetRoad AS Road, EntityAddress.Suburb, EntityAddress.CityTown AS City, EntityAddress.Region AS Region, EntityAddress.Country, EntityAddress.PostalCode, EntityAddress.POBOX AS [P O Box] FROM EntityAddress INNER JOIN EntityAddressType ON EntityAddress.EntityAddressTypeId = EntityAddressType.EntityAddressTypeId"
        Dim FilterParameters As New List(Of IFilterParameter)

        FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.DeletedDate, DbType.Date, deletedDate, ">="))
        ' The key is bound from ID as an Int64 parameter.
        FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.EntityId, DbType.Int64, ID, "="))

        Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(FilterParameters)
        ' SQL's AND binds tighter than OR, so with incNa the -1 address comes back whatever its
        ' entity or deleted date.
        If incNa Then WhereClause = String.Format("{0} OR EntityAddress.EntityAddressId = -1", WhereClause)

        Dim sOrderBy As String = ""

        sOrderBy = " ORDER BY  [EntityAddressTypeDescription] ASC"


        Dim dtbl As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, FilterParameters, sSelect, WhereClause, sOrderBy)

            dtbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using
        Return dtbl

    End Function
    ''' <summary>
    ''' Same address columns as the MasterPO variant. When the registry's DefaultDespatchAddressType
    ''' is above 0, it also keeps only addresses of that type. No -1 row is added.
    ''' </summary>
    Public Function FetchListofAddresssForComboControlByDeletedDate(deletedDate As Date) As DataTable


        Dim sSelect As String
        Dim sGardeLinCode As String = ""
        If Registry.AppReg(mSysArgs).EnableGardeLin Then
            sGardeLinCode = ", EntityAddress.GardeLinCode AS [Code]"
        End If

        sSelect = "SELECT  EntityAddress.EntityAddressId AS [ID],EntityAddressType.EntityAddressTypeDescription AS [Type]" & sGardeLinCode & ",EntityAddress.CareOf AS [Care Of], EntityAddress.StreetNumber AS Number, EntityAddress.StreetRoad AS Road, EntityAddress.Suburb, EntityAddress.CityTown AS City, EntityAddress.Region AS Region, EntityAddress.Country, EntityAddress.PostalCode, EntityAddress.POBOX AS [P O Box] FROM EntityAddress INNER JOIN EntityAddressType ON EntityAddress.EntityAddressTypeId = EntityAddressType.EntityAddressTypeId"
        Dim FilterParameters As New List(Of IFilterParameter)

        FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.DeletedDate, DbType.Date, deletedDate, ">="))
        FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.EntityId, DbType.Int64, ID, "="))

        Dim defaultDespatchAddressType As Integer = Registry.AppReg(mSysArgs).DefaultDespatchAddressType
        If defaultDespatchAddressType > 0 Then FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.EntityAddressTypeId, DbType.Int64, defaultDespatchAddressType, "="))
        Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(FilterParameters)

        Dim sOrderBy As String = ""

        sOrderBy = " ORDER BY  [EntityAddressTypeDescription] ASC"

        Dim dtbl As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, FilterParameters, sSelect, WhereClause, sOrderBy)

            dtbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using
        Return dtbl
    End Function
    ''' <summary>
    ''' The INNER JOINs to Customer, Facility and TransportCompany drop any address whose
    ''' CustomerId, SourceFacilityId or TransportCompanyId has no row in those tables.
    ''' </summary>
    Public Function FetchListofAddresssForComboControlFilter(deletedDate As Date, customerId As Integer, sourceFacilityId As Integer) As DataTable


        Dim sSelect As String
        Dim sGardeLinCode As String = ""
        If Registry.AppReg(mSysArgs).EnableGardeLin Then
            sGardeLinCode = ", EntityAddress.GardeLinCode AS [Code]"
        End If

        sSelect = "SELECT  EntityAddress.EntityAddressId AS [ID],EntityAddressType.EntityAddressTypeDescription AS [Type]" & sGardeLinCode & ",EntityAddress.CareOf AS [Care Of], EntityAddress.StreetNumber AS Number, EntityAddress.StreetRoad AS Road, EntityAddress.Suburb, EntityAddress.CityTown AS City, EntityAddress.Region AS Region, EntityAddress.Country, EntityAddress.PostalCode, EntityAddress.POBOX AS [P O Box], Customer.CustomerDescription AS Customer, Facility.FacilityDescription AS Facility, TransportCompany.TransportCompanyDescription AS [Transport Company] " & _
            "FROM EntityAddress INNER JOIN EntityAddressType ON EntityAddress.EntityAddressTypeId = EntityAddressType.EntityAddressTypeId INNER JOIN Customer ON EntityAddress.CustomerId = Customer.CustomerId INNER JOIN Facility ON EntityAddress.SourceFacilityId = Facility.FacilityId INNER JOIN TransportCompany ON EntityAddress.TransportCompanyId = TransportCompany.TransportCompanyId"
        Dim FilterParameters As New List(Of IFilterParameter)

        FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.DeletedDate, DbType.Date, deletedDate, ">="))
        FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.EntityId, DbType.Int64, ID, "="))

        Dim defaultDespatchAddressType As Integer = Registry.AppReg(mSysArgs).DefaultDespatchAddressType
        If defaultDespatchAddressType > 0 Then FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.EntityAddressTypeId, DbType.Int64, defaultDespatchAddressType, "="))
        ' A sourceFacilityId of 0 or less is bound as -1, and the same applies to customerId on
        ' the next line. The OR branches below compare against -1 through these same parameters.
        If sourceFacilityId > 0 Then FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.SourceFacilityId, DbType.Int32, sourceFacilityId)) Else FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.SourceFacilityId, DbType.Int32, -1))
        If customerId > 0 Then FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.CustomerId, DbType.Int32, customerId)) Else FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.CustomerId, DbType.Int32, -1))

        Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(FilterParameters)
        ' Three hand-written fallbacks are OR'd onto the generated clause, so an address
        ' matches if it fits exactly or through one of them. Say customerId = 5 and
        ' sourceFacilityId = 0. The parameters become facility -1 and customer 5. The rows
        ' returned are then customer-5 addresses with no facility (the exact match and the
        ' third branch), plus addresses with both set to -1 (the second branch). The first
        ' branch adds nothing here, because @SourceFacilityId is also -1. Every branch repeats
        ' the deleted-date and entity conditions, plus the address-type condition when one is
        ' set, because OR would otherwise let rows of other entities through.
        WhereClause = WhereClause & vbCrLf & "OR" & vbCrLf & _
            "([dbo].[EntityAddress].[DeletedDate] >= @DeletedDate" & vbCrLf & _
            String.Format("AND [dbo].[EntityAddress].[EntityId] = @EntityId") & vbCrLf & _
            If(defaultDespatchAddressType > 0, "AND [dbo].[EntityAddress].[EntityAddressTypeId] = @EntityAddressTypeId", "") & vbCrLf & _
            "AND EntityAddress.SourceFacilityId = @SourceFacilityId" & vbCrLf & _
            "AND EntityAddress.CustomerId = -1)" & vbCrLf & vbCrLf & "OR" & vbCrLf & _
            "([dbo].[EntityAddress].[DeletedDate] >= @DeletedDate" & vbCrLf & _
            String.Format("AND [dbo].[EntityAddress].[EntityId] = @EntityId") & vbCrLf & _
            If(defaultDespatchAddressType > 0, "AND [dbo].[EntityAddress].[EntityAddressTypeId] = @EntityAddressTypeId", "") & vbCrLf & _
            "AND EntityAddress.SourceFacilityId = -1" & vbCrLf & _
            "AND EntityAddress.CustomerId = -1)" & vbCrLf & vbCrLf & "OR" & vbCrLf & _
            "([dbo].[EntityAddress].[DeletedDate] >= @DeletedDate" & vbCrLf & _
            String.Format("AND [dbo].[EntityAddress].[EntityId] = @EntityId") & vbCrLf & _
            If(defaultDespatchAddressType > 0, "AND [dbo].[EntityAddress].[EntityAddressTypeId] = @EntityAddressTypeId", "") & vbCrLf & _
            "AND EntityAddress.SourceFacilityId = -1" & vbCrLf & _
            "AND EntityAddress.CustomerId = @CustomerId)" & vbCrLf

        Dim sOrderBy As String = ""

        sOrderBy = " ORDER BY  [EntityAddressTypeDescription] ASC"

        Dim dtbl As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, FilterParameters, sSelect, WhereClause, sOrderBy)

            dtbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using

        Return dtbl
    End Function
    ''' <summary>
    ''' The Type column shows 'N/A' for address -1. The entity criterion is added only when ID is
    ''' above 0, so an unsaved entity with ID 0 lists active addresses of every entity.
    ''' </summary>
    Public Function FetchListofAddresssForComboControlByDeletedDateInclNA(deletedDate As Date) As DataTable


        Dim sSelect As String
        Dim sGardeLinCode As String = ""
        If Registry.AppReg(mSysArgs).EnableGardeLin Then
            sGardeLinCode = ", EntityAddress.GardeLinCode AS [Code]"
        End If

        sSelect = "SELECT  EntityAddress.EntityAddressId AS [ID],CASE WHEN EntityAddress.EntityAddressId = -1 THEN 'N/A' ELSE EntityAddressType.EntityAddressTypeDescription END AS [Type]" & sGardeLinCode & ", EntityAddress.CareOf AS [Care Of], EntityAddress.StreetNumber AS Number, EntityAddress.StreetRoad AS Road, EntityAddress.Suburb, EntityAddress.CityTown AS City, EntityAddress.Region AS Region, EntityAddress.Country, EntityAddress.PostalCode, EntityAddress.POBOX AS [P O Box] FROM EntityAddress INNER JOIN EntityAddressType ON EntityAddress.EntityAddressTypeId = EntityAddressType.EntityAddressTypeId"
        Dim FilterParameters As New List(Of IFilterParameter)

        FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.DeletedDate, DbType.Date, deletedDate, ">="))
        If ID > 0 Then FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.EntityId, DbType.Int64, ID, "="))

        Dim defaultDespatchAddressType As Integer = Registry.AppReg(mSysArgs).DefaultDespatchAddressType
        If defaultDespatchAddressType > 0 Then FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.EntityAddressTypeId, DbType.Int64, defaultDespatchAddressType, "="))
        Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(FilterParameters)
        ' The -1 row is OR'd on outside the generated criteria, so it is always included.
        WhereClause = WhereClause + " OR EntityAddress.EntityAddressId = -1"

        Dim sOrderBy As String = ""

        sOrderBy = " ORDER BY  [EntityAddressTypeDescription] ASC"


        Dim dtbl As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, FilterParameters, sSelect, WhereClause, sOrderBy)

            dtbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using
        Return dtbl
    End Function

    ''' <summary>
    ''' Uses the same parameters and the same three OR fallbacks as
    ''' FetchListofAddresssForComboControlFilter. It joins only TransportCompany, returns only the
    ''' address ID and TransportCompanyId, and leaves the order undefined.
    ''' </summary>
    Public Function FetchListofAddressIdsWithTransportCompany(deletedDate As Date, customerId As Integer, sourceFacilityId As Integer) As DataTable


        Dim sSelect As String = "SELECT  EntityAddress.EntityAddressId AS [ID], TransportCompany.TransportCompanyId FROM EntityAddress INNER JOIN TransportCompany ON EntityAddress.TransportCompanyId = TransportCompany.TransportCompanyId"
        Dim FilterParameters As New List(Of IFilterParameter)

        FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.DeletedDate, DbType.Date, deletedDate, ">="))
        FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.EntityId, DbType.Int64, ID, "="))

        Dim defaultDespatchAddressType As Integer = Registry.AppReg(mSysArgs).DefaultDespatchAddressType
        If defaultDespatchAddressType > 0 Then FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.EntityAddressTypeId, DbType.Int64, defaultDespatchAddressType, "="))
        If sourceFacilityId > 0 Then FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.SourceFacilityId, DbType.Int32, sourceFacilityId)) Else FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.SourceFacilityId, DbType.Int32, -1))
        If customerId > 0 Then FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.CustomerId, DbType.Int32, customerId)) Else FilterParameters.Add(New FilterParameter(EntityAddress.TABLE_NAME, EntityAddress.FieldNames.CustomerId, DbType.Int32, -1))

        Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(FilterParameters)
        WhereClause = WhereClause & vbCrLf & "OR" & vbCrLf & _
            "([dbo].[EntityAddress].[DeletedDate] >= @DeletedDate" & vbCrLf & _
            String.Format("AND [dbo].[EntityAddress].[EntityId] = @EntityId") & vbCrLf & _
            If(defaultDespatchAddressType > 0, "AND [dbo].[EntityAddress].[EntityAddressTypeId] = @EntityAddressTypeId", "") & vbCrLf & _
            "AND EntityAddress.SourceFacilityId = @SourceFacilityId" & vbCrLf & _
            "AND EntityAddress.CustomerId = -1)" & vbCrLf & vbCrLf & "OR" & vbCrLf & _
            "([dbo].[EntityAddress].[DeletedDate] >= @DeletedDate" & vbCrLf & _
            String.Format("AND [dbo].[EntityAddress].[EntityId] = @EntityId") & vbCrLf & _
            If(defaultDespatchAddressType > 0, "AND [dbo].[EntityAddress].[EntityAddressTypeId] = @EntityAddressTypeId", "") & vbCrLf & _
            "AND EntityAddress.SourceFacilityId = -1" & vbCrLf & _
            "AND EntityAddress.CustomerId = -1)" & vbCrLf & vbCrLf & "OR" & vbCrLf & _
            "([dbo].[EntityAddress].[DeletedDate] >= @DeletedDate" & vbCrLf & _
            String.Format("AND [dbo].[EntityAddress].[EntityId] = @EntityId") & vbCrLf & _
            If(defaultDespatchAddressType > 0, "AND [dbo].[EntityAddress].[EntityAddressTypeId] = @EntityAddressTypeId", "") & vbCrLf & _
            "AND EntityAddress.SourceFacilityId = -1" & vbCrLf & _
            "AND EntityAddress.CustomerId = @CustomerId)" & vbCrLf

        Dim sOrderBy As String = ""

        sOrderBy = ""


        Dim dtbl As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, FilterParameters, sSelect, WhereClause, sOrderBy)

            dtbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using

        Return dtbl
    End Function


    ''' <summary>
    ''' Queries all addresses through EntityAddresss and returns the first whose type matches, in
    ''' list order. It returns Nothing when none match.
    ''' </summary>
    Public Function GetAddressofType(naddresstype As Integer) As EntityAddress
        Dim res As EntityAddress = Nothing
        For Each add As EntityAddress In EntityAddresss
            If add.EntityAddressTypeId = naddresstype Then
                res = add
                Exit For
            End If
        Next
        Return res
    End Function

    Public Function GetDefaultDespatchAddress() As EntityAddress
        ' If the registry type is 0 or negative, this looks for an address of that type, which
        ' usually yields Nothing.
        Dim defaultDespatchAddressType As Integer = Registry.AppReg(mSysArgs).DefaultDespatchAddressType
        Return GetAddressofType(defaultDespatchAddressType)
    End Function

    ''' <summary>
    ''' Looks the address up only by GardeLinCode. An empty code or a failed open returns
    ''' Nothing.
    ''' </summary>
    Public Function GetDefaultDespatchAddress(gardeLinCode As String) As EntityAddress
        Dim add As New EntityAddress(mSysArgs)

        Dim defaultDespatchAddressType As Integer = Registry.AppReg(mSysArgs).DefaultDespatchAddressType
        If (Not String.IsNullOrEmpty(gardeLinCode)) AndAlso add.OpenRecordByGardeLinCode(gardeLinCode).Result = IMethodResult.MethodResultStatus.Successful Then
            Return add
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the external contact JSON object from this entity and its child rows. JobTitle joins
    ''' FirstNames and Surname with a space, so two empty values give " ".
    ''' </summary>
    Public Function GetMyobApiJson() As MyobAdvancedJson_Contact
        Dim o As New MYOBApiCommunication.MyobAdvancedJson_Contact
        o.Email = Me.Email
        o.JobTitle = FirstNames & " " & Surname
        ' The communications are read once. Both filters below then work on this in-memory list,
        ' and lstOfComs re-runs its filter over it for Count and for each index.
        Dim coms = EntityCommunications
        Dim lstOfComs = From e In coms Where e.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone OrElse e.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Mobile

        If lstOfComs IsNot Nothing AndAlso lstOfComs.Count > 0 Then
            ' Phone and Mobile communications fill Phone1 to Phone3 in list order, and any beyond
            ' the third are ignored.
            For i As Integer = 0 To lstOfComs.Count - 1
                Select Case i
                    Case 0
                        o.Phone1 = lstOfComs(i).Detail
                    Case 1
                        o.Phone2 = lstOfComs(i).Detail
                    Case 2
                        o.Phone3 = lstOfComs(i).Detail
                End Select
            Next
        End If

        ' Only the first Fax communication is used as the fax.
        Dim fax = (From e In coms Where e.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Fax).FirstOrDefault
        ' A fax whose ID is 0 or less is skipped, so the Fax property stays unset.
        If fax IsNot Nothing AndAlso CInt(fax.ID) > 0 Then
            o.Fax = fax.Detail
        End If

        ' Takes the first address of any type, in list order, and skips it when its ID is 0 or
        ' less.
        Dim address = (From a In EntityAddresss).FirstOrDefault
        If address IsNot Nothing AndAlso CInt(address.ID) > 0 Then
            o.Address = New MYOBApiCommunication.MyobAdvancedJson_Address

            ' Empty parts leave extra spaces. For example, an empty CareOf and Pobox with number
            ' "12" and road "High St" give "  12 High St".
            o.Address.AddressLine1 = String.Format("{0} {1} {2} {3}", address.CareOf, address.Pobox, address.StreetNumber, address.StreetRoad)
            o.Address.AddressLine2 = address.Suburb
            o.Address.City = address.CityTown
            ' Any exception while reading CountryCode or setting State falls back to the Country
            ' text. State is filled only for "AU" with a Region that is not empty, and a Nothing
            ' Region compares as empty in VB.
            Try
                o.Address.Country = address.CountryCode
                If address.Region <> String.Empty AndAlso address.CountryCode = "AU" Then
                    o.Address.State = address.Region
                End If
            Catch ex As Exception
                o.Address.Country = address.Country
            End Try

            o.Address.PostalCode = address.PostalCode
        End If

        Return o
    End Function


#Region "Filters"

    ''' <summary>
    ''' FilterArguments which is used to store fetch and other filter criteria.
    ''' "Add Where" Properties are controlled with this class.
    ''' Otherwise used to set values and criteria for other filtering functions.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' The getter reads back the stored value, or 0 when none is set, and ignores the operator
        ''' argument. The setter records both value and operator. For example, .Id("&lt;&gt;") = 12
        ''' gives the EntityId &lt;&gt; 12 criterion used by the duplicate-code check.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Entity.TABLE_NAME, Entity.FieldNames.EntityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.EntityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EntityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.EntityCode, "")
            End Get
            Set(ByVal value As String)
                ' String criteria bind as AnsiString, while the save parameters in
                ' SaveRecordDbCommandCreateAddParameters use DbType.String.
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.EntityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.EntityName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.EntityName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EntityTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Entity.TABLE_NAME, Entity.FieldNames.EntityTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.EntityTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Title(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.Title, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.Title, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FirstNames(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.FirstNames, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.FirstNames, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Surname(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.Surname, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.Surname, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DateOfBirth(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Entity.TABLE_NAME, Entity.FieldNames.DateOfBirth, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.DateOfBirth, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DateOfBirthRangeSet(fromDate As Date, toDate As Date)
            ' Sets both ends of a DateOfBirth range in one call, through the base SetDateRange.
            SetDateRange(Entity.TABLE_NAME, Entity.FieldNames.DateOfBirth, fromDate, toDate)
        End Sub

        Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.GstRegistrationNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.GstRegistrationNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property IrdNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.IrdNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.IrdNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Salutation(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.Salutation, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.Salutation, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' With no DeletedDate criterion set, the getter returns Date.MinValue.
                Return Me.GetFilterValue(Of Date)(Entity.TABLE_NAME, Entity.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Entity.TABLE_NAME, Entity.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Entity.TABLE_NAME, Entity.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Entity.TABLE_NAME, Entity.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(Entity.TABLE_NAME, Entity.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' IsTimeStampCurrent sets this together with Id to test whether the loaded
                ' timestamp is still the one in the database.
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property ExchequerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.ExchequerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.ExchequerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Email(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.Email, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.Email, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BctiEmail(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.BctiEmail, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.BctiEmail, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Entity.TABLE_NAME, Entity.FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ProductionCompanyName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Entity.TABLE_NAME, Entity.FieldNames.ProductionCompanyName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(Entity.TABLE_NAME, Entity.FieldNames.ProductionCompanyName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new FilterArguments starts with the default deleted-date parameter for
            ' [dbo].[Entity], before any caller adds criteria. Callers that want different date
            ' handling must clear or override it.
            Me.AddDefaultDeletedDateParameter(Entity.TABLE_NAME, Entity.FieldNames.DeletedDate)
        End Sub

    End Class


#End Region

#Region "Field Names"
    ''' <summary>
    ''' Field names based on the appearance in the datarow. Used on the filter arguments for the filter parameters.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and EntityId hold the same column name. ToArray lists only Id, so the name appears
        ''' once in the field list.
        ''' </summary>
        Public Const Id As String = "EntityId"
        Public Const EntityId As String = "EntityId"
        Public Const EntityCode As String = "EntityCode"
        Public Const EntityName As String = "EntityName"
        Public Const EntityTypeId As String = "EntityTypeId"
        Public Const Title As String = "Title"
        Public Const FirstNames As String = "FirstNames"
        Public Const Surname As String = "Surname"
        Public Const DateOfBirth As String = "DateOfBirth"
        Public Const GstRegistrationNo As String = "GstRegistrationNo"
        Public Const IrdNo As String = "IrdNo"
        Public Const Salutation As String = "Salutation"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ExchequerCode As String = "ExchequerCode"
        Public Const Email As String = "Email"
        Public Const BctiEmail As String = "BctiEmail"
        ''' <summary>
        ''' The value uses the database casing GSTApplicable, while the constant keeps the
        ''' property's casing.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const ProductionCompanyName As String = "ProductionCompanyName"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Carries the same 19-column select as GetOpenRecordSelect, and both must be changed
        ''' together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  EntityId, EntityCode, EntityName, EntityTypeId, Title, FirstNames, Surname, DateOfBirth, GstRegistrationNo, IrdNo, Salutation, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExchequerCode, Email, BctiEmail, GSTApplicable, ProductionCompanyName FROM [dbo].[Entity]"

        Public Shared Function ToArray() As String()
            ' Lists the 19 names in the same order as the select lists and mDataTableInit.
            ' GetFieldNames and InitDataRow both use this array.
            Return New String() {Id, EntityCode, EntityName, EntityTypeId, Title, FirstNames, Surname, DateOfBirth, GstRegistrationNo, IrdNo, Salutation, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExchequerCode, Email, BctiEmail, GstApplicable, ProductionCompanyName}
        End Function

    End Class

#End Region

End Class

#End Region
