' Wraps one row of the DespatchAllocatePartPallet table, which links a despatch to a pallet,
' product and supplier with pack and harvest dates, a quantity and a weight. It loads, validates,
' saves and deletes that row, and lists or counts related rows through the nested FilterArguments
' and FieldNames classes. Each public operation first checks mSysArgs.ClientType: Occasional and
' desktop clients hand the work to DalvaVanProvider, while other clients build parameterised SQL
' here. Saving runs ValidateRecord, then the ConcurTimeStamp check, then the INSERT or UPDATE,
' then writes the returned key and timestamp back into mDataRow. OldId holds the key as last
' loaded or saved, and AddNew, Clone, SaveRecord and the RecordData setter keep it, mbIsNew and
' RecordIsDeleted in step.
Imports System.Text
Imports System.Reflection
Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Each instance wraps one DataRow of DespatchAllocatePartPallet. Occasional and desktop clients
''' delegate persistence to DalvaVanProvider, while all other client types run SQL directly, using
''' ConcurTimeStamp for optimistic concurrency.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class DespatchAllocatePartPallet
    Inherits BaseBusinessClass

#Region "Constants"

    ''' <summary>
    ''' Holds the column name of the despatch key. It doubles as the DisplayMember, the FindMember
    ''' and the value for FieldNames.DespatchId, so changing it renames the column in every SQL
    ''' string built from it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchID"
    Public Const ClassNameToText As String = "Despatch Allocate Part Pallet"
    Public Const TABLE_NAME As String = "[dbo].[DespatchAllocatePartPallet]"

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' Lazily built lookup objects behind the Despatch, Pallet, Product and Supplier properties.
    ''' Each one is reused across calls and reloaded only when its ID no longer matches the matching
    ''' foreign key in mDataRow.
    ''' </summary>
    Private _despatch As Despatch
    Private _pallet As Pallet
    Private _product As Product
    Private _supplier As Supplier

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported by ValidateRecordUsingDatabase under the "ConcurTimeStamp" key when the stored
    ''' timestamp no longer matches the one held in mDataRow.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "PropertysFieldNameGet"
    ''' <summary>
    ''' Returns the Property's SQL Column Field Name
    ''' for filter sql where clauses
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    Public Shared Shadows Function GetPropertysFieldName(m As MemberInfo) As String
        ' Maps a property name to its SQL column for filter expressions. For example, the property
        ' DespatchId maps to the column "DespatchID", and ID maps to the primary key column. Any
        ' name not listed here, including the lookup object properties such as Pallet, throws
        ' NotSupportedException rather than producing a bad WHERE clause.
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case "DespatchId" : Return DISPLAY_FIELDNAME
            Case "PalletId" : Return FieldNames.PalletId
            Case "ProductId" : Return FieldNames.ProductId
            Case "SupplierId" : Return FieldNames.SupplierId
            Case "PackDate" : Return FieldNames.PackDate
            Case "HarvestDate" : Return FieldNames.HarvestDate
            Case "Quantity" : Return FieldNames.Quantity
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "Weight" : Return FieldNames.Weight
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region


#Region "Create an instance of the Class' Argument"

    ''' <summary>
    ''' Returns the nested FilterArguments, so filters built through the base class pick up this
    ''' table's name and its default DeletedDate parameter from the constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments()

    End Function
#End Region

#Region "GenericUIEnabled"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Object Methods"

    ''' <summary>
    ''' ToString() overload. 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>List, drop-down lists, schedule box.</remarks>
    Public Overrides Function ToString() As String
        ' Shows the same text as UniqueDescription, which is the despatch key as a number.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Return string value that uniquely defines a record.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Failover method when someone hasn't defined the combo, schedule box for this 
    ''' business class.</remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The result is just the DespatchId as text. For example, a row whose DespatchId is 42
            ' yields "42", and a new row yields "-1" from the column default.
            Dim sBuilder As New StringBuilder
            If sBuilder.Length > 0 Then
                sBuilder.Append(", ")
            End If

            sBuilder.Append(Me.DespatchId.ToString())

            Return sBuilder.ToString
        End Get
    End Property

    ''' <summary>
    ''' Field name used to find-as-your-type in drop-down list.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Make this consistent with MemberName parameter
    ''' on the RadLookupCombobox to find as your type in drop-down list.</remarks>
    Public Overrides ReadOnly Property FindMember As String
        Get
            ' The find-as-you-type member and the DisplayMember both use the despatch key column,
            ' so lists built from this class search and show that column.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the ValueMember are the same identity column,
    ''' DespatchAllocatePartPalletId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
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

    ''' <summary>
    ''' Did the current, in edit, record get updated by another user.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Property Getter and Setters"

    ''' <summary>
    ''' Get and set The business look-up value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Return 0 if the table's primary key is undefined database NULL value. e.g. New row.</remarks>
    Public Overrides Property ID() As Object
        Get
            ' A new row whose key has not been set reads as 0 rather than DBNull. OpenRecord,
            ' DeleteRecord and the RecordData setter all treat 0 as "no record yet".
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter above then reports as
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Text</remarks>
    <DisplayName("Despatch")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch is required")>
    <UIHint("DDLDespatchs")>
    <RadListFilter(True)>
     Public Property DespatchId() As Integer
        Get
            ' The cell is converted straight to Integer, so a DBNull here would throw. Rows built
            ' from mDataTable start at the column default of -1, which the Despatch property and
            ' ValidateRecord treat as "not chosen".
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property Despatch() As Despatch
        Get
            ' On first use, an empty Despatch is created inside the same transaction, so the
            ' lookup reads uncommitted data from this object's unit of work.
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If

            'Return Despatch with data that reflects the referenced PK
            With _despatch
                ' The lookup is reloaded only when the key has changed. For example, with
                ' DespatchId 42 the first call finds the cached ID 0 after AddNew and calls
                ' OpenRecord(42), while the next call with 42 makes no database call. A key of -1,
                ' the column default, just resets the object with AddNew.
                If CInt(.ID()) <> Me.DespatchId() Then
                    If DespatchId() = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(DespatchId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache means the next call starts over instead of
                            ' returning a half-loaded object. The With block already holds the
                            ' reference, so .ClassNameAsWords in the message still reads from the
                            ' failed object.
                            _despatch = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _despatch
        End Get
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Pallet</remarks>
    <DisplayName("Pallet")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PalletId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallet is required")>
    <UIHint("DDLPallets")>
    <RadListFilter(True)>
     Public Property PalletId() As Integer
        Get
            Return mDataRow(FieldNames.PalletId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PalletId) = value
        End Set
    End Property

    Public ReadOnly Property Pallet() As Pallet
        Get
            ' Same lazy load as Despatch, keyed on PalletId: -1 gives an empty Pallet, another
            ' changed key opens that record, and a failed open clears the cache and throws.
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If

            'Return Pallet with data that reflects the referenced PK
            With _pallet
                If CInt(.ID()) <> Me.PalletId() Then
                    If PalletId() = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(PalletId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _pallet = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _pallet
        End Get
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Product</remarks>
    <DisplayName("Product")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilter(True)>
     Public Property ProductId() As Integer
        Get
            Return mDataRow(FieldNames.ProductId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.ProductId) = value
        End Set
    End Property

    Public ReadOnly Property Product() As Product
        Get
            ' Same lazy load as Despatch, keyed on ProductId, with the same -1 and failure
            ' handling.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If

            'Return Product with data that reflects the referenced PK
            With _product
                If CInt(.ID()) <> Me.ProductId() Then
                    If ProductId() = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(ProductId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _product
        End Get
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Supplier</remarks>
    <DisplayName("Supplier")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Supplier is required")>
    <UIHint("DDLSuppliers")>
    <RadListFilter(True)>
     Public Property SupplierId() As Integer
        Get
            Return mDataRow(FieldNames.SupplierId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.SupplierId) = value
        End Set
    End Property

    Public ReadOnly Property Supplier() As Supplier
        Get
            ' Same lazy load as Despatch, keyed on SupplierId, with the same -1 and failure
            ' handling.
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If

            'Return Supplier with data that reflects the referenced PK
            With _supplier
                If CInt(.ID()) <> Me.SupplierId() Then
                    If SupplierId() = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(SupplierId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _supplier = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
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
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = PackDate</remarks>
    <DisplayName("Pack Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pack Date is required")>
     Public Property PackDate() As DateTime
        Get
            ' The cell is converted implicitly to DateTime. New rows hold EmptyDateValue from the
            ' column default, which ValidateRecord rejects as "not specified".
            Return mDataRow(FieldNames.PackDate)
        End Get
        Set(ByVal value As DateTime)
            mDataRow(FieldNames.PackDate) = value
        End Set
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = HarvestDate</remarks>
    <DisplayName("Harvest Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.HarvestDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Harvest Date is required")>
     Public Property HarvestDate() As DateTime
        Get
            Return mDataRow(FieldNames.HarvestDate)
        End Get
        Set(ByVal value As DateTime)
            mDataRow(FieldNames.HarvestDate) = value
        End Set
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Quantity</remarks>
    <DisplayName("Quantity")>
    <RadPropertyKey(TABLE_NAME, FieldNames.Quantity)>
    <StringLength(12)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")>
     Public Property Quantity() As Decimal
        Get
            Return mDataRow(FieldNames.Quantity)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.Quantity) = value
        End Set
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = DeletedDate</remarks>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
     Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As DateTime)
            ' A default DateTime (Nothing) is stored as EmptyDateValue, so the column never
            ' receives the default DateTime from this setter.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' RecordIsDeleted follows the date: any value other than EmptyDateValue marks the
            ' object deleted, and EmptyDateValue marks it live. ReActivateRecord relies on this
            ' when it clears the date.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Weight</remarks>
    <DisplayName("Weight")>
    <RadPropertyKey(TABLE_NAME, FieldNames.Weight)>
    <StringLength(12)>
     Public Property Weight() As Decimal
        Get
            Return mDataRow(FieldNames.Weight)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(FieldNames.Weight) = value
        End Set
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = CreatedDateTime</remarks>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
     Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A DBNull creation time reads as the default DateTime. AddNew sets the column to
            ' DateTime.Now, so this case applies only to rows loaded without the value.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = ConcurTimeStamp</remarks>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
     Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a row that has never been saved. SaveRecord fills the column
            ' from the command's output parameter after each successful INSERT or UPDATE.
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

#End Region

#Region "Object Method Overrides"

    ''' <summary>
    ''' Add new object processing.
    ''' </summary>
    ''' <remarks>Add defaults for new record.</remarks>
    Public Overrides Sub AddNew()
        ' Resets the object to a fresh unsaved row. OldId 0 means the next save is an INSERT and
        ' the concurrency check has no stored row to compare against. The two columns set below
        ' are the only ones given values beyond the DataTable defaults.
        mbIsNew = True
        OldId() = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        'Set values that are not DBNull.Value
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Put the object into cloning mode. Adding a new record based on current record.
    ''' </summary>
    ''' <remarks>Base class dataTable must be bound to screen.
    ''' Set the PK(s) of the Datatable to the default value 0 or Guid.Empty
    ''' Build-in and force specified child objects to drop down look-up values.</remarks>
    Public Overrides Sub Clone()
        mbIsNew = True
        ' Keeps every field value but clears the key and marks the row new, so the next SaveRecord
        ' issues an INSERT. The old ConcurTimeStamp is not sent, because the timestamp parameter
        ' is output-only on insert.
        OldId() = 0                         'Disable concurrent checks.
        mDataRow(FieldNames.Id) = 0         'Unique key.
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Does the the value for the UI Specified field Exists?
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>Run Parameterised SQL calling Count(*) pattern</remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' A DBNull value answers False without a query. Any other value must convert to Integer,
        ' or CType throws.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' ClearFilterParameters runs before the key filter is set, and the count is then done
            ' by the filter-argument overload of RecordExists.
            .ID("=") = CType(value, Integer)
            Return RecordExists(filterArgs)
        End With

    End Function

    Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Uses a throwaway instance only to get a blank row from a newly built table. That blank
        ' row, with its column defaults, is passed with the field list to the base three-argument
        ' InitDataRow.
        Dim mDataRowEmpty As DataRow = (New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)).mDataTable.NewRow

        Me.InitDataRow(dataRow, mDataRowEmpty, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the generic base lookup and types the found key as Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Open record where the nominated field has the specified value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>  - Using the Parameters collection properly handles a wide range of characters.
    ''' - Using the Parameters collection can help to prevent SQL injection attacks.
    ''' - Using the Parameters collection enables you to specify and verify the data type
    '''   of the value being sent to the database, and prevents the possible conversion errors 
    '''   that can result when using the Insert command. Typically, this occurs when the value 
    '''   is converted to its string representation and then back to its native data format. 
    '''   This conversion process could potentially result in an incorrect value being stored 
    '''   in the database, or a database update failing due to a badly formatted string representation.</remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' A key of 0 is refused with DatabaseError before any query. Any value must convert to
        ' Integer, so OpenRecord("17") opens key 17, while a value that cannot convert throws from
        ' CType.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The key filter is set after ClearFilterParameters and run through
            ' OpenRecordByFilterArguments, which fills mDataRow on success.
            .ID("=") = CType(value, Integer)
            Return OpenRecordByFilterArguments(filterArgs)
        End With

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim objectAction As IObjectEvents.zalbeRexAction

        Dim oMethodResult As IMethodResult = New MethodResult

        ' The action is decided before saving, because mbIsNew is set to False once the save
        ' succeeds. It is passed to the audit and to the broadcast.
        If mbIsNew Then
            objectAction = IObjectEvents.zalbeRexAction.Insert
        Else
            objectAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Occasional and desktop clients hand the whole save to DalvaVanProvider. No local
        ' validation, concurrency check or audit runs on that path, and the events are broadcast
        ' only when the provider reports success.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Occasional, ISystemArguments.ClientTypeIndex.zalbeRexDesktop

                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(objectAction, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else

                ' ReOpenRequired is reset on every save and set again only when the UPDATE matches
                ' no row, so callers can tell that the object must be reloaded.
                ReOpenRequired = False

                ' Field checks run first, then the database timestamp check adds to the same list.
                ' Any error stops the save before SQL runs, and all errors come back together in
                ' one result.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An object with no pending changes reports Success without touching the database,
                ' the audit or the broadcast.
                If HasChanges() = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    'Save the table changes to the database
                    Dim sqlCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE's WHERE clause requires both the key and the timestamp held in
                    ' mDataRow, so zero affected rows means the stored row has changed or is gone.
                    ' The caller gets RecordChangedByAnotherUser and ReOpenRequired is set.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedByAnotherUser)
                    Else
                        ' An INSERT gets its identity back through the ReturnId output parameter,
                        ' which is filled by the SELECT after the INSERT.
                        If mbIsNew Then
                            'Enter the calculated Primary Key value back into the DataTable
                            mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(sqlCmd, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            'Enter the calculated TimeStampValue back into the DataTable
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlCmd, "ConcurTimeStamp")
                        End If
                        ' Auditing runs before AcceptChanges, while the row still has its pending
                        ' changes. OldId and mbIsNew are updated only after the broadcast.
                        SaveRecordAudit(objectAction)
                        'Commit the changes to the DataTable
                        mDataRow.AcceptChanges()
                        'Broadcast event
                        If broadCastEvents Then
                            Broadcast(objectAction, ID)
                        End If
                        ' From here on OldId is the saved key, so the next UPDATE's @WhereId and
                        ' the next IsTimeStampCurrent look up this row.
                        OldId() = ID
                        mbIsNew = False
                        oMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' Any exception during the command, the write-back or the audit becomes a
                    ' failed result with the exception attached. mbIsNew and OldId are left as
                    ' they were, so a retry repeats the same kind of save.
                    oMethodResult = New MethodResult("Error Saving Despatch Allocate Part Pallet", ex)
                End Try

                Return oMethodResult

        End Select

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject,
          ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Occasional, ISystemArguments.ClientTypeIndex.zalbeRexDesktop

                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else

                ' parentId is converted to Integer implicitly, and each checked and unchecked
                ' value is converted the same way below.
                Dim intParentId As Integer = parentId

                'Check the checked values
                Dim FA As New FilterArguments
                With FA
                    Dim index As Integer
                    ' Each checked child gets a link row unless one already exists for this parent
                    ' and pallet. For example, with parent 5 and checked {3, 8}, an existing (5,3)
                    ' is skipped and a missing (5,8) is inserted. The first failed save stops the
                    ' loop and its result is returned.
                    For index = 0 To checkedValues.Length - 1
                        Dim childId As Integer = checkedValues(index)
                        .ClearFilterParameters()
                        .DespatchId("=") = intParentId
                        .PalletId("=") = childId
                        If Not Me.RecordExists(FA) Then
                            ' AddNew replaces this object's own row, so after the call the
                            ' instance holds the last inserted link rather than whatever it held
                            ' before. Saves here pass False, so no events are broadcast.
                            Me.AddNew()
                            Me.DespatchId = intParentId
                            Me.PalletId = childId
                            Dim oResult As IMethodResult = Me.SaveRecord(False)
                            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oResult
                            End If
                        End If
                    Next
                    'Check all the unchecked values
                    For index = 0 To unCheckedValues.Length - 1
                        ' Each unchecked child that still has a link row for this parent is
                        ' deleted through the filter-argument delete. For example, with parent 5
                        ' and unchecked {2}, an existing (5,2) is removed.
                        Dim childId As Integer = unCheckedValues(index)
                        .ClearFilterParameters()
                        .DespatchId("=") = intParentId
                        .PalletId("=") = childId
                        If Me.RecordExists(FA) Then         'There is an matching entry - delete it.
                            ' EnforceDelete stays set on this instance after the loop, and
                            ' DeleteRecord reads it in its already-deleted test.
                            Me.EnforceDelete = True         'Force the deletion.
                            Dim oResult As IMethodResult = Me.DeleteRecordsByFilterArguments(FA, False, True)
                            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oResult
                            End If
                        End If
                    Next
                End With

                ' Success is reached only when every insert and delete above succeeded, or when
                ' none was needed.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

#End Region

#Region "Database Methods"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As Common.DbCommand

        Dim dbCommand As DbCommand

        ' The shape of the statement follows mbIsNew, while the direction of the timestamp
        ' parameter follows bIsInsert. SaveRecord passes mbIsNew for both, so they agree on that
        ' path.
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If

        'Add the parameters and return the variable 
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

        Return dbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSQL As New StringBuilder

        ' Nine columns are inserted, in the same order as the parameters added in
        ' SaveRecordDbCommandCreateAddParameters. The key, CreatedDateTime and ConcurTimeStamp are
        ' left out of the INSERT.
        sSQL.Append("INSERT INTO [dbo].[DespatchAllocatePartPallet](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", " & FieldNames.PalletId)
        sSQL.Append(", " & FieldNames.ProductId)
        sSQL.Append(", " & FieldNames.SupplierId)
        sSQL.Append(", " & FieldNames.PackDate)
        sSQL.Append(", " & FieldNames.HarvestDate)
        sSQL.Append(", " & FieldNames.Quantity)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(", " & FieldNames.Weight)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @" & DISPLAY_FIELDNAME)
        sSQL.Append(", @" & FieldNames.PalletId)
        sSQL.Append(", @" & FieldNames.ProductId)
        sSQL.Append(", @" & FieldNames.SupplierId)
        sSQL.Append(", @" & FieldNames.PackDate)
        sSQL.Append(", @" & FieldNames.HarvestDate)
        sSQL.Append(", @" & FieldNames.Quantity)
        sSQL.Append(", @" & FieldNames.DeletedDate)
        sSQL.Append(", @" & FieldNames.Weight)
        ' In the same batch, the new identity and the row's ConcurTimeStamp are read back into the
        ' @ReturnId and @ConcurTimeStamp output parameters. SaveRecord then copies them into
        ' mDataRow.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchAllocatePartPallet] WHERE DespatchAllocatePartPalletId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString())

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSQL As New StringBuilder

        sSQL.Append("UPDATE [dbo].[DespatchAllocatePartPallet] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        ' The SET list comes from the base SaveRecordUpdateSQLGet. Matching on both key and
        ' timestamp makes the UPDATE affect zero rows once another save has changed the timestamp.
        sSQL.Append(" WHERE DespatchAllocatePartPalletId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchAllocatePartPallet] WHERE DespatchAllocatePartPalletId=@WhereId")

        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString())
        ' @WhereId is OldId, the key as last loaded or saved, rather than the ID currently in
        ' mDataRow.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' The values are read through the typed properties, so a DBNull in any of these cells
        ' throws here, before the command runs.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletId, DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.SupplierId, DbType.Int32, SupplierId)
        myDb.AddInParameter(myDbCommand, FieldNames.PackDate, DbType.DateTime, PackDate)
        myDb.AddInParameter(myDbCommand, FieldNames.HarvestDate, DbType.DateTime, HarvestDate)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.Weight, DbType.Decimal, Weight)

        ' The cast to SqlCommand throws InvalidCastException if the Database produces another
        ' command type. On insert the parameter only receives the new timestamp. On update it
        ' carries the current one in for the WHERE clause and the new one back out.
        Dim timeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        ' Both INSERT and UPDATE batches set @ReturnId; only the insert path of SaveRecord reads
        ' it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Validate object data changes prior to save.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Something is wrong on the screen.</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        ' A key of 0 or less counts as missing, which covers the -1 column default on new rows.
        If DespatchId() <= 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
        End If

        If PalletId() <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PalletId, "Pallet must be specified."))
        End If

        If ProductId() <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        End If

        If SupplierId() <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SupplierId, "Supplier must be specified."))
        End If

        ' The date checks compare against EmptyDateValue, the column default, so a date never set
        ' by the caller fails.
        If PackDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult(FieldNames.PackDate, "Pack Date must be specified."))
        End If

        If HarvestDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult(FieldNames.HarvestDate, "Harvest Date must be specified."))
        End If

        ' For a Decimal, Nothing is 0, so a zero quantity is rejected. For example, 0.00 fails and
        ' 0.5 passes. Weight has no such check.
        If Quantity = Nothing Then
            errors.Add(New ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
        End If

        Return errors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Runs the stored-timestamp check before any SQL is sent. Being Overridable, a subclass
        ' can add further database checks to the same error list.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        ' Compares the stored row for OldId with the timestamp currently in mDataRow. The base
        ' overload that takes filter arguments decides the result from that filter.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With

    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) matches only a boxed Integer zero. A zero of another type goes on to
        ' OpenRecord, whose own zero check returns DatabaseError, and that result is returned
        ' below.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, "Unable to delete " & Me.ClassNameAsWords & " & record where DespatchAllocatePartPalletId has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Occasional, ISystemArguments.ClientTypeIndex.zalbeRexDesktop

                Dim result As IMethodResult = New MethodResult
                ' EnforceDelete is passed to the provider, so desktop clients get the same
                ' forced-delete intent as the SQL path.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else

                Dim oMethodResult As IMethodResult

                ' Steps run in a fixed order: open, already-deleted test, DeleteRecordOK,
                ' DeleteChildren, SQL delete, flag, audit, broadcast. Any failing step returns its
                ' own result and skips the rest.
                Try
                    'Open the record to make sure we have a valid and not locked 
                    oMethodResult = Me.OpenRecord(value)

                    'Check whether record has been previously deleted
                    If oMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate() < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete() = False Then
                        ' A record whose DeletedDate is earlier than the server date is treated as
                        ' already deleted and reports Success without further work, unless
                        ' EnforceDelete is set.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    'Check record is updatable
                    If oMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oMethodResult
                    End If

                    'Can delete test 
                    oMethodResult = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with ignoreWarnings True, so warnings never stop a
                    ' delete started here.
                    If oMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oMethodResult
                    End If

                    'Delete children
                    oMethodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren in this class only returns Success; the call is where child
                    ' deletion would sit in the order.
                    If oMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oMethodResult
                    End If

                    Dim deleteArgs As New FilterArguments
                    With deleteArgs
                        .ClearFilterParameters()
                        .ID("=") = value
                        ' The statement comes from the base CreateDeleteDbCommand, built from a
                        ' filter on the key alone. Its affected-row count is not checked.
                        Using delDbCommand As DbCommand = Me.CreateDeleteDbCommand(deleteArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, delDbCommand)
                        End Using
                    End With

                    'Change object status to deleted
                    RecordIsDeleted = True

                    ' RecordIsDeleted is set before the audit and broadcast, so both see the
                    ' object in its deleted state.
                    Me.DeleteRecordAudit()

                    'Broadcast delete event
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' Only a SqlException carrying this Number is reported through the
                    ' foreign-key constraint message. Every other failure gets the generic delete
                    ' message with its own text.
                    If TypeOf (ex) Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Despatch Allocate Part Pallet' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Check associated data to establish whether record deletion is OK.
    ''' </summary>
    ''' <param name="value">Primary key value</param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as DatabaseError, so the desktop path stays a failure unless the
        ' provider returns True. The provider fills the error and warning text.
        Dim oMethodResult As New MethodResult(IMethodResult.MethodResultStatus.DatabaseError)

        ' Occasional and desktop clients let DalvaVanProvider decide whether deletion is allowed.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Occasional OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.zalbeRexDesktop Then
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oMethodResult.ErrorMessage, oMethodResult.WarningMessage, ignoreWarnings) Then
                oMethodResult.Result = IMethodResult.MethodResultStatus.Success
            Else
                oMethodResult.Result = IMethodResult.MethodResultStatus.DatabaseError
            End If
            Return oMethodResult
        End If

        Dim sMethodName As String = Me.ClassNameAsWords

        ' On the SQL path no related tables are checked here. The outcome depends only on the
        ' messages in the new result and on ignoreWarnings, which turns the call into Success
        ' straight away.
        If Len(oMethodResult.ErrorMessage) > 0 Then        'There was an error.   
            Return oMethodResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(oMethodResult.WarningMessage) > 0 Then
            Return oMethodResult
        Else
            oMethodResult.Result = IMethodResult.MethodResultStatus.Success
            Return oMethodResult
        End If

    End Function

    ''' <summary>
    ''' Hands a new instance to the base overload so each id is deleted through this class's own
    ''' delete methods. That instance is built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        'Delete records using this object's Delete methods to delete children.
        Return DeleteRecordsByIds(New DespatchAllocatePartPallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The arguments are not cleared, so the DeletedDate parameter added by the FilterArguments
        ' constructor stays in the filter.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)     'No broadcast, no children.
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try
            ' No child tables are deleted here, so this always succeeds and DeleteRecord moves
            ' straight on to the row itself.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Despatch Allocate Part Pallet", ex)
        End Try

    End Function

    ''' <summary>
    ''' Get a filterargs that has been cleared if the user is running a real delete.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This is a little clunky, however, it works very well.</remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' With EnforceDelete set, the new arguments go through ClearFilterParameters before the
        ' caller's column filter is added. Without it, they keep whatever the constructor added.
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every row matching the given key, through the base filter delete. The Pallet,
        ' Product and Supplier variants below differ only in the column filtered.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DespatchId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsBySupplierId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SupplierId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then Return
        'Concurrency check is deliberately by-passed.
        Dim oObject As New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
        ' Works on a separate instance, so this object's own row and state are left untouched. A
        ' failed open or save throws ApplicationException with the result's message.
        Dim oResult As IMethodResult = oObject.OpenRecord(value)
        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(oResult.ErrorMessage)
        End If

        Dim parentDeletedDate As DateTime
        ' The cutoff is one minute before the parent's deletion time. For example, a parent
        ' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        parentDeletedDate = oObject.DeletedDate.AddMinutes(-1)

        oObject.DeletedDate() = Torvovia.Interfaces.Constants.EmptyDateValue
        ' SaveRecord follows the ClientType switch, so desktop clients reactivate through
        ' DalvaVanProvider while other clients validate and check concurrency as on any save.
        oResult = oObject.SaveRecord()
        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(oResult.ErrorMessage)
        End If

        ' Child reactivation runs only after the parent has been saved as live.
        ReActivateChildRecords(value, parentDeletedDate)

    End Sub

    ''' <summary>
    ''' This class has no child records to reactivate, so the body is empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "Fetch Recordset"

    Public Function DespatchAllocatePartPallets() As IQueryable(Of DespatchAllocatePartPallet)

        ' The new arguments carry the constructor's default DeletedDate parameter, so this is not
        ' a bare select of the whole table.
        Return DespatchAllocatePartPallets(New FilterArguments)

    End Function

    Private Function DespatchAllocatePartPallets(ByVal filterArgs As IFilterArguments) As IQueryable(Of DespatchAllocatePartPallet)

        ' Runs the full-column OpenRecordSelect with the caller's filter and no ORDER BY, so rows
        ' come back in whatever order the database returns.
        Dim FetchedList As New List(Of DespatchAllocatePartPallet)

        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty

        Dim datTablePrimaryBiz As DataTable
        Dim childBiz As DespatchAllocatePartPallet

        'Get the list of records.
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            datTablePrimaryBiz = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        'Load each record into a Business Class & Add to ArrayList
        For Each sourceRow As DataRow In datTablePrimaryBiz.Rows
            childBiz = New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
            ' Each row becomes its own object sharing this object's system arguments and
            ' transaction. OpenRecordByDataRow loads it without another query.
            childBiz.OpenRecordByDataRow(sourceRow)
            FetchedList.Add(childBiz)
        Next

        ' The result is an in-memory array exposed as IQueryable, so LINQ applied to it runs in
        ' memory rather than being turned into SQL.
        Return FetchedList.ToArray.AsQueryable

    End Function
#End Region

#Region "List Dataset"

    '''<Summary>
    '''Returns Data Table
    ''' </Summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Occasional, ISystemArguments.ClientTypeIndex.zalbeRexDesktop

                ' Desktop clients get their list from DalvaVanProvider, and LIST_SQL is not used on
                ' that path.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim selectSql As String
                Dim whereSql As String
                Dim orderBySql As String
                Dim groupBySql As String

                ' Only an empty OptionalStringArgument is supported on the SQL path; any other
                ' value throws SystemException before a query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = String.Empty
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter arguments and passed to CreateCommand
                ' together with the select, order and group text.
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using sqlCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCmd)
                End Using

        End Select

    End Function

    '''<Summary>
    '''Returns Data Table
    ''' </Summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectSql As String
        Dim whereSql As String
        Dim orderBySql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                ' The LEFT OUTER JOIN keeps rows whose DespatchID has no Despatch match, showing a
                ' NULL Despatch for them. Unlike ListAsDataTable, this method has no client-type
                ' switch.
                selectSql = "SELECT  [dbo].[DespatchAllocatePartPallet].DespatchAllocatePartPalletId As [ID], " & _
                                "[dbo].[Despatch].DespatchRef AS [Despatch] " & _
                            "FROM [dbo].[DespatchAllocatePartPallet] " & _
                                " LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchAllocatePartPallet].DespatchID = [dbo].[Despatch].DespatchID"
                ' The list is sorted by the joined despatch reference, not by the stored key.
                orderBySql = " ORDER BY dbo.Despatch.DespatchRef ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload runs the query from the pieces built here, including the WHERE text
        ' from the filter arguments.
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The local array named FieldNames hides the nested FieldNames class inside this method.
        ' Uniqueness is judged on whatever columns GetMappedFieldNames returns.
        Dim FieldNames() As String = {}
        FieldNames = Me.GetMappedFieldNames(FieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, FieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object

        ' Nothing is replaced with new arguments, which bring the constructor's default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim selectSql As String
        Dim whereSql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any row whose Despatch, Pallet, Product or Supplier key has
                ' no match. Each lookup's key and its display text are returned as separate
                ' columns.
                selectSql = String.Concat("SELECT [dbo].[DespatchAllocatePartPallet].DespatchAllocatePartPalletId AS [ID], ",
                "[dbo].[Despatch].DespatchID, ",
                "[dbo].[Despatch].DespatchRef AS [Despatch], ",
                "[dbo].[Pallet].PalletId, ",
                "[dbo].[Pallet].PalletNumber AS [Pallet], ",
                "[dbo].[Product].ProductId, ",
                "[dbo].[Product].ProductDescription AS [Product], ",
                "[dbo].[Supplier].SupplierId, ",
                "[dbo].[Supplier].SupplierDescription AS [Supplier], ",
                "[dbo].[DespatchAllocatePartPallet].PackDate AS [Pack Date], ",
                "[dbo].[DespatchAllocatePartPallet].HarvestDate AS [Harvest Date], ",
                "[dbo].[DespatchAllocatePartPallet].Quantity AS [Quantity], ",
                "[dbo].[DespatchAllocatePartPallet].DeletedDate AS [Deleted Date], ",
                "[dbo].[DespatchAllocatePartPallet].Weight AS [Weight], ",
                "[dbo].[DespatchAllocatePartPallet].ConcurTimeStamp AS [Concur Time Stamp] ",
                "FROM [dbo].[DespatchAllocatePartPallet] ",
                " INNER JOIN dbo.[Despatch] ON [dbo].[DespatchAllocatePartPallet].[DespatchID] = dbo.[Despatch].[DespatchID]",
                " INNER JOIN dbo.[Pallet] ON [dbo].[DespatchAllocatePartPallet].[PalletId] = dbo.[Pallet].[PalletId]",
                " INNER JOIN dbo.[Product] ON [dbo].[DespatchAllocatePartPallet].[ProductId] = dbo.[Product].[ProductId]",
                " INNER JOIN dbo.[Supplier] ON [dbo].[DespatchAllocatePartPallet].[SupplierId] = dbo.[Supplier].[SupplierId]")
                groupBySql = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is passed through unchanged, and the one-argument overload
        ' passes an empty string.
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

    End Function

#End Region

#Region "Fetch Dataset"

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Occasional, ISystemArguments.ClientTypeIndex.zalbeRexDesktop

                ' Only desktop clients can fetch named data sets. On the SQL path no fetch names
                ' are defined, so every name throws SystemException.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Occasional, ISystemArguments.ClientTypeIndex.zalbeRexDesktop

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' No generic operations are defined on the SQL path, so any method name returns
                ' False with errmsg naming it and the class.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Occasional, ISystemArguments.ClientTypeIndex.zalbeRexDesktop

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select

        End Select

    End Function

#End Region

#Region "List Collection"

    ''' <summary>
    ''' Fetch a ArrayList of BOs
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Pass in Null or Nothing for no filtering</remarks>
    Public Function ListAsDespatchAllocatePartPallets() As List(Of DespatchAllocatePartPallet)
        ' Passes Nothing straight to CreateCommand, unlike DespatchAllocatePartPallets(), which
        ' passes new FilterArguments.
        Return ListAsDespatchAllocatePartPallets(Nothing)
    End Function
    ''' <summary>
    ''' Fetch a ArrayList of BOs by specified filter arguments
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>Pass in Null or Nothing for no filtering</remarks>
    Private Function ListAsDespatchAllocatePartPallets(ByVal filterArgs As IFilterArguments) As List(Of DespatchAllocatePartPallet)

        Dim FetchedList As New List(Of DespatchAllocatePartPallet)

        ' Same load as DespatchAllocatePartPallets: the full-column select, one object per row,
        ' with this object's system arguments and transaction.
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty

        Dim datTablePrimaryBiz As DataTable
        Dim childBiz As DespatchAllocatePartPallet

        'Get the list of records.
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            datTablePrimaryBiz = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        'Load each record into a Business Class & Add to ArrayList
        For Each sourceRow As DataRow In datTablePrimaryBiz.Rows
            childBiz = New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
            childBiz.OpenRecordByDataRow(sourceRow)
            FetchedList.Add(childBiz)
        Next

        ' Returns the List itself rather than an IQueryable view of an array.
        Return FetchedList

    End Function

#End Region

#Region "Filter Methods"


    ''' <summary>
    ''' DespatchAllocatePartPallets based on supplied FilterArguments.DespatchId().
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>Display Field - Despatch value as Text.</remarks>
    Public Function DespatchAllocatePartPalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        ' Keeps rows whose DeletedDate is on or after the given date and whose despatch key equals
        ' value. Rows deleted before that date are left out.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value

        Return DespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.
    ''' </Summary>
    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value

        ' The same two conditions go through ListAsDataTable, so desktop clients get this list
        ' from DalvaVanProvider.
        Return Me.ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Return a ArrayList of DespatchAllocatePartPallets business object based on specified filter arguments.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchAllocatePartPalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value

        ' The same filter yields business objects, one per row, each loaded from its DataRow.
        Return Me.ListAsDespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.DespatchId().
    ''' </Summary>
    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value

        ' The same filter goes through the combo query, whose LEFT OUTER JOIN keeps rows with no
        ' matching despatch.
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' DespatchAllocatePartPallets based on supplied FilterArguments.PalletId().
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>Display Field - Pallet value as Text.</remarks>
    Public Function DespatchAllocatePartPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value

        Return DespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.
    ''' </Summary>
    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Return a ArrayList of DespatchAllocatePartPallets business object based on specified filter arguments.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchAllocatePartPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value

        Return Me.ListAsDespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.PalletId().
    ''' </Summary>
    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' DespatchAllocatePartPallets based on supplied FilterArguments.ProductId().
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>Display Field - Product value as Text.</remarks>
    Public Function DespatchAllocatePartPalletsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value

        Return DespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.
    ''' </Summary>
    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Return a ArrayList of DespatchAllocatePartPallets business object based on specified filter arguments.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchAllocatePartPalletsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value

        Return Me.ListAsDespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.ProductId().
    ''' </Summary>
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' DespatchAllocatePartPallets based on supplied FilterArguments.SupplierId().
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>Display Field - Supplier value as Text.</remarks>
    Public Function DespatchAllocatePartPalletsBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value

        Return DespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.
    ''' </Summary>
    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Return a ArrayList of DespatchAllocatePartPallets business object based on specified filter arguments.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchAllocatePartPalletsBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value

        Return Me.ListAsDespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.SupplierId().
    ''' </Summary>
    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' The only condition is DeletedDate on or after value, with no foreign-key filter.
    ''' </summary>
    Public Function DespatchAllocatePartPalletsByDeletedDate(ByVal value As DateTime) As IQueryable(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return DespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.
    ''' </Summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Return a ArrayList of DespatchAllocatePartPallets business object based on specified filter arguments.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchAllocatePartPalletsByDeletedDate(ByVal value As DateTime) As List(Of DespatchAllocatePartPallet)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsDespatchAllocatePartPallets(filterArgs)

    End Function
    '''<Summary>
    '''List DespatchAllocatePartPallets based on supplied FilterArguments.
    ''' </Summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Count of DespatchAllocatePartPallets based one Despatch filter condition.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>Display Field - Despatch value as Text.</remarks>
    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId("=") = value

        ' Counts through the base RecordCount with the same DeletedDate and despatch conditions as
        ' the list methods above.
        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Count of DespatchAllocatePartPallets based one Pallet filter condition.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>Display Field - Pallet value as Text.</remarks>
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value

        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Count of DespatchAllocatePartPallets based one Product filter condition.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>Display Field - Product value as Text.</remarks>
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value

        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Count of DespatchAllocatePartPallets based one Supplier filter condition.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    ''' <remarks>Display Field - Supplier value as Text.</remarks>
    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value

        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "Constructors"

    Public Sub New()
        ' Each constructor passes its arguments to the base class, and the base setup then runs
        ' NewCommon, which this class overrides below.
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Sets the readable class name used in error messages and turns on deleted-date handling
        ' for this table.
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' Returns the same twelve columns, in the same order, as FieldNames.OpenRecordSelect and
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        'This determines the column names of the records in the dataset.
        'Example - "SELECT * FROM [dbo].[DespatchAllocatePartPallet]"

        Return "SELECT  DespatchAllocatePartPalletId, DespatchID, PalletId, ProductId, SupplierId, PackDate, HarvestDate, Quantity, DeletedDate, Weight, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchAllocatePartPallet]"

    End Function

    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' A missing row is created first, so the dictionary can be copied into it.
            If mDataRow Is Nothing Then Me.NewData()

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            'Objects will behave differently depending on value.
            OldId() = ID()                                                          'This sets to OldID to the PK value that will be in the record when saved.
            ' The key column must hold a value here, since CInt throws on DBNull. A key of 0 marks
            ' the loaded data as new, so the next save is an INSERT.
            mbIsNew = (CInt(mDataRow("DespatchAllocatePartPalletId")) = 0)         'Return a recent new status.
            ' Any DeletedDate other than EmptyDateValue marks the loaded object as deleted,
            ' matching the DeletedDate setter.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)     'Return a recent delete status.

        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' The column defaults set here are what ValidateRecord and the lookup properties read as
        ' "not set": -1 for the foreign keys, EmptyDateValue for the dates, and 0 for the key and
        ' the decimals.
        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn
            '------------------------------------Id-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.Id, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            '------------------------------------Despatch-----------------------------------------------------------------------
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 is the value the Despatch lookup turns into AddNew and that ValidateRecord
            ' rejects as not specified. Pallet, Product and Supplier follow the same rule.
            col.DefaultValue = -1   'The "Initializing Value" set by the developer.
            .Columns.Add(col)
            '------------------------------------Pallet-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.PalletId, GetType(System.Int32))
            col.DefaultValue = -1   'The "Initializing Value" set by the developer.
            .Columns.Add(col)
            '------------------------------------Product-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.ProductId, GetType(System.Int32))
            col.DefaultValue = -1   'The "Initializing Value" set by the developer.
            .Columns.Add(col)
            '------------------------------------Supplier-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.SupplierId, GetType(System.Int32))
            col.DefaultValue = -1   'The "Initializing Value" set by the developer.
            .Columns.Add(col)
            '------------------------------------PackDate-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.PackDate, GetType(System.DateTime))
            ' EmptyDateValue here makes a new row fail the Pack Date check until a real date is
            ' set. Harvest Date works the same way.
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue   'The "Initializing Value" set by the developer.
            .Columns.Add(col)
            '------------------------------------HarvestDate-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.HarvestDate, GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue   'The "Initializing Value" set by the developer.
            .Columns.Add(col)
            '------------------------------------Quantity-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.Quantity, GetType(System.Decimal))
            ' A Quantity of 0 fails validation, so a new row must have a non-zero quantity before
            ' it can be saved.
            col.DefaultValue = 0   'The "Initializing Value" set by the developer.
            .Columns.Add(col)
            '------------------------------------DeletedDate-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue   'The "Initializing Value" set by the developer.
            .Columns.Add(col)
            '------------------------------------Weight-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.Weight, GetType(System.Decimal))
            col.DefaultValue = 0   'The "Initializing Value" set by the developer.
            .Columns.Add(col)
            '------------------------------------CreatedDateTime-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            ' No default is set, so the column is DBNull until AddNew or a load fills it. The
            ' CreatedDateTime getter reads DBNull as the default DateTime.
            .Columns.Add(col)
            '------------------------------------ConcurTimeStamp-----------------------------------------------------------------------
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            ' Null until the first save or load. SaveRecord fills it from the output parameter.
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub
#End Region

#Region "Constants"


    ''' <summary>
    ''' The SQL list shows the numeric despatch key under the heading Despatch and sorts by it,
    ''' unlike the combo list, which joins for the despatch reference.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchAllocatePartPalletId, DespatchID As [Despatch] FROM [dbo].[DespatchAllocatePartPallet]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchID"

#End Region


#Region "FilterArguments"

    ''' <summary>
    ''' Builds WHERE conditions for this table. Each property setter adds a typed condition on one
    ''' column with the given operator, default "=", and each getter returns the current filter
    ''' value or a default when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Scalar properties"

        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = DespatchAllocatePartPallet_ID</remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' When no key filter has been set, the getter returns 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                ' The key is filtered as Int32, with the operator taken from the property's index
                ' argument, such as Id("=").
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Text</remarks>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Pallet</remarks>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Product</remarks>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Supplier</remarks>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = PackDate</remarks>
        Public Property PackDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PackDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from–to range on PackDate through the base SetDateRange. The HarvestDate,
        ''' DeletedDate and CreatedDateTime range methods work the same way on their own columns.
        ''' </summary>
        Public Sub PackDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

            SetDateRange(TABLE_NAME, FieldNames.PackDate, fromDate, toDate)

        End Sub
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = HarvestDate</remarks>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)

        End Sub
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Quantity</remarks>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = DeletedDate</remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)

        End Sub
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = Weight</remarks>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = CreatedDateTime</remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)

        End Sub
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Table [dbo].[DespatchAllocatePartPallet] = ConcurTimeStamp</remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        Public Sub New()
            ' The DeletedDate parameter is added on every construction, so arguments built without
            ' a DeletedDate filter still carry this default.
            MyBase.New()
            'This enables filter arguments specifying DeletedDate field to be set to 
            'the default value if not actioned by developer, thus ensuring
            'not deleted rows are returned.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#Region "Fields"
    ''' <summary>
    ''' A List of the data columns of this business object.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' The database table and its (row) primary key column name.
        ''' </summary>
        Public Const Id As String = "DespatchAllocatePartPalletId"
        ''' <summary>
        ''' Same column as Id, under its literal name.
        ''' </summary>
        Public Const [DespatchAllocatePartPalletId] As String = "DespatchAllocatePartPalletId"
        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME, so the despatch column name is defined in one place.
        ''' </summary>
        Public Const [DespatchId] As String = DISPLAY_FIELDNAME
        Public Const [PalletId] As String = "PalletId"
        Public Const [ProductId] As String = "ProductId"
        Public Const [SupplierId] As String = "SupplierId"
        Public Const [PackDate] As String = "PackDate"
        Public Const [HarvestDate] As String = "HarvestDate"
        Public Const [Quantity] As String = "Quantity"
        Public Const [DeletedDate] As String = "DeletedDate"
        Public Const [Weight] As String = "Weight"
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The column list and order match GetOpenRecordSelect and ToArray, which the list loaders
        ''' rely on when they build objects from rows.
        ''' </summary>
        Public Const [OpenRecordSelect] As String = "SELECT  DespatchAllocatePartPalletId, DespatchID, PalletId, ProductId, SupplierId, PackDate, HarvestDate, Quantity, DeletedDate, Weight, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchAllocatePartPallet]"

        ''' <summary>
        ''' Init all database columns.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Twelve names in the table's select order. The key and despatch entries are written
            ' as literals, while the others come from the constants above.
            Return {"DespatchAllocatePartPalletId", "DespatchID", PalletId, ProductId, SupplierId, PackDate, HarvestDate, Quantity, DeletedDate, Weight, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
#End Region

End Class
