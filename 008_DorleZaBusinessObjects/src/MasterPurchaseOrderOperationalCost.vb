' Maps one row of the MasterPurchaseOrderOperationalCost table (purchase order, cost type, vendor,
' quantity, rate and vendor details) onto a business object whose column properties all read and
' write a single DataRow, mDataRow, shaped by mDataTableInit. On Win and AspDotNet clients, saves,
' deletes, lists and generic operations are handed to mSysArgs.DalvaVanProvider. On any other
' client type the same methods build parameterised SQL and run it through the Data helpers, inside
' mDbTransaction when one was given. Writes use optimistic concurrency: ConcurTimeStamp is read
' back after each insert or update and must still match the stored stamp, keyed by OldId, before
' the next update can change the row. The nested FilterArguments class drives every lookup, list
' and delete, FieldNames holds the shared column list, and the ICharacteristicParent region
' exposes the purchase order as the parent of operational cost characteristics.
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Structures
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract>
Public Class MasterPurchaseOrderOperationalCost : Inherits BaseBusinessClass
    Implements ICharacteristicParent

    ''' <summary>
    ''' DISPLAY_FIELDNAME doubles as the MasterPurchaseOrderId column name: the property, the INSERT
    ''' column list, the save parameter, FilterArguments and FieldNames all use it. FindMember and
    ''' DisplayMember also return it as the lookup and display field, so changing its value affects
    ''' every one of these places at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "MasterPurchaseOrderId"
    Public Const ClassNameToText As String = "Master Purchase Order Operational Cost"
    Public Const TABLE_NAME As String = "[dbo].[MasterPurchaseOrderOperationalCost]"
    ''' <summary>
    ''' Read only by ValidateRecord. While it stays False, a Quantity of 0 fails validation, so a
    ''' caller that must store a zero-quantity cost sets it to True before saving.
    ''' </summary>
    Public SkipZeroQuantityValidation As Boolean = False
    ''' <summary>
    ''' Caches for the MasterPurchaseOrder, SundryCostType and Vendor properties. Each is created on
    ''' first access in this object's transaction and is reset or reopened whenever its ID stops
    ''' matching the corresponding foreign key column.
    ''' </summary>
    Private _masterPurchaseOrder As MasterPurchaseOrder
    Private _sundryCostType As SundryCostType
    Private _vendor As Vendor

#Region "When Objects within one or more classes ignore all uniqueness tests then test individually. - Get_Save Routine"
    Public SkipDbUniquesness As Boolean
#End Region

    ''' <summary>
    ''' Text that ValidateRecordUsingDatabase adds under the ConcurTimeStamp field when the stored
    ''' stamp no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Query used only by ListAsDataTable on the database tier. It returns just the key and
    ''' MasterPurchaseOrderId aliased as [Master Purchase Order], and LIST_SQL_ORDER_BY is added
    ''' after the WHERE clause built from the filter.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MasterPurchaseOrderOperationalCostId, MasterPurchaseOrderId As [Master Purchase Order] FROM [dbo].[MasterPurchaseOrderOperationalCost]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MasterPurchaseOrderId"

    ''' <summary>
    ''' Gives base code a filter of this class's nested FilterArguments type, whose constructor
    ''' already registers the default DeletedDate parameter for this table.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property named in a filter expression into its column. Every listed name maps
    ''' to itself except two: ID becomes MasterPurchaseOrderOperationalCostId, and GstApplicable
    ''' becomes GSTApplicable. Any other member, such as the MasterPurchaseOrder, SundryCostType or
    ''' Vendor object properties, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "MasterPurchaseOrderOperationalCostId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "SundryCostTypeId"
                Return "SundryCostTypeId"
            Case "Quantity"
                Return "Quantity"
            Case "Rate"
                Return "Rate"
            Case "GstApplicable"
                Return "GSTApplicable"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "VendorId"
                Return "VendorId"
            Case "VendorNumber"
                Return "VendorNumber"
            Case "VendorDueDate"
                Return "VendorDueDate"
            Case "VendorRate"
                Return "VendorRate"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns a string that represents the current object.
    ''' </summary>
    ''' <returns>A string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The key fields that uniquely identify this object. Used when display objects on a screen and in error messages.
    ''' This is often an aggregate of several fields.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            With New StringBuilder
                If .Length > 0 Then .Append(", ")
                ' The description is the MasterPurchaseOrderId alone. A row attached to purchase
                ' order 42 describes itself as "42", and ToString returns the same text, so two
                ' costs on one order share a description.
                .Append(Me.MasterPurchaseOrderId.ToString)
                Return .ToString
            End With
        End Get
    End Property

	Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember name the identity column, while FindMember and
    ''' DisplayMember name the purchase order column. Bound lists therefore carry the cost row's key
    ''' as the value and the purchase order id as the text.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "MasterPurchaseOrderOperationalCostId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "MasterPurchaseOrderOperationalCostId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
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
	''' The getter maps DBNull to 0. A key of 0 marks a record as new in the RecordData setter and
	''' is refused by OpenRecord and DeleteRecord. The setter stores DBNull for both Nothing and
	''' DBNull.
	''' </summary>
	Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("MasterPurchaseOrderOperationalCostId")) Then
                Return 0
            Else
                Return mDataRow("MasterPurchaseOrderOperationalCostId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("MasterPurchaseOrderOperationalCostId") = DBNull.Value
            Else
                mDataRow("MasterPurchaseOrderOperationalCostId") = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Master Purchase Order")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "MasterPurchaseOrderId")> _
    <Required(ErrorMessage:="Master Purchase Order is required")> _
    <UIHint("DDLMasterPurchaseOrders")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property MasterPurchaseOrderId() As Integer
        Get
            ' Returns the column as stored. A row built from mDataTableInit starts at -1, which
            ' the MasterPurchaseOrder property reads as no purchase order chosen and answers with
            ' a blank object from AddNew.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
	
    ''' <summary>
    ''' On first use, creates a MasterPurchaseOrder with this object's mSysArgs and transaction and
    ''' calls AddNew on it. Each later read compares its ID with MasterPurchaseOrderId. If they
    ''' differ, -1 resets the object with AddNew and any other value reopens it with OpenRecord; for
    ''' example, after MasterPurchaseOrderId changes from 42 to 43, the next read opens record 43. A
    ''' failed open clears the cache before throwing ApplicationException, so the next read starts
    ''' from a new object.
    ''' </summary>
    Public ReadOnly Property MasterPurchaseOrder As MasterPurchaseOrder
        Get
            If _masterPurchaseOrder Is Nothing Then
                _masterPurchaseOrder = New MasterPurchaseOrder(MyBase.mSysArgs, mDbTransaction)
                _masterPurchaseOrder.AddNew()
            End If
            With _masterPurchaseOrder
                If CInt(.ID) <> MasterPurchaseOrderId Then
                    If MasterPurchaseOrderId = -1 Then
                        .AddNew()
                    Else
                        Dim iResult As IMethodResult = .OpenRecord(MasterPurchaseOrderId)
                        If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _masterPurchaseOrder = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _masterPurchaseOrder
        End Get
    End Property

    <System.ComponentModel.DisplayName("Operational Cost Type")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "SundryCostTypeId")> _
    <Required(ErrorMessage:="Operational Cost Type is required")> _
    <UIHint("DDLSundryCostTypes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property SundryCostTypeId() As Integer
        Get
            Return mDataRow("SundryCostTypeId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SundryCostTypeId") = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Same caching and reopen rules as MasterPurchaseOrder, keyed on SundryCostTypeId. A value of
    ''' -1 gives a blank SundryCostType, and any other id that differs from the cached object's ID
    ''' is opened. An open failure drops the cache and throws ApplicationException carrying the
    ''' callee's error text.
    ''' </summary>
    Public ReadOnly Property SundryCostType As SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                _sundryCostType = New SundryCostType(MyBase.mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType
                If CInt(.ID) <> SundryCostTypeId Then
                    If SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim iResult As IMethodResult = .OpenRecord(SundryCostTypeId)
                        If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _sundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sundryCostType
        End Get
    End Property

    <System.ComponentModel.DisplayName("Quantity")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "Quantity")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Decimal
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Quantity") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Rate")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "Rate")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Rate") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("GSTApplicable")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "GSTApplicable")> _
    <UIHint("CheckBox")> _
    Public Property GstApplicable() As Boolean
        Get
            Return mDataRow("GSTApplicable")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("GSTApplicable") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            ' The setter keeps RecordIsDeleted in step with the date. DateTime.MinValue, such as
            ' an unset DateTime, is first replaced by Constants.EmptyDateValue, and the record
            ' counts as deleted only when the stored value differs from EmptyDateValue. Assigning
            ' EmptyDateValue, as ReActivateRecord does, therefore marks the row live again.
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no column default, so the row can hold DBNull; Nothing is then
            ' returned, which for a DateTime is DateTime.MinValue. AddNew sets it and loads bring
            ' it from the table, but the INSERT built here does not list it and no save parameter
            ' carries it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

	<System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for DBNull, as on a row that has never been saved. After each
            ' successful save the stamp is replaced from the @ConcurTimeStamp output parameter,
            ' and it goes back as the InputOutput value of the next UPDATE, which only matches
            ' while the database stamp is unchanged.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value() As Byte)
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Vendor")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "VendorId")> _
    <Required(ErrorMessage:="Vendor is required")> _
    <UIHint("DDLVendors")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property VendorId() As Integer
        Get
            Return mDataRow("VendorId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("VendorId") = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Same caching and reopen rules as MasterPurchaseOrder, keyed on VendorId. A value of -1
    ''' yields a blank Vendor, any other differing id is opened, and a failed open clears _vendor
    ''' and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property Vendor As Vendor
        Get
            If _vendor Is Nothing Then
                _vendor = New Vendor(MyBase.mSysArgs, mDbTransaction)
                _vendor.AddNew()
            End If
            With _vendor
                If CInt(.ID) <> VendorId Then
                    If VendorId = -1 Then
                        .AddNew()
                    Else
                        Dim iResult As IMethodResult = .OpenRecord(VendorId)
                        If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _vendor = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _vendor
        End Get
    End Property

    <System.ComponentModel.DisplayName("Vendor Number")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "VendorNumber")> _
    <StringLength(50)> _
    Public Property VendorNumber() As String
        Get
            Return mDataRow("VendorNumber")
        End Get
        Set(ByVal Value As String)
            ' Surrounding spaces are stripped on assignment, so " V-12 " is stored and saved as
            ' "V-12". Trim also turns Nothing into an empty string.
            mDataRow("VendorNumber") = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Vendor Due Date")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "VendorDueDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property VendorDueDate() As DateTime
        Get
            Return mDataRow("VendorDueDate")
        End Get
        Set(ByVal Value As DateTime)
            mDataRow("VendorDueDate") = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Vendor Rate")> _
    <RadPropertyKey("[dbo].[MasterPurchaseOrderOperationalCost]", "VendorRate")> _
    <StringLength(12)> _
    Public Property VendorRate() As Decimal
        Get
            Return mDataRow("VendorRate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("VendorRate") = Value
        End Set
    End Property


    ''' <summary>
    ''' Flags object as new record and ensures that a new record will be added when calling save method. Does not
    ''' clear any data in control instance variables.
    ''' </summary>
    ''' <remarks>Sets the id property to the system value and initial values</remarks>
    Public Overrides Sub AddNew()
    	' Marks the object new and resets OldId to 0, so a later SaveRecord inserts instead of
    	' updating. mDataRow is replaced by a new row from CreateDataRow. The cached
    	' MasterPurchaseOrder, SundryCostType and Vendor objects are kept and are realigned on
    	' their next read because their IDs are compared again. DeletedDate is set to
    	' EmptyDateValue, so the new record counts as not deleted.
    	mbIsNew = True
        OldId = 0  ' Ensures caption is value from UniqueDescription
        RecordIsDeleted = False

        ' Preset any data that has a relationship to an dimension control
        mDataRow = CreateDataRow()

        ' Preset any data that has a property key tag
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Clones the existing record that has been opened, ensures that a new record will be added when calling save method.
    ''' Then abandons the cloned values, including the primary key value.
    ''' </summary>
    ''' <remarks>Sets the id to the system value and then allows the balance of the properties to be set.</remarks>
    Public Overrides Sub Clone()
    	' Keeps every loaded value but turns the object into an unsaved copy. mbIsNew makes
    	' SaveRecord choose the INSERT, the key is zeroed, and OldId 0 detaches the copy from the
    	' source row for concurrency checks. Unlike AddNew, CreatedDateTime, DeletedDate and
    	' ConcurTimeStamp stay as loaded. Because the INSERT sends DeletedDate, a clone of a
    	' deleted row is inserted carrying that deleted date.
    	mbIsNew = True
        OldId = 0  ' Ensures caption is value from UniqueDescription
    	mDataRow("MasterPurchaseOrderOperationalCostId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value becomes an equality filter on the key
    ''' column, set after the filter's parameters are cleared, and the filter overload of
    ''' RecordExists runs the check.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
			Return False
        End If
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("="c) = value
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance on the same mSysArgs and transaction supplies a blank row with the
        ' mDataTableInit schema. The base overload then works on the passed row with that template
        ' and the FieldNames.ToArray column list.
        Dim datTable As MasterPurchaseOrderOperationalCost = New MasterPurchaseOrderOperationalCost(MyBase.mSysArgs, MyBase.mDbTransaction)
        InitDataRow(dataRow, datTable.mDataTable.NewRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Given the unique value of the passed argument, select the id value for the record where the argument value matches
    ''' </summary>
    ''' <param name="value">String. Unique value</param>
    ''' <returns>Integer.  Id value (Primary Key Value) of the record.  If not found, the value of Constants.InvalidValueForID is returned.</returns>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns an Array containing the field names for all of the fields we cover
    ''' </summary>
    ''' <returns>String Array</returns>
    Public Overrides Function GetFieldNames() As String()
        ' Returns the 13 table columns in mDataTableInit order, without the Id alias or the
        ' OpenRecordSelect text.
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Performs a SELECT lookup on the database for the given record identifier that is being attempted to open. If it exists,
    ''' the record is opened and the fields are populated into the class. If the record does not exist, we return failure.
    ''' </summary>
    ''' <param name="value">Object. Value to lookup and attempt to open.</param>
    ''' <returns>IMethodResult</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A value of 0, the key of an unsaved row, returns Failure without touching the database.
        ' Because of CInt, a value that cannot convert to Integer throws instead of returning a
        ' result. Otherwise the key becomes an equality filter and OpenRecordByFilterArguments
        ' loads the matching row.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        Dim filterArgs As MasterPurchaseOrderOperationalCost.FilterArguments = New MasterPurchaseOrderOperationalCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("="c) = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Saves the record to the database. 
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the record to the database. 
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The event action is fixed before anything is saved, because mbIsNew is cleared on
        ' success: Add for a new object, Update otherwise. The same value goes to Broadcast on the
        ' provider path and to SaveRecordAudit and Broadcast on the database path.
        Dim iResult As IMethodResult = New MethodResult

        Dim xAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            xAction = IObjectEvents.zalbeRexAction.Add
        Else
            xAction = IObjectEvents.zalbeRexAction.Update
        End If
        ' Win and AspDotNet clients hand the work to DalvaVanProvider. The SQL in the Case Else
        ' branch runs only on the other tier.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.AspDotNet
                Dim result As New MethodResult
                ' The provider receives the whole object and fills result.ErrorMessage on failure.
                ' On success this branch only raises the event; it changes neither mbIsNew nor
                ' OldId itself.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(xAction, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return result
            Case Else
                ' Initialise properties
                ReOpenRequired = False

                ' Field rules run first, then ValidateRecordUsingDatabase appends the time-stamp
                ' check to the same list, so one failed save can report both a missing vendor and
                ' a stale stamp. Any error stops the save before SQL is sent. With no errors and
                ' no changes, the call returns Success without writing.
                Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()
                Me.ValidateRecordUsingDatabase(errorList)

                If errorList.Count > 0 Then
                    Return New MethodResult(errorList)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else

                    Try

                        ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and adds
                        ' every column parameter plus the ReturnId and ConcurTimeStamp outputs.
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Zero affected rows means the UPDATE found no row with OldId and the held
                        ' ConcurTimeStamp, for example because another user saved first.
                        ' ReOpenRequired tells the caller to reload. Nothing after this point
                        ' runs, so the local stamp, OldId and mbIsNew stay as they were.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ZeroRecordsAffected)
                        End If

                        If mbIsNew Then
                            ' For an insert, the identity produced by SCOPE_IDENTITY in the same
                            ' batch comes back through the ReturnId output parameter and becomes
                            ' this object's key.
                            mDataRow("MasterPurchaseOrderOperationalCostId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If

                        If "ConcurTimeStamp".Length > 0 Then
                            ' The stamp the database now holds replaces the local one. Without
                            ' this, the next UPDATE would send the pre-save stamp and affect zero
                            ' rows.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If

                        ' Order matters here: audit first, then AcceptChanges so the row reports
                        ' no pending changes, then OldId takes the saved key so the next UPDATE
                        ' and IsTimeStampCurrent target this row, and finally mbIsNew is cleared
                        ' so the next save is an update. An exception anywhere in the Try is
                        ' returned as a failed MethodResult rather than thrown.
                        SaveRecordAudit(xAction)

                        mDataRow.AcceptChanges()

                        If broadCastEvents Then Broadcast(xAction, ID)
                        OldId = Me.ID
                        mbIsNew = False
                        iResult.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        iResult = New MethodResult("Error Saving Master Purchase Order Operational Cost", ex)
                    End Try

                    Return iResult

                End If

        End Select

    End Function

	''' <summary>
	''' On Win and AspDotNet both value lists go to the provider. Otherwise parentId is converted to
	''' Integer and the checked values are walked first. Whenever RecordExists reports no match for
	''' the filter, this object is reset with AddNew and saved without broadcasting, and the first
	''' failed save is returned at once.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.AspDotNet
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return result
            Case Else
		        Dim iUniqueParentId As Integer, filterArgs As FilterArguments, i As Integer

                iUniqueParentId = parentId
                filterArgs = New FilterArguments
                With filterArgs
                    For i = 0 To checkedValues.Length - 1
                        Dim __id As Integer = CInt(checkedValues(i))
                        ' Create Parameters
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            ' Create Record and Save
                            Me.AddNew()
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next i

                    For i = 0 To unCheckedValues.Length - 1
                        Dim __id As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        ' Each unchecked value becomes a key filter, and an existing row is
                        ' removed through DeleteRecordsByFilterArguments with events off and
                        ' warnings ignored. EnforceDelete is set to True and this method does not
                        ' reset it, so later deletes through this instance, including
                        ' GetDeleteFilterArguments, see it as True.
                        .Id("=") = __id
                        If RecordExists(filterArgs) Then
                            ' Ensure there are no incoming links to the record...
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next i
                End With

                ' Reached only when every save and delete succeeded. An earlier failure returns
                ' the first failing result, and values processed before it stay saved or deleted.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder

        ' The column list and the VALUES list below must stay in the same order, and each @ name
        ' must match a parameter added in SaveRecordDbCommandCreateAddParameters. The key,
        ' CreatedDateTime and ConcurTimeStamp are not inserted from this object.
        sql.Append("INSERT INTO [dbo].[MasterPurchaseOrderOperationalCost](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", SundryCostTypeId")
        sql.Append(", Quantity")
        sql.Append(", Rate")
        sql.Append(", GSTApplicable")
        sql.Append(", DeletedDate")
        sql.Append(", VendorId")
        sql.Append(", VendorNumber")
        sql.Append(", VendorDueDate")
        sql.Append(", VendorRate")
        sql.Append(") VALUES(")
        sql.Append(" @MasterPurchaseOrderId")
        sql.Append(", @SundryCostTypeId")
        sql.Append(", @Quantity")
        sql.Append(", @Rate")
        sql.Append(", @GSTApplicable")
        sql.Append(", @DeletedDate")
        sql.Append(", @VendorId")
        sql.Append(", @VendorNumber")
        sql.Append(", @VendorDueDate")
        sql.Append(", @VendorRate")
        ' The trailing SELECT runs in the same batch. SCOPE_IDENTITY returns the key just created
        ' in this scope, and that row's ConcurTimeStamp is read into the output parameter, so the
        ' new object can be updated later without a stale stamp.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderOperationalCost] WHERE MasterPurchaseOrderOperationalCostId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder

        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE needs both the old
        ' key and the held stamp, so if another user saved in between, no row changes and
        ' SaveRecord returns ZeroRecordsAffected. The follow-up SELECT returns the new stamp and
        ' copies @WhereId into @ReturnId.
        Sql.Append("UPDATE [dbo].[MasterPurchaseOrderOperationalCost] SET ")
        Sql.Append(SaveRecordUpdateSQLGet())
		Sql.Append(" WHERE MasterPurchaseOrderOperationalCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        Sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MasterPurchaseOrderOperationalCost] WHERE MasterPurchaseOrderOperationalCostId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(Sql.ToString)

		' @WhereId is OldId, the key the object was loaded or last saved with, not the current ID
		' column. A changed ID in mDataRow therefore still updates the row that was loaded.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Each parameter is named after its column, which the @ names in the INSERT text rely on,
        ' and takes its value through the property, so DeletedDate and VendorDueDate go out as
        ' DateTime values and VendorNumber as already trimmed.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, MasterPurchaseOrderId)
        myDb.AddInParameter(myDbCommand, "SundryCostTypeId", DbType.Int32, SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "VendorId", DbType.Int32, VendorId)
        myDb.AddInParameter(myDbCommand, "VendorNumber", DbType.String, VendorNumber)
        myDb.AddInParameter(myDbCommand, "VendorDueDate", DbType.DateTime, VendorDueDate)
        myDb.AddInParameter(myDbCommand, "VendorRate", DbType.Decimal, VendorRate)

        Dim timeStampParameter As System.Data.SqlClient.SqlParameter
        ' The stamp parameter is added through SqlClient directly, so the command must be a
        ' SqlCommand or the CType throws InvalidCastException. On insert it is output only and
        ' receives the new row's stamp. On update it carries the held stamp into the WHERE clause
        ' and receives the new one back.
        timeStampParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        ' ReturnId is filled by both the INSERT and UPDATE batches, but SaveRecord reads it only
        ' after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Validates the record content to ensure all information is provided and has passed all business rules as laid out in our data dictionary
    ''' </summary>
    ''' <returns>List of validation results, each giving the name of the field and the reason it has failed a business rule.</returns>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' A zero in any of the three foreign keys fails validation. Quantity = Nothing compares
        ' against the Decimal default, so a quantity of 0 is rejected while 0.5 or -1 passes,
        ' unless SkipZeroQuantityValidation is True. Rate, GstApplicable and the vendor detail
        ' fields are not checked here.
        Dim errors As New List(Of IValidateRecordResult)
        If MasterPurchaseOrderId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Master Purchase Order must be specified."))
        If SundryCostTypeId = 0 Then errors.Add(New ValidateRecordResult("SundryCostTypeId", "Operational Cost Type must be specified."))
        If VendorId = 0 Then errors.Add(New ValidateRecordResult("VendorId", "Vendor must be specified."))
        If Not SkipZeroQuantityValidation AndAlso Quantity = Nothing Then errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Costs one database lookup per save through IsTimeStampCurrent. Being Overridable, a
        ' derived class can append further database-backed checks to the same list.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        ' Looks for the row by OldId together with the held ConcurTimeStamp, and the base overload
        ' decides from that filter whether the stamp still matches. Using OldId rather than ID
        ' keeps the check on the row that was loaded.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("="c) = OldId
	        .ConcurTimeStamp("="c) = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function


    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' A zero key is refused before any tier is chosen. On Win and AspDotNet the provider
        ' deletes, receiving this object's EnforceDelete, and the event is raised here only on
        ' success.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where MasterPurchaseOrderOperationalCostId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.AspDotNet
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return result
            Case Else
                Try

                    ' OpenRecord loads the target row into this object, and its failure, for
                    ' example an unknown key, is returned unchanged.
                    Dim iResult As IMethodResult = OpenRecord(value)

                    If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iResult

                    ElseIf DeletedDate < MyBase.mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        'can't delete this record (it could be enforced deleted if not for this line).
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    End If

                    ' If the loaded DeletedDate is earlier than the server date and EnforceDelete
                    ' is False, the method has already returned Success without deleting.
                    ' Otherwise DeleteRecordOK runs with warnings ignored, which on this tier sets
                    ' EnforceDelete to True, then DeleteChildren runs. A failure from either stops
                    ' before the DELETE.
                    iResult = DeleteRecordOK(value, True)

                    If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iResult
                    End If

                    iResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iResult
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("="c) = value
                    End With
                    ' The DELETE comes from the base CreateDeleteDbCommand, using a filter holding
                    ' only the key after its parameters were cleared. RecordIsDeleted, the audit
                    ' and the optional broadcast follow the statement.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SqlException number 547 gets a message built by
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage from the server text.
                    ' Any other exception is wrapped with a generic delete message. Either way the
                    ' exception travels inside the result and is not rethrown.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        ' Matched
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Master Purchase Order Operational Cost' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Starts from a Failure result whose ErrorMessage and WarningMessage the provider fills on Win
    ''' and AspDotNet. On other clients no checks run here: EnforceDelete is switched on, and the
    ''' result is Success unless ErrorMessage already has text, or, when warnings are not ignored,
    ''' WarningMessage has text. DeleteRecord calls it with ignoreWarnings True.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.AspDotNet
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result
            Case Else
                Dim classname As String = ClassNameAsWords

                EnforceDelete = True
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The base overload receives a new instance built from mSysArgs alone, without this
        ' object's transaction, so this object's loaded row and EnforceDelete are not used for the
        ' batch.
        Return DeleteRecordsByIds(New MasterPurchaseOrderOperationalCost(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        ' Uses a new FilterArguments, which carries only the default DeletedDate parameter from
        ' its constructor, with events off and warnings not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            ' No child tables are handled here, so DeleteRecord goes straight on to its own
            ' DELETE.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Master Purchase Order Operational Cost", ex)
        End Try
    End Function

    'Setups for Deleting records
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' Returns a FilterArguments object set up for use in deleting records
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            ' Remove the standard deleted date parameter when enforcing deleted records
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    'Deleting Data
    Public Function DeleteRecordsByMasterPurchaseOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        ' The three DeleteRecordsBy methods share one pattern. The filter from
        ' GetDeleteFilterArguments gains one equality on a foreign key, and
        ' DeleteRecordsByFilterArguments removes every match; for example,
        ' DeleteRecordsByVendorId(7, ...) targets all cost rows for vendor 7 on any purchase
        ' order.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.MasterPurchaseOrderId("="c) = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SundryCostTypeId("="c) = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByVendorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.VendorId("="c) = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'If this table does not have a deleted date field, then skip the rest of this sub.
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance in the same transaction does the work, leaving this object's row
        ' unchanged. A failure to open or save throws InvalidOperationException with the callee's
        ' message instead of returning a result.
        Dim datMasterPurchaseOrderOperationalCost As New MasterPurchaseOrderOperationalCost(Me.mSysArgs, mDbTransaction)

        Dim methResult As IMethodResult = datMasterPurchaseOrderOperationalCost.OpenRecord(value)
        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(methResult.ErrorMessage)
        End If

        ' Read before DeletedDate is cleared, then moved back one minute: a DeletedDate of 14:05
        ' is passed to ReActivateChildRecords as 14:04.
        Dim originalDeletedDate As DateTime = datMasterPurchaseOrderOperationalCost.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter
        ' before SaveRecord writes the row.
        datMasterPurchaseOrderOperationalCost.DeletedDate = Constants.EmptyDateValue
        methResult = datMasterPurchaseOrderOperationalCost.SaveRecord()
        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(methResult.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

    ' Control functions for lists and comboboxes
    Public Function MasterPurchaseOrderOperationalCosts() As IQueryable(Of MasterPurchaseOrderOperationalCost)
        ' The public overload passes a new FilterArguments, so only its default DeletedDate
        ' parameter applies.
        Return MasterPurchaseOrderOperationalCosts(New MasterPurchaseOrderOperationalCost.FilterArguments)
    End Function

    ''' <summary>
    ''' There is no ClientType branch, so this query runs directly on whichever tier calls it. The
    ''' WHERE comes from filterArgs inside Data.CreateCommand, with iWhere passed empty. Each row
    ''' becomes its own instance on this transaction through OpenRecordByDataRow. Because the array
    ''' is wrapped with AsQueryable, LINQ applied to the result runs in memory, not as SQL.
    ''' </summary>
    Private Function MasterPurchaseOrderOperationalCosts(ByVal filterArgs As IFilterArguments) As IQueryable(Of MasterPurchaseOrderOperationalCost)

        Dim objList As New List(Of MasterPurchaseOrderOperationalCost)

        Const SQL As String = "SELECT  MasterPurchaseOrderOperationalCostId, MasterPurchaseOrderId, SundryCostTypeId, Quantity, Rate, GSTApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, VendorNumber, VendorDueDate, VendorRate FROM [dbo].[MasterPurchaseOrderOperationalCost]"
        Dim iWhere As String = String.Empty

        Dim datTable As DataTable
        Using dbCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, iWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
		Dim obj As MasterPurchaseOrderOperationalCost
        For Each datRow As DataRow In datTable.Rows
            obj = New MasterPurchaseOrderOperationalCost(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            objList.Add(obj)
        Next

        Return objList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return Me.ListAsDataTable(New MasterPurchaseOrderOperationalCost.FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Set the Select, Where and OrderBy clauses in this method. Then call the ListAsDataTable function below to 
        ' execute the list. This provides the hook for the children to override the  ListAsDataTable function below
        ' on the client tier, while still enabling common parameterised SELECT statements to be produced via this 
        ' function on either tier.
        Dim sql As String, sqlOrderBy As String, sqlGroupBy As String, sqlWhate_ver As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.AspDotNet
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' On the database tier only an empty OptionalStringArgument is supported; any
                ' other value throws NotImplementedException before a query is built. The WHERE
                ' from Data.CreateWhereFromArrayList is then combined with LIST_SQL and its ORDER
                ' BY by Data.CreateCommand.
                Select Case filterArgs.OptionalStringArgument
                    Case String.Empty
                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""

                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                End Select

                sqlWhate_ver = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhate_ver, sqlOrderBy, sqlGroupBy)

                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New MasterPurchaseOrderOperationalCost.FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Set the Select, Where and OrderBy clauses in this method. Then call the FetchListForComboControl function below to 
        ' execute the list. This provides the hook for the children to override the  FetchListForComboControl function below
        ' on the client tier, while still enabling common parameterised SELECT statements to be produced via this 
        ' function on either tier.
        Dim sql As String, sqlOrderBy As String, sqlGroupBy As String, sqlWhate_ver As String

        ' Unlike ListAsDataTable, no ClientType branch appears here: the SQL is built on every
        ' tier, and the base overload with the SQL parts runs it. The LEFT OUTER JOIN keeps cost
        ' rows whose purchase order row is missing, with a NULL [Master Purchase Order], and the
        ' list is sorted by purchase order number.
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sqlGroupBy = ""   ' Mandatory if there are aggregate functions in the SELECT Clause... MAX(field1) ...
                sqlOrderBy = ""  ' Column cannot be in the Order By clause if it is not reproduced in the Group By clause.
                sql = "SELECT  [dbo].[MasterPurchaseOrderOperationalCost].MasterPurchaseOrderOperationalCostId As [ID], [dbo].[MasterPurchaseOrder].MasterPurchaseOrderNumber AS [Master Purchase Order] FROM [dbo].[MasterPurchaseOrderOperationalCost]  LEFT OUTER JOIN [dbo].[MasterPurchaseOrder] ON [dbo].[MasterPurchaseOrderOperationalCost].MasterPurchaseOrderId = [dbo].[MasterPurchaseOrder].MasterPurchaseOrderId"
                sqlOrderBy = " ORDER BY dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber ASC"

            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        sqlWhate_ver = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, sqlWhate_ver, sqlOrderBy, sqlGroupBy)

    End Function

    ''' <summary>
    ''' Starts from an empty field list, which GetMappedFieldNames maps;
    ''' Data.IsRecordUniqueInDataTable then tests the row against datTable on the resulting names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames As String() = New String() {}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        ' An empty ORDER BY string is passed on, leaving the order to the base FetchList.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' Nothing is replaced by a new FilterArguments, which brings the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sql As String, sqlOrderBy As String, sqlWhate_ver As String

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sql = "SELECT [dbo].[MasterPurchaseOrderOperationalCost].MasterPurchaseOrderOperationalCostId AS [ID], dbo.MasterPurchaseOrder.MasterPurchaseOrderId, dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber AS [Master Purchase Order], dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Operational Cost Type], [dbo].[MasterPurchaseOrderOperationalCost].Quantity AS [Quantity], [dbo].[MasterPurchaseOrderOperationalCost].Rate AS [Rate], [dbo].[MasterPurchaseOrderOperationalCost].GSTApplicable AS [GSTApplicable], [dbo].[MasterPurchaseOrderOperationalCost].DeletedDate AS [Deleted Date], [dbo].[MasterPurchaseOrderOperationalCost].ConcurTimeStamp AS [Concur Time Stamp], dbo.Vendor.VendorId, dbo.Vendor.VendorDescription AS [Vendor], [dbo].[MasterPurchaseOrderOperationalCost].VendorNumber AS [Vendor Number], [dbo].[MasterPurchaseOrderOperationalCost].VendorDueDate AS [Vendor Due Date], [dbo].[MasterPurchaseOrderOperationalCost].VendorRate AS [Vendor Rate] FROM [dbo].[MasterPurchaseOrderOperationalCost]  INNER JOIN dbo.MasterPurchaseOrder ON [dbo].[MasterPurchaseOrderOperationalCost].[MasterPurchaseOrderId] = dbo.MasterPurchaseOrder.[MasterPurchaseOrderId] INNER JOIN dbo.SundryCostType ON [dbo].[MasterPurchaseOrderOperationalCost].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId] INNER JOIN dbo.Vendor ON [dbo].[MasterPurchaseOrderOperationalCost].[VendorId] = dbo.Vendor.[VendorId]"
                sqlOrderBy = "" 'OrderBy sqlOrderBy  above provided by the calling function.
                ' The query handed to FetchList uses INNER JOINs to MasterPurchaseOrder,
                ' SundryCostType, ChargeMethod (through the cost type) and Vendor, so a cost row
                ' drops out if any of those rows is missing. [Total] is Quantity times Rate per
                ' row, for example 3 × 12.50 = 37.50; VendorRate plays no part in it.
                sql = "SELECT [dbo].[MasterPurchaseOrderOperationalCost].MasterPurchaseOrderOperationalCostId AS [ID], dbo.MasterPurchaseOrder.MasterPurchaseOrderId, dbo.MasterPurchaseOrder.MasterPurchaseOrderNumber AS [Master Purchase Order], dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Operational Cost Type], dbo.ChargeMethod.ChargeMethodDescription AS [Charge Method], [dbo].[MasterPurchaseOrderOperationalCost].Quantity AS [Quantity], [dbo].[MasterPurchaseOrderOperationalCost].Rate AS [Rate], [dbo].[MasterPurchaseOrderOperationalCost].GSTApplicable AS [GSTApplicable], [dbo].[MasterPurchaseOrderOperationalCost].DeletedDate AS [Deleted Date], [dbo].[MasterPurchaseOrderOperationalCost].ConcurTimeStamp AS [Concur Time Stamp], dbo.Vendor.VendorId, dbo.Vendor.VendorDescription AS [Vendor], [dbo].[MasterPurchaseOrderOperationalCost].VendorNumber AS [Vendor Number], [dbo].[MasterPurchaseOrderOperationalCost].VendorDueDate AS [Vendor Due Date], [dbo].[MasterPurchaseOrderOperationalCost].VendorRate AS [Vendor Rate], [dbo].[MasterPurchaseOrderOperationalCost].Quantity * [dbo].[MasterPurchaseOrderOperationalCost].Rate AS [Total] FROM [dbo].[MasterPurchaseOrderOperationalCost]  INNER JOIN dbo.MasterPurchaseOrder ON [dbo].[MasterPurchaseOrderOperationalCost].[MasterPurchaseOrderId] = dbo.MasterPurchaseOrder.[MasterPurchaseOrderId] INNER JOIN dbo.SundryCostType ON [dbo].[MasterPurchaseOrderOperationalCost].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId] INNER JOIN dbo.ChargeMethod ON [dbo].[SundryCostType].[ChargeMethodID] = dbo.ChargeMethod.[ChargeMethodID] INNER JOIN dbo.Vendor ON [dbo].[MasterPurchaseOrderOperationalCost].[VendorId] = dbo.Vendor.[VendorId]"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhate_ver = Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql from the caller and the empty sqlOrderBy both go to the base overload
        ' together with the WHERE from the filter.
        Return FetchList(filterArgs, sql, sqlWhate_ver, orderBySql, sqlOrderBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.AspDotNet
                ' On the database tier no fetch name is recognised, so every call throws
                ' NotImplementedException naming the fetch and the type.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.AspDotNet
                ' On the database tier every method name is rejected: errmsg is set and False is
                ' returned, with no exception.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Win, ISystemArguments.ClientTypeIndex.AspDotNet
                ' Same rule for the DataSet overload: the provider handles Win and AspDotNet, and
                ' any other tier sets errMsg and returns False.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ' Control functions for grids
    Public Function ListAsMasterPurchaseOrderOperationalCosts() As List(Of MasterPurchaseOrderOperationalCost)

        ' Unlike MasterPurchaseOrderOperationalCosts(), which passes a new FilterArguments, this
        ' passes Nothing, so no default DeletedDate parameter is set up here.
        Return ListAsMasterPurchaseOrderOperationalCosts(Nothing)

    End Function
    Private Function ListAsMasterPurchaseOrderOperationalCosts(ByVal filterArgs As IFilterArguments) As List(Of MasterPurchaseOrderOperationalCost)

        ' Same load as MasterPurchaseOrderOperationalCosts(filter), but it returns the List
        ' itself, so grid callers can add or remove items.
        Dim objList As New List(Of MasterPurchaseOrderOperationalCost)

        Const SQL As String = "SELECT  MasterPurchaseOrderOperationalCostId, MasterPurchaseOrderId, SundryCostTypeId, Quantity, Rate, GSTApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, VendorNumber, VendorDueDate, VendorRate FROM [dbo].[MasterPurchaseOrderOperationalCost]"
        Dim iWhere As String = String.Empty

        Dim datTable As DataTable
        Using dbCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, iWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
		Dim obj As MasterPurchaseOrderOperationalCost
        For Each datRow As DataRow In datTable.Rows
            obj = New MasterPurchaseOrderOperationalCost(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            objList.Add(obj)
        Next

        Return objList

    End Function

    Public Function ListAsMasterPurchaseOrderOperationalCostsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) _
	As List(Of MasterPurchaseOrderOperationalCost)

        Dim objList As New List(Of MasterPurchaseOrderOperationalCost)
        ' FetchListWithProperties fetches only the columns named in propertyList for rows matching
        ' filterArgs, and each row is then turned into an instance with OpenRecordByDataRow.
        Dim dt As DataTable = FetchListWithProperties(filterArgs, propertyList)
		
		Dim obj As MasterPurchaseOrderOperationalCost
        For Each datRow As DataRow In dt.Rows
            obj = New MasterPurchaseOrderOperationalCost(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            objList.Add(obj)
        Next

        Return objList

    End Function

    'Control functions for lists and comboboxes with filter parameters
    Public Function MasterPurchaseOrderOperationalCostsByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MasterPurchaseOrderOperationalCost)
        ' The helpers in this group pair an equality on MasterPurchaseOrderId with DeletedDate >=
        ' deletedDate, so (42, d) keeps rows of purchase order 42 whose DeletedDate is d or later.
        ' The four variants differ only in the loader: IQueryable of objects, ListAsDataTable's
        ' two-column table, a List of objects, or the combo table.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
	    filterArgs.MasterPurchaseOrderId("="c) = value
        Return MasterPurchaseOrderOperationalCosts(filterArgs)
    End Function

    Public Function ListAsDataTableByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MasterPurchaseOrderId("="c) = value
        ' Goes through ListAsDataTable, so Win and AspDotNet clients are served by the provider,
        ' and the database tier returns only the key and purchase order columns.
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMasterPurchaseOrderOperationalCostsByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of MasterPurchaseOrderOperationalCost)
        Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
	    filterArgs.MasterPurchaseOrderId("="c) = value
        Return ListAsMasterPurchaseOrderOperationalCosts(filterArgs)
    End Function

    Public Function FetchListForComboControlByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MasterPurchaseOrderId("="c) = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function MasterPurchaseOrderOperationalCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MasterPurchaseOrderOperationalCost)
        ' Same pairing keyed on SundryCostTypeId: rows of one operational cost type across all
        ' purchase orders and vendors.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId("="c) = value
        Return MasterPurchaseOrderOperationalCosts(filterArgs)
    End Function

    Public Function ListAsDataTableBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId("="c) = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMasterPurchaseOrderOperationalCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of MasterPurchaseOrderOperationalCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId("="c) = value
        Return ListAsMasterPurchaseOrderOperationalCosts(filterArgs)
    End Function

    Public Function FetchListForComboControlBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId("="c) = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function MasterPurchaseOrderOperationalCostsByDeletedDate(ByVal value As DateTime) As IQueryable(Of MasterPurchaseOrderOperationalCost)
        ' No key condition: every row whose DeletedDate is on or after value, across all purchase
        ' orders.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return MasterPurchaseOrderOperationalCosts(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMasterPurchaseOrderOperationalCostsByDeletedDate(ByVal value As DateTime) As List(Of MasterPurchaseOrderOperationalCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsMasterPurchaseOrderOperationalCosts(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function MasterPurchaseOrderOperationalCostsByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of MasterPurchaseOrderOperationalCost)
        ' Same pairing keyed on VendorId: one vendor's costs across every purchase order.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
	    filterArgs.VendorId("="c) = value
        Return MasterPurchaseOrderOperationalCosts(filterArgs)
    End Function

    Public Function ListAsDataTableByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.VendorId("="c) = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsMasterPurchaseOrderOperationalCostsByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of MasterPurchaseOrderOperationalCost)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
	    filterArgs.VendorId("="c) = value
        Return ListAsMasterPurchaseOrderOperationalCosts(filterArgs)
    End Function

    Public Function FetchListForComboControlByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VendorId("="c) = value
        Return FetchListForComboControl(filterArgs)
    End Function

    'Control for record counts by filter
    Public Function RecordCountByMasterPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        ' The record counts use the same filters as the list helpers above, so
        ' RecordCountByVendorId(7, d) counts the rows ListAsDataTableByVendorId(7, d) would list;
        ' the base RecordCount runs the count.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MasterPurchaseOrderId("="c) = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId("="c) = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByVendorId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VendorId("="c) = value
        Return RecordCount(filterArgs)

    End Function

#Region " New "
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

	Protected Overrides Sub NewCommon( ByVal sysArgs as ISystemArguments, ByVal transaction as DbTransaction)
	   MyBase.NewCommon(sysArgs, transaction)
	
        ' Runs after the base NewCommon. ClassNameAsWords feeds the messages built from it in this
        ' class, such as open failures and delete refusals. UsesDeletedDate is switched on,
        ' matching the DeletedDate column, its filters and the deleted-date check in DeleteRecord.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
	
    Public Overrides Function GetOpenRecordSelect() As String
 	    ' The column list and order match mDataTableInit and FieldNames.OpenRecordSelect. A new
 	    ' column has to be added there, in the two list loaders, FetchList, the INSERT, the save
 	    ' parameters and GetPropertysFieldName together.
 	    Return "SELECT  MasterPurchaseOrderOperationalCostId, MasterPurchaseOrderId, SundryCostTypeId, Quantity, Rate, GSTApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, VendorNumber, VendorDueDate, VendorRate FROM [dbo].[MasterPurchaseOrderOperationalCost]"
    End Function
#End Region

#Region "Conversion to and from RecordData"

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' The getter converts mDataRow with Data.DataRowToRecordData. The setter creates a row
            ' with NewData when none exists and copies the dictionary in. It then rebuilds state
            ' from the copied values: OldId becomes the loaded key, the object is new only when
            ' that key is 0, and RecordIsDeleted follows DeletedDate. For example, a dictionary
            ' holding key 57 makes the next SaveRecord an UPDATE on key 57.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            OldId = Me.ID
            mbIsNew = (CInt(mDataRow("MasterPurchaseOrderOperationalCostId")) = 0)
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region ' Conversion to and from RecordData


#Region " Sub class Table, FilterArguments and FieldNames "

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            With .Columns
                Dim col As DataColumn
                ' These defaults drive rules elsewhere. Key 0 is the new-record value checked by
                ' RecordData and refused by OpenRecord and DeleteRecord. The -1 on the three
                ' foreign keys is what the cached object properties treat as nothing selected.
                ' DeletedDate and VendorDueDate start at EmptyDateValue, which the DeletedDate
                ' setter reads as not deleted. CreatedDateTime has no default and may be DBNull.
                col = New DataColumn("MasterPurchaseOrderOperationalCostId", GetType(System.Int32)) : col.DefaultValue = 0 : .Add(col)
                col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32)) : col.DefaultValue = -1 : .Add(col)
                col = New DataColumn("SundryCostTypeId", GetType(System.Int32)) : col.DefaultValue = -1 : .Add(col)
                col = New DataColumn("Quantity", GetType(Decimal)) : col.DefaultValue = 0 : .Add(col)
                col = New DataColumn("Rate", GetType(Decimal)) : col.DefaultValue = 0 : .Add(col)
                col = New DataColumn("GSTApplicable", GetType(System.Boolean)) : col.DefaultValue = False : .Add(col)
                col = New DataColumn("DeletedDate", GetType(System.DateTime)) : col.DefaultValue = Constants.EmptyDateValue : .Add(col)
                col = New DataColumn("CreatedDateTime", GetType(System.DateTime)) : .Add(col)
                col = New DataColumn("ConcurTimeStamp", GetType(System.Byte())) : col.DefaultValue = Nothing : .Add(col)
                col = New DataColumn("VendorId", GetType(System.Int32)) : col.DefaultValue = -1 : .Add(col)
                col = New DataColumn("VendorNumber", GetType(System.String)) : col.DefaultValue = "" : .Add(col)
                col = New DataColumn("VendorDueDate", GetType(System.DateTime)) : col.DefaultValue = Constants.EmptyDateValue : .Add(col)
                col = New DataColumn("VendorRate", GetType(Decimal)) : col.DefaultValue = 0 : .Add(col)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Each property stores one condition on a column of TABLE_NAME through SetFilter, with the
    ''' operator passed as the index argument, for example DeletedDate("&gt;=") = d or Id("="c) = 5.
    ''' The getters read the stored value back, or the default shown (0, Decimal.Zero,
    ''' DateTime.MinValue, an empty string or Nothing) when none was set. The plural properties hold
    ''' a list of values for the same column, as FetchParentIds does for each group of ids.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(MasterPurchaseOrderOperationalCost.TABLE_NAME, "SundryCostTypeId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MasterPurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(MasterPurchaseOrderOperationalCost.TABLE_NAME, MasterPurchaseOrderOperationalCost.DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, MasterPurchaseOrderOperationalCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(MasterPurchaseOrderOperationalCost.TABLE_NAME, "MasterPurchaseOrderOperationalCostId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "MasterPurchaseOrderOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "MasterPurchaseOrderOperationalCostId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "MasterPurchaseOrderOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MasterPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(MasterPurchaseOrderOperationalCost.TABLE_NAME, MasterPurchaseOrderOperationalCost.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, MasterPurchaseOrderOperationalCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "Quantity", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "Rate", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "GSTApplicable", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The range helpers hand both ends to the base SetDateRange for DeletedDate,
        ''' CreatedDateTime and VendorDueDate respectively.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(MasterPurchaseOrderOperationalCost.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(MasterPurchaseOrderOperationalCost.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(MasterPurchaseOrderOperationalCost.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "VendorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "VendorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "VendorNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "VendorNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorDueDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "VendorDueDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "VendorDueDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub VendorDueDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(MasterPurchaseOrderOperationalCost.TABLE_NAME, "VendorDueDate", fromDate, toDate)
        End Sub

        Public Property VendorRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(MasterPurchaseOrderOperationalCost.TABLE_NAME, "VendorRate", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "VendorRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter for this table. The
            ' key lookups and enforced deletes in this class call ClearFilterParameters before
            ' setting their own conditions.
            MyBase.AddDefaultDeletedDateParameter(MasterPurchaseOrderOperationalCost.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and MasterPurchaseOrderOperationalCostId name the same column. ToArray lists only the
        ''' latter, so its 13 entries match the table columns one to one and in mDataTableInit
        ''' order.
        ''' </summary>
        Public Const Id As String = "MasterPurchaseOrderOperationalCostId"
        Public Const MasterPurchaseOrderOperationalCostId As String = "MasterPurchaseOrderOperationalCostId"
        Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const VendorId As String = "VendorId"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const VendorDueDate As String = "VendorDueDate"
        Public Const VendorRate As String = "VendorRate"
        Public Const OpenRecordSelect As String = "SELECT  MasterPurchaseOrderOperationalCostId, MasterPurchaseOrderId, SundryCostTypeId, Quantity, Rate, GSTApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, VendorNumber, VendorDueDate, VendorRate FROM [dbo].[MasterPurchaseOrderOperationalCost]"

        Public Shared Function ToArray() As String()
            Return New String() {MasterPurchaseOrderOperationalCostId, MasterPurchaseOrderId, SundryCostTypeId, Quantity, Rate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, VendorNumber, VendorDueDate, VendorRate}
        End Function
    End Class

#End Region ' Sub class Table, FilterArguments and FieldNames

#Region " ICharacteristicParent "
    Public Property ParentId As Integer
        Get
            ' Exposes MasterPurchaseOrderId as the parent key, so setting ParentId moves this cost
            ' to another purchase order.
            Return MasterPurchaseOrderId
        End Get
        Set(value As Integer)
            MasterPurchaseOrderId = value
        End Set
    End Property

    ''' <summary>
    ''' Maps cost ids to the purchase order ids that own them. The ids are taken in the groups
    ''' yielded by InBatches(1000). Each group becomes one Ids filter and one
    ''' FetchListWithProperties call returning only the MasterPurchaseOrderId column. The tables are
    ''' merged and the ids made distinct, so ten costs on one order yield a single id. Any exception
    ''' is returned inside the ReturnValue rather than thrown.
    ''' </summary>
    Public Function FetchParentIds(costIds As IEnumerable(Of Integer)) As ReturnValue(Of IEnumerable(Of Integer)) Implements ICharacteristicParent.FetchParentIds
        Try
            Dim datTable As New DataTable
            For Each batch In costIds.InBatches(1000)
                Dim filterArgs = New MasterPurchaseOrderOperationalCost.FilterArguments
                filterArgs.Ids("="c) = batch.ToList
                datTable.Merge(FetchListWithProperties(filterArgs, New String() {DISPLAY_FIELDNAME}))
            Next
            Dim ids = datTable.AsEnumerable.Select(Function(dr) dr.NzInt(DISPLAY_FIELDNAME)).Distinct

            Return New ReturnValue(Of IEnumerable(Of Integer))(ids)
        Catch ex As Exception
            Return New ReturnValue(Of IEnumerable(Of Integer))(New MethodResult(ex))
        End Try
    End Function

    ''' <summary>
    ''' Returns a new, separately opened instance, not this one. An open failure, including objectId
    ''' 0, which OpenRecord refuses, throws ApplicationException.
    ''' </summary>
    Public Function GetBusinessObject(objectId As Integer) As BaseBusinessClass Implements ICharacteristicParent.GetBusinessObject
        Dim businessObject As New MasterPurchaseOrderOperationalCost(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = businessObject.OpenRecord(objectId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & businessObject.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return businessObject
    End Function

    Public ReadOnly Property IdFieldName As String Implements ICharacteristicParent.IdFieldName
        Get
            Return "MasterPurchaseOrderOperationalCostId"
        End Get
    End Property
    ''' <summary>
    ''' Reads OperationalCostCharacteristic rows whose parent type is the MasterPurchaseOrder entry
    ''' of CharacteristicParent.CharacteristicParentIndex and whose UniqueParentId equals value. It
    ''' keeps rows deleted strictly after deleted, unlike the &gt;= used by the list helpers, and
    ''' loads only the value, type id and date-range columns.
    ''' </summary>
    Public Function GetCharacteristics(value As Integer, deleted As Date) As IEnumerable(Of ICharacteristicValue) Implements ICharacteristicParent.GetCharacteristics
        Dim filterArgs = New OperationalCostCharacteristic.FilterArguments
        filterArgs.CharacteristicParentId("=") = CharacteristicParent.CharacteristicParentIndex.MasterPurchaseOrder
        filterArgs.UniqueParentId("=") = value
        filterArgs.DeletedDate(">") = deleted

        Return (New OperationalCostCharacteristic(mSysArgs, mDbTransaction)).ListAsOperationalCostCharacteristicsWithProperties(filterArgs, New String() {"CharacteristicValue", "CharacteristicTypeId", "FromDate", "ToDate"})
    End Function
#End Region
#Region " IBaseObject "
	 Public Function ListAsDataTableById(objectId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableById
        Dim args = New MasterPurchaseOrderOperationalCost.FilterArguments
        ' A positive id lists that one row. Zero or a negative id switches to Id <> -1, which
        ' matches every row whose key is not -1, so ListAsDataTableById(0) lists the whole table
        ' within the filter's default DeletedDate parameter.
        If objectId > 0 Then
            args.Id("=") = objectId
        Else
            args.Id("<>") = -1
        End If
        Return ListAsDataTable(args)
    End Function

	Public Function ListAsDataTableByParentId(parentId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableByParentId
        Dim args = New MasterPurchaseOrderOperationalCost.FilterArguments
        ' Lists all operational costs of one purchase order through ListAsDataTable. Win and
        ' AspDotNet clients therefore go through the provider, and the database tier returns only
        ' the key and purchase order columns.
        args.MasterPurchaseOrderId("=") = parentId
        Return ListAsDataTable(args)
    End Function

#End Region	
End Class
