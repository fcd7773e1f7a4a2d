' Keeps one row of the PackagingPurchaseOrdersToPackagingMaterial table, which ties a packaging
' purchase order, a packaging material and a packaging material supplier together with a quantity,
' a rate, a remaining count and a GST flag. Every column value lives in the inherited mDataRow.
' The typed properties read and write that row, and three read-only properties load the related
' records on demand and cache them. A save runs field checks, then a database uniqueness and
' timestamp check, then a parameterised INSERT or UPDATE that reads back the new identity and
' ConcurTimeStamp, then writes an audit record and accepts the row's changes. For RemoteClient and
' WinCETaskClient client types, saves, deletes and most list calls go to mSysArgs.DalvaVanProvider
' instead. The nested FilterArguments builds WHERE conditions for all queries, and FieldNames
' supplies the column names.
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' The DataContract attribute makes DataContractSerializer use opt-in serialization, and no member
''' of this class carries a DataMember attribute.
''' </summary>
<DataContract()> _
Public Class PackagingPurchaseOrdersToPackagingMaterial
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This is the purchase order foreign key column. The same constant is the row key for the
    ''' PackagingPurchaseOrderId property, the FindMember and DisplayMember result, the first insert
    ''' column and the parameter name, so renaming it changes all of those together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackagingPurchaseOrderId"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon and used in the save error text.
    ''' </summary>
    Public Const ClassNameToText As String = "Packaging Purchase Orders To Packaging Material"
    ''' <summary>
    ''' This is the table key passed to every SetFilter and GetFilterValue call in FilterArguments,
    ''' and TableName returns it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackagingPurchaseOrdersToPackagingMaterial]"

    ''' <summary>
    ''' Cached related objects, one for each foreign key. They are created on first access, reused
    ''' while their ID still equals the foreign key, and set back to Nothing when a lookup fails.
    ''' </summary>
    Private _packagingPurchaseOrder As PackagingPurchaseOrders
    Private _packagingMaterial As PackagingMaterial
    Private _packagingMaterialSupplier As PackagingMaterialSupplier

    ''' <summary>
    ''' This is read only by ValidateRecordUsingDatabase. When it is True and the record is new, the
    ''' duplicate-key COUNT query is skipped. Existing records are always checked, and the timestamp
    ''' check still runs in both cases.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

#Region " Features and properties not generally changed "

#Region " Constants "

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message when IsTimeStampCurrent reports that the
    ''' stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' This is the base query for ListAsDataTable. It returns only the primary key and the purchase
    ''' order id, with the id aliased to a display caption.
    ''' </summary>
    Private Const LIST_SQL As String = _
        "SELECT PackagingPurchaseOrdersToPackagingMaterialId, PackagingPurchaseOrderId As [Packaging Purchase Order] FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial]"
    ''' <summary>
    ''' Appended by ListAsDataTable after the WHERE clause, so the list is sorted by the purchase
    ''' order id number.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingPurchaseOrderId"

#End Region

#Region " FilterArguments class override "

    ''' <summary>
    ''' Base class code gets this class's own FilterArguments from here, so every filter it builds
    ''' starts with the default deleted-date parameter that the nested constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region " Searchable Field Names "
    ''' <summary>
    ''' Maps a reflected member name to its column name so that filter expressions can be turned
    ''' into SQL. Only the eleven data properties are accepted. For example, the member "ID" maps to
    ''' "PackagingPurchaseOrdersToPackagingMaterialId". The navigation properties, such as
    ''' PackagingPurchaseOrder, and any other name fall through to the NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim result As String

        Select Case m.Name
            ' ID is the one entry whose member name differs from its column name.
            Case "ID" : result = FieldNames.PackagingPurchaseOrdersToPackagingMaterialId
            Case "PackagingPurchaseOrderId" : result = FieldNames.PackagingPurchaseOrderId
            Case "PackagingMaterialId" : result = FieldNames.PackagingMaterialId
            Case "PackagingMaterialSupplierId" : result = FieldNames.PackagingMaterialSupplierId
            Case "Quantity" : result = FieldNames.Quantity
            Case "Rate" : result = FieldNames.Rate
            Case "Remaining" : result = FieldNames.Remaining
            Case "DeletedDate" : result = FieldNames.DeletedDate
            Case "CreatedDateTime" : result = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : result = FieldNames.ConcurTimeStamp
            Case "GstApplicable" : result = FieldNames.GstApplicable
            ' The exception text includes the member name, so the caller can see which property
            ' was used in a filter expression.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return result
    End Function

#End Region

    ''' <summary>
    ''' Returns a constant False, so any code that checks this flag treats this class as not open to
    ''' the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#Region " Object overrides "

    ''' <summary>
    ''' Override for ToString, to output a database field value
    ''' </summary>
    ''' <returns>String representation of database value.</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' This goes through UniqueDescription, so a plain ToString call can open up to three
        ' related records from the database and can throw if one of them fails to load.
        Return UniqueDescription
    End Function

#End Region

#Region " Overridden shared properties "

    ''' <summary>
    ''' Builds "order, material, supplier" from each related object's own UniqueDescription. For
    ''' example, descriptions "A", "B" and "C" give "A, B, C". The builder is empty at the first
    ''' check, so no leading comma is written. Each property access may query the database.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim uniqueSB As New System.Text.StringBuilder
            'Packaging Purchase Order
            If uniqueSB.Length > 0 Then uniqueSB.Append(", ")
            ' Reading PackagingPurchaseOrder may call OpenRecord. An unknown id raises
            ' ApplicationException here, and the exception is not caught.
            uniqueSB.Append(PackagingPurchaseOrder.UniqueDescription)

            'Packaging Material
            If uniqueSB.Length > 0 Then uniqueSB.Append(", ")
            uniqueSB.Append(Me.PackagingMaterial.UniqueDescription)

            'Packaging Material Supplier
            If uniqueSB.Length > 0 Then uniqueSB.Append(", ")
            uniqueSB.Append(Me.PackagingMaterialSupplier.UniqueDescription)
            Return uniqueSB.ToString()
        End Get
    End Property
    ''' <summary>
    ''' Search and find operations use the purchase order id column rather than a text column.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key column name. ValueMember returns the same column, so bound lists carry the
    ''' surrogate id as their value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PackagingPurchaseOrdersToPackagingMaterialId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PackagingPurchaseOrdersToPackagingMaterialId
        End Get
    End Property

    ''' <summary>
    ''' The displayed member is the numeric purchase order id column. FetchListForComboControl
    ''' supplies the readable description through its own joined query instead.
    ''' </summary>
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

#End Region

#Region " Common Properties "

    ''' <summary>
    ''' Adds no logic of its own; the base class decides whether the object has been updated.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, so callers that do CInt(ID), such as ValidateRecordUsingDatabase
    ''' and SaveRecord, never receive DBNull. The value 0 is also the "not yet saved" marker that
    ''' RecordData uses to set mbIsNew.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If (IsDBNull(mDataRow(FieldNames.PackagingPurchaseOrdersToPackagingMaterialId))) Then
                ' Inside a property getter, assigning to the property name sets the return value.
                ' It does not call the setter.
                ID = 0
            Else
                ID = mDataRow(FieldNames.PackagingPurchaseOrdersToPackagingMaterialId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull.Value, and the getter then reports that
            ' as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PackagingPurchaseOrdersToPackagingMaterialId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackagingPurchaseOrdersToPackagingMaterialId) = Value
            End If
        End Set
    End Property

#End Region

#Region " Field Definitions "

    ''' <summary>
    ''' The DataAnnotations Required and DisplayName attributes give validation UIs their captions
    ''' and messages. The RadPropertyKey attribute names the table and column this property is bound
    ''' to.
    ''' </summary>
    <UIHint("DDLPackagingPurchaseOrderss")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.PackagingPurchaseOrderId)> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    <DisplayName("Packaging Purchase Order")> _
    <Required(ErrorMessage:="Packaging Purchase Order is required")> _
    Public Property PackagingPurchaseOrderId() As Integer
        Get
            ' The row value is an Object that is converted implicitly to Integer. A DBNull in this
            ' column would throw InvalidCastException. New rows hold the column default of -1 set
            ' in mDataTableInit.
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily keeps _packagingPurchaseOrder in step with the foreign key. If the cached ID equals
    ''' PackagingPurchaseOrderId, the cached object is returned with no query. If the key is -1, the
    ''' unsaved default, the object is reset with AddNew. Otherwise the record is opened by id. For
    ''' example, with the key at 42 and a cached ID of 42, nothing is fetched; after the key is set
    ''' to 43, the next read calls OpenRecord(43).
    ''' </summary>
    Public ReadOnly Property PackagingPurchaseOrder() As PackagingPurchaseOrders
        Get
            If (_packagingPurchaseOrder Is Nothing) Then
                ' The related object shares this instance's system arguments and transaction, so
                ' it reads inside the same open transaction.
                _packagingPurchaseOrder = New PackagingPurchaseOrders(mSysArgs, mDbTransaction)
                ' A first-time object starts as a blank new record before it is compared with the
                ' foreign key below.
                _packagingPurchaseOrder.AddNew()
            End If
            With _packagingPurchaseOrder
                If (CInt(.ID) = PackagingPurchaseOrderId) Then
                    'do nothing PackagingPurchaseOrderId = _packagingPurchaseOrder.ID.
                ElseIf (PackagingPurchaseOrderId = -1) Then
                    .AddNew()
                Else
                    Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(PackagingPurchaseOrderId)
                    If (result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success) Then
                        ' The cache is cleared before the throw, so the next read starts again
                        ' from a fresh object and does not reuse one whose load failed.
                        _packagingPurchaseOrder = Nothing
                        ' The message combines the related class's ClassNameAsWords with the
                        ' failed result's ErrorMessage, and the caller receives it as an
                        ' ApplicationException.
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                    End If
                End If
            End With
            Return _packagingPurchaseOrder
        End Get
    End Property

    ''' <summary>
    ''' PackagingMaterialId carries the same validation and list attributes as the purchase order
    ''' key. It is one of the three columns that together must be unique.
    ''' </summary>
    <UIHint("DDLPackagingMaterials")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.PackagingMaterialId)> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    <DisplayName("Packaging Material")> _
    <Required(ErrorMessage:="Packaging Material is required")> _
    Public Property PackagingMaterialId() As Integer
        Get
            ' The value is converted implicitly from the row's Object. The default for unsaved
            ' rows is -1.
            Return mDataRow.Item(FieldNames.PackagingMaterialId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(FieldNames.PackagingMaterialId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same compare, reset-on--1, else-open sequence as PackagingPurchaseOrder, applied
    ''' to PackagingMaterialId and the _packagingMaterial cache.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If (_packagingMaterial Is Nothing) Then
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                If (CInt(.ID) = PackagingMaterialId) Then
                    'do nothing PackagingMaterialId = _packagingMaterial.ID.
                ElseIf (PackagingMaterialId = -1) Then
                    .AddNew()
                Else
                    Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(PackagingMaterialId)
                    If (result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success) Then
                        ' On a failed lookup the cache is dropped and ApplicationException is
                        ' thrown, the same as for the purchase order.
                        _packagingMaterial = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property

    ''' <summary>
    ''' The supplier is the third column of the key that ValidateRecordUsingDatabase and
    ''' FetchListTestUnique treat as unique.
    ''' </summary>
    <UIHint("DDLPackagingMaterialSuppliers")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.PackagingMaterialSupplierId)> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
    <DisplayName("Packaging Material Supplier")> _
    <Required(ErrorMessage:="Packaging Material Supplier is required")> _
    Public Property PackagingMaterialSupplierId() As Integer
        Get
            Return mDataRow.Item(FieldNames.PackagingMaterialSupplierId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(FieldNames.PackagingMaterialSupplierId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same caching and lookup sequence as PackagingPurchaseOrder, applied to
    ''' PackagingMaterialSupplierId and _packagingMaterialSupplier.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialSupplier() As PackagingMaterialSupplier
        Get
            If (_packagingMaterialSupplier Is Nothing) Then
                _packagingMaterialSupplier = New PackagingMaterialSupplier(mSysArgs, mDbTransaction)
                _packagingMaterialSupplier.AddNew()
            End If
            With _packagingMaterialSupplier
                If (CInt(.ID) = PackagingMaterialSupplierId) Then
                    'do nothing PackagingMaterialSupplierId = _packagingMaterialSupplier.ID.
                ElseIf (PackagingMaterialSupplierId = -1) Then
                    .AddNew()
                Else
                    Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(PackagingMaterialSupplierId)
                    If (result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success) Then
                        ' On a failed lookup the cache is dropped and ApplicationException is
                        ' thrown, as in the other two lookups.
                        _packagingMaterialSupplier = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                    End If
                End If
            End With
            Return _packagingMaterialSupplier
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord rejects a Quantity of exactly 0. New rows start at 0, so a value must be set
    ''' before the first save succeeds.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.Quantity)> _
    <DisplayName("Quantity")> _
    <Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Integer
        Get
            Return mDataRow.Item(FieldNames.Quantity)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(FieldNames.Quantity) = Value
        End Set
    End Property

    ''' <summary>
    ''' FetchList multiplies Rate by Quantity in SQL to produce its Total column. A Rate of exactly
    ''' 0 fails ValidateRecord, and new rows start at 0.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.Rate)> _
    <DisplayName("Rate")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            ' The value is converted implicitly from the Decimal column. A DBNull here would
            ' throw.
            Return Me.mDataRow.Item(FieldNames.Rate)
        End Get
        Set(ByVal Value As Decimal)
            Me.mDataRow.Item(FieldNames.Rate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Remaining is saved and listed but never validated. It defaults to 0 and changes only through
    ''' this setter or a row loaded from the database.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.Remaining)> _
    <DisplayName("Remaining")> _
    Public Property Remaining() As Integer
        Get
            Return Me.mDataRow.Item(FieldNames.Remaining)
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(FieldNames.Remaining) = Value
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate doubles as the soft-delete marker. Constants.EmptyDateValue means the row is
    ''' active, and any other date marks it as deleted.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.DeletedDate)> _
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' A Date of Nothing, which is the default Date value, is normalised to EmptyDateValue,
            ' so "cleared" and "never deleted" store the same value.
            If (Value = Nothing) Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' RecordIsDeleted is kept in step on every assignment. For example, assigning Nothing
            ' leaves it False, and assigning any real date sets it True.
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' AddNew sets this to the local DateTime.Now. The INSERT statement does not list this column,
    ''' so the local value is not written, and the stored value is whatever the table supplies.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.CreatedDateTime)> _
    <DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If (IsDBNull(mDataRow(FieldNames.CreatedDateTime))) Then
                ' A DBNull column reads as the default Date instead of throwing.
                Return CType(Nothing, Date)
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' This row version drives optimistic locking. It is sent in the UPDATE's WHERE clause and read
    ''' back after every insert or update. The HiddenInput hint keeps it round-tripping through
    ''' forms without being shown.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    <DisplayName("Concur Time Stamp")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If (IsDBNull(mDataRow(FieldNames.ConcurTimeStamp))) Then
                ' A DBNull timestamp, as on a new unsaved row, is returned as Nothing.
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value() As Byte)
            ' The array is stored in the row as given, with no length or null check.
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' This is a plain Boolean column rendered as a checkbox. FetchList shows it as "Gst
    ''' Applicable", and new rows start at False.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackagingPurchaseOrdersToPackagingMaterial]", FieldNames.GstApplicable)> _
    <UIHint("CheckBox")> _
    <DisplayName("Gst Applicable")> _
    Public Property GstApplicable() As Boolean
        Get
            Return mDataRow.Item(FieldNames.GstApplicable)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow.Item(FieldNames.GstApplicable) = Value
        End Set
    End Property

#End Region

#Region " Standard Methods "

    ''' <summary>
    ''' Add a new record to the datatable
    ''' </summary>
    ''' <remarks>
    ''' AddNew is an overloaded method inherited from BaseBusinessClass
    ''' AddNew(permitDefaultValues As boolean)
    ''' </remarks>
    Public Overrides Sub AddNew()
        'Create a new row in the table and set mDataRow to point to it.
        mbIsNew = True
        ' Resetting OldId matters because UPDATE statements and the timestamp check look up rows
        ' by OldId, not by ID.
        OldId = 0
        RecordIsDeleted = False
        ' mDataRow is replaced, so any unsaved edits on the previous row are dropped. The cached
        ' related objects stay and are checked against the new foreign keys on their next read.
        mDataRow = CreateDataRow()
        ' The local clock supplies this value. The INSERT does not send it, so it only describes
        ' the in-memory row until the record is reloaded.
        mDataRow.Item(FieldNames.CreatedDateTime) = DateTime.Now
        ' Stores the active marker directly instead of going through the DeletedDate setter, and
        ' RecordIsDeleted was already set to False above.
        mDataRow.Item(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded row into an unsaved copy with the same column values, so the next
    ''' SaveRecord inserts it. Unless SkipDbUniquesness is True, a copy that keeps the same order,
    ''' material and supplier fails the uniqueness check, because the original row is counted.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' A zero id marks the row as new. On insert, the timestamp parameter is output only, so
        ' the copied ConcurTimeStamp is not sent.
        mDataRow(FieldNames.PackagingPurchaseOrdersToPackagingMaterialId) = 0
    End Sub

    ''' <summary>
    ''' Adds nothing to the base existence check; the overload below builds the filter that is
    ''' passed to it.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Dim retValue As Boolean
        retValue = MyBase.RecordExists(filterArgs)
        Return retValue
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value counts as not found without touching the database. CInt(Nothing) gives 0,
        ' which is then looked up like any other id.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' CInt throws InvalidCastException for a value that cannot be converted, such as a
            ' non-numeric string.
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " Additional Populate Methods "

    ''' <summary>
    ''' Creates a throwaway instance only to obtain a new row with this class's columns and
    ''' defaults. It then passes the caller's row, that template row and the full column list from
    ''' FieldNames to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dataRow1 As System.Data.DataRow = New PackagingPurchaseOrdersToPackagingMaterial( _
            mSysArgs, _
            mDbTransaction).mDataTable.NewRow()
        InitDataRow( _
            dataRow, _
            dataRow1, _
            PackagingPurchaseOrdersToPackagingMaterial.FieldNames.ToArray())
    End Sub

#End Region

#Region " GetIdByCode "

    ''' <summary>
    ''' Fixes the key type to Integer for the generic base lookup.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " GetFieldNames "

    ''' <summary>
    ''' The array order matches the column order built in mDataTableInit and the SELECT lists in
    ''' this class.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return PackagingPurchaseOrdersToPackagingMaterial.FieldNames.ToArray
    End Function

#End Region

#Region " OpenRecord "

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        Dim retResult As IMethodResult

        ' An id of 0, including Nothing converted by CInt, fails at once without a query. This is
        ' also why a related property never opens its own default id through this path.
        If CInt(value) = 0 Then
            'Create exception for non-entered IDs:
            retResult = New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
            Return retResult
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Only the primary key equality is set after the reset. The base
            ' OpenRecordByFilterArguments runs the query and loads mDataRow.
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Every id, key and natural-key open in this class passes through this single point before
    ''' reaching the base loader.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Dim retValue As IMethodResult
        retValue = MyBase.OpenRecordByFilterArguments(filterArgs)
        Return retValue
    End Function

    ' OpenRecordByPackagingPurchaseOrderIdPackagingMaterialIdPackagingMaterialSupplierId
    Public Function OpenRecordByPackagingPurchaseOrderIdPackagingMaterialIdPackagingMaterialSupplierId(ByVal packagingPurchaseOrderId As Integer, ByVal packagingMaterialId As Integer, ByVal packagingMaterialSupplierId As Integer) As Torvovia.Interfaces.IMethodResult
        ' Opens the row for the natural key of order, material and supplier. These are the same
        ' three columns that ValidateRecordUsingDatabase keeps unique, so at most one row is
        ' expected.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackagingPurchaseOrderId("=") = packagingPurchaseOrderId
            .PackagingMaterialId("=") = packagingMaterialId
            .PackagingMaterialSupplierId("=") = packagingMaterialSupplierId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ' RecordExistsForPackagingPurchaseOrderIdPackagingMaterialIdPackagingMaterialSupplierId
    Public Function RecordExistsForPackagingPurchaseOrderIdPackagingMaterialIdPackagingMaterialSupplierId(ByVal packagingPurchaseOrderId As Integer, ByVal packagingMaterialId As Integer, ByVal packagingMaterialSupplierId As Integer) As Boolean
        ' Checks for the natural-key row. Unlike the uniqueness check, it does not exclude the
        ' current record's own id.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackagingPurchaseOrderId("=") = packagingPurchaseOrderId
            .PackagingMaterialId("=") = packagingMaterialId
            .PackagingMaterialSupplierId("=") = packagingMaterialSupplierId
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " SaveRecord "


    ''' <summary>
    ''' Defers entirely to the base implementation with no extra logic here.
    ''' </summary>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row, or hands the save to the remote provider. The Inserted or Updated
    ''' action is chosen from mbIsNew before anything runs, so the audit and broadcast report the
    ''' state the record had before the save.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim retResult As IMethodResult = New MethodResult
        Dim saveAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If (mbIsNew) Then
            saveAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Inserted
        Else
            saveAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Updated
        End If

        Select Case mSysArgs.ClientType
            ' For these client types, validation and SQL run on the other side of
            ' DalvaVanProvider. On failure the result is Unhandled, and the error text is whatever
            ' the provider call leaves in ErrorMessage.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinCETaskClient
                Dim objectResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, objectResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(saveAction, ID)
                    objectResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    objectResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Unhandled
                End If
                Return objectResult
            Case Else
                Dim errorList As List(Of Torvovia.Interfaces.IValidateRecordResult)
                ' ReOpenRequired is cleared on every attempt and set True only when the write
                ' affects no rows, which tells callers to reload before trying again.
                ReOpenRequired = False
                ' Field checks run first, then the database checks are added to the same list, so
                ' one failed save reports every problem at once.
                errorList = ValidateRecord()
                ValidateRecordUsingDatabase(errorList)
                'Exit without saving if there is an error(s)
                If errorList.Count > 0 Then Return New MethodResult(errorList)
                ' A row with no changes reports Success without writing, auditing or broadcasting,
                ' and mbIsNew and OldId are left as they were.
                If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                'Save
                Try
                    ' The insert or update command is chosen inside this call from mbIsNew.
                    ' Passing mbIsNew again as bIsInsert keeps the timestamp parameter direction
                    ' in step with that choice.
                    Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' No affected rows on an update means the WHERE id and timestamp no longer
                    ' matched, for example because another user saved in the meantime or the row
                    ' is gone. That is reported as a Collision, not as an error.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Collision)
                    Else
                        ' After an insert, the SCOPE_IDENTITY value from the @ReturnId output
                        ' parameter becomes the row's key. On an update the key stays as it is.
                        If mbIsNew Then mDataRow(FieldNames.PackagingPurchaseOrdersToPackagingMaterialId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        ' FieldNames.ConcurTimeStamp is never empty in this class, so the
                        ' refreshed timestamp is always copied back. Without it, the next UPDATE
                        ' would send the old value and collide with its own save.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                    End If

                    'Insert/Update Audit Record 
                    SaveRecordAudit(saveAction)

                    'Save successful. Accept changes.
                    mDataRow.AcceptChanges()

                    ' The broadcast happens only after the audit has run and the row has been
                    ' accepted, so listeners see the saved id.
                    If broadCastEvents Then Broadcast(saveAction, ID)

                    ' OldId now points at the saved row, which the next UPDATE's @WhereId and
                    ' IsTimeStampCurrent use.
                    OldId = ID
                    mbIsNew = False
                    retResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception becomes a failure result carrying the class caption. If the
                    ' throw comes after the statement ran, for example from the audit step,
                    ' mbIsNew and OldId stay as they were.
                    retResult = New MethodResult("Error Saving " & ClassNameToText, ex)
                End Try
                Return retResult
        End Select
    End Function


    ''' <summary>
    ''' Brings the link rows for one parent purchase order in line with a checked list of material
    ''' ids. For each checked id with no row, a row is inserted. For each unchecked id, the matching
    ''' rows are deleted. It stops at the first failed insert or delete, and work already done is
    ''' kept. Both arrays must be non-null; an empty array skips its loop.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Dim retValue As IMethodResult
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinCETaskClient
                Dim result As MethodResult = New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage)) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Unhandled
                End If
                retValue = result
            Case Else
                ' parentId is taken as the purchase order id. CInt throws if it cannot be
                ' converted.
                Dim intOptionalArgument As Integer = CInt(parentId)
                Dim filterArgs As FilterArguments = New FilterArguments
                Dim result As IMethodResult
                With filterArgs
                    Dim value As Integer
                    ' Each Object element is converted implicitly to Integer as it is assigned to
                    ' value.
                    For Each value In checkedValues
                        .ClearFilterParameters()
                        ' Assigning without an operator uses the default "=" of the filter
                        ' property. The reset above removes the previous material id before it is
                        ' reused.
                        .PackagingPurchaseOrderId = intOptionalArgument
                        .PackagingMaterialId = value

                        If Not RecordExists(filterArgs) Then
                            ' Each insert replaces mDataRow, so after the loop this instance holds
                            ' the last row it added. Only the order and material ids are set, and
                            ' every other column keeps its default.
                            AddNew()
                            PackagingPurchaseOrderId = intOptionalArgument
                            PackagingMaterialId = value
                            'Save the new values
                            result = SaveRecord(False)
                            If (result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success) Then
                                Return result
                            End If
                        End If
                    Next

                    For Each value In unCheckedValues
                        .ClearFilterParameters()
                        .PackagingPurchaseOrderId = intOptionalArgument
                        .PackagingMaterialId = value

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True after this method returns. That changes
                            ' later delete calls on this instance, because
                            ' GetDeleteFilterArguments and the DeletedDate check in DeleteRecord
                            ' both read it.
                            EnforceDelete = True
                            ' Every row matching the order and material pair is deleted, whatever
                            ' its supplier.
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If (result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success) Then
                                Return result
                            End If
                        End If
                    Next
                End With
                ' Both loops finished without a failure result, so the local path reports Success.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
        ' Only the remote branch reaches this line; the local branch returns earlier.
        Return retValue
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            ' HasChanges is read by SaveRecord to skip writes; this override adds no logic of its
            ' own.
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' mbIsNew decides which SQL is built, and bIsInsert only decides the timestamp parameter
    ''' direction. Within this class, SaveRecord passes mbIsNew for both, so they always agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If (mbIsNew) Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The column list and the VALUES list must stay in the same order. The key, CreatedDateTime
    ''' and ConcurTimeStamp are left out. The trailing SELECT in the same batch reads the new
    ''' identity and the database-generated timestamp into output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sbInputFields As New System.Text.StringBuilder
        sbInputFields.Append("INSERT INTO [dbo].[PackagingPurchaseOrdersToPackagingMaterial](")
        ' DISPLAY_FIELDNAME is the first column, paired with @PackagingPurchaseOrderId in the
        ' VALUES list.
        sbInputFields.Append(DISPLAY_FIELDNAME)
        sbInputFields.Append(", PackagingMaterialId")
        sbInputFields.Append(", PackagingMaterialSupplierId")
        sbInputFields.Append(", Quantity")
        sbInputFields.Append(", Rate")
        sbInputFields.Append(", Remaining")
        sbInputFields.Append(", DeletedDate")
        sbInputFields.Append(", GstApplicable")
        sbInputFields.Append(") VALUES(")

        sbInputFields.Append(" @PackagingPurchaseOrderId")
        sbInputFields.Append(", @PackagingMaterialId")
        sbInputFields.Append(", @PackagingMaterialSupplierId")
        sbInputFields.Append(", @Quantity")
        sbInputFields.Append(", @Rate")
        sbInputFields.Append(", @Remaining")
        sbInputFields.Append(", @DeletedDate")
        sbInputFields.Append(", @GstApplicable")
        ' SCOPE_IDENTITY returns the identity created in the current scope, so an insert in
        ' another session or a trigger does not change the id read back.
        sbInputFields.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial] WHERE PackagingPurchaseOrdersToPackagingMaterialId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbInputFields.ToString)
    End Function

    ''' <summary>
    ''' The SET clause comes from the base SaveRecordUpdateSQLGet. The WHERE clause matches both the
    ''' id and the timestamp, which gives optimistic locking: a row changed by someone else is not
    ''' updated, and SaveRecord turns the zero row count into a Collision.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sbInputFields As New System.Text.StringBuilder
        sbInputFields.Append("UPDATE [dbo].[PackagingPurchaseOrdersToPackagingMaterial] SET ")
        sbInputFields.Append(SaveRecordUpdateSQLGet)
        sbInputFields.Append(" WHERE PackagingPurchaseOrdersToPackagingMaterialId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' A second statement in the same batch rereads the timestamp the update generated and
        ' echoes @WhereId into @ReturnId, so both output parameters are filled as they are after
        ' an insert.
        sbInputFields.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial] WHERE PackagingPurchaseOrdersToPackagingMaterialId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbInputFields.ToString)
        ' @WhereId comes from OldId, the id the row was loaded or last saved with, not from the
        ' current ID column.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds the eight data parameters used by both statements, then the timestamp parameter and the
    ''' ReturnId output. The parameter names must match the placeholders written in
    ''' CreateInsertDbCommand and by SaveRecordUpdateSQLGet.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackagingPurchaseOrderId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialSupplierId", DbType.Int32, PackagingMaterialSupplierId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "Remaining", DbType.Int32, Remaining)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "GstApplicable", DbType.Boolean, GstApplicable)
        ' The command is cast to SqlCommand to add a typed Binary parameter. A command from any
        ' other provider throws InvalidCastException here.
        Dim p As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If (bIsInsert) Then
            ' On insert there is no timestamp to compare yet, so the parameter only receives the
            ' new value from the batch's SELECT.
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            ' On update, the held timestamp is sent for the WHERE comparison, and the same
            ' parameter receives the new value afterwards.
            p.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " ValidateRecord "

    ''' <summary>
    ''' Each failed rule adds one result keyed by its column name, and an empty list means the
    ''' fields passed. Only exactly 0 is rejected; for example, a Quantity of -5 or a Rate of -1.25
    ''' passes.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Inside the function, ValidateRecord refers to the implicit return variable, not to a
        ' recursive call, so each Add builds up the list that is returned.
        ValidateRecord = New List(Of IValidateRecordResult)
        'Mandatory fields
        If PackagingPurchaseOrderId = 0 Then ValidateRecord.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packaging Purchase Order must be specified."))
        If PackagingMaterialId = 0 Then ValidateRecord.Add(New ValidateRecordResult(FieldNames.PackagingMaterialId, "Packaging Material must be specified."))
        If PackagingMaterialSupplierId = 0 Then ValidateRecord.Add(New ValidateRecordResult(FieldNames.PackagingMaterialSupplierId, "Packaging Material Supplier must be specified."))
        If Quantity = 0 Then ValidateRecord.Add(New ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
        If Rate = 0 Then ValidateRecord.Add(New ValidateRecordResult(FieldNames.Rate, "Rate must be specified."))

    End Function

    ''' <summary>
    ''' Adds database-backed errors to the caller's list: a duplicate natural key, and a stale
    ''' timestamp. It is overridable so that a subclass can change these checks.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        'Check uniqueness through database call
        If Not (SkipDbUniquesness And IsNew) Then
            ' This filter is not reset after construction, so the default deleted-date parameter
            ' from the FilterArguments constructor stays part of the COUNT query.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .PackagingPurchaseOrderId("=") = PackagingPurchaseOrderId
                .PackagingMaterialId("=") = PackagingMaterialId
                ' For example, saving a new row with order 5, material 7 and supplier 3 while row
                ' 12 already holds that triple gives a count of 1 and an error. Saving row 12
                ' itself gives 0, because of the Id "<>" condition below.
                .PackagingMaterialSupplierId("=") = PackagingMaterialSupplierId

                'consider ID
                .Id("<>") = CInt(ID)

                'Create the SQL statement to check for uniquess:
                Dim uniqueCount As Integer
                ' The COUNT runs inside the current transaction, and the Using block disposes the
                ' command. A default of 0 is passed to ExecuteScalar for the count.
                Using uniqueCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(PackagingPurchaseOrdersToPackagingMaterialId) AS Tally FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial] ")
                    'Return True (Unique) if tally is 0, otherwise return False
                    uniqueCount = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, uniqueCmd, 0)
                End Using
                ' The error is keyed to the primary key column rather than to one of the three key
                ' fields, because the whole combination is duplicated.
                If uniqueCount > 0 Then errors.Add(New ValidateRecordResult(FieldNames.PackagingPurchaseOrdersToPackagingMaterialId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End With
        End If

        ' The timestamp check runs even when the uniqueness check was skipped.
        If Me.IsTimeStampCurrent Then Return
        errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub

#End Region

#Region " IsTimeStampCurrent "

    ''' <summary>
    ''' Asks whether the row stored under OldId still carries the timestamp this instance holds.
    ''' FieldNames.ConcurTimeStamp is never empty here, so the early True return never applies in
    ''' this class.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is 0 on new and cloned rows, so the lookup targets the id the record was
            ' loaded with, not the current ID.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        ' The base overload runs the lookup with this id and timestamp filter.
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " DeleteRecord "

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Object.Equals only matches a boxed Integer 0. A Long 0 or the string "0" passes this
        ' check and is then handled by OpenRecord, and a value of Nothing throws
        ' NullReferenceException here.
        If value.Equals(0) Then
            'Create exception for non-entered IDs:
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PackagingPurchaseOrdersToPackagingMaterialId has not been specified.")
        End If

        Dim retResult As IMethodResult
        Select Case mSysArgs.ClientType
            ' For these client types, the provider receives the id, ignoreWarnings and
            ' EnforceDelete, and a local broadcast follows only when it succeeds.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinCETaskClient
                retResult = New MethodResult
                If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, retResult.ErrorMessage)) Then
                    If (broadCastEvents) Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    retResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    retResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Unhandled
                End If
                Return retResult
            Case Else
                ' Local delete sequence: open the record, possibly stop early, run DeleteRecordOK,
                ' delete children, run the delete command, mark RecordIsDeleted, write the audit
                ' record, broadcast. Each step's failure result is returned as it is.
                Try
                    ' Open the record to be deleted so that the forms can check
                    ' fields and relationships on delete.
                    retResult = OpenRecord(value)
                    ' When the record opens and its DeletedDate is earlier than the server date,
                    ' the call reports Success without deleting anything, unless EnforceDelete is
                    ' set.
                    If retResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If retResult.Result <> IMethodResult.MethodResultStatus.Success Then Return retResult

                    ' True is passed here as ignoreWarnings, not the caller's ignoreWarnings
                    ' argument.
                    retResult = DeleteRecordOK(value, True)
                    If retResult.Result <> IMethodResult.MethodResultStatus.Success Then Return retResult

                    ' CInt is applied to the id before the child step. This class has no child
                    ' rows, so this step always succeeds.
                    retResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If retResult.Result <> IMethodResult.MethodResultStatus.Success Then Return retResult

                    ' The id filter starts from a reset FilterArguments. Base
                    ' CreateDeleteDbCommand builds the statement, and its affected-row count is
                    ' not checked.
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                    End With

                    ' Delete successful - turn the write flag back on.
                    RecordIsDeleted = True

                    ' Insert Audit Record for deleted record
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch exc As Exception
                    ' Deal with SQL delete Exceptions
                    If TypeOf exc Is SqlException AndAlso CType(exc, SqlException).Number = 547 Then
                        retResult = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(exc.Message), exc)
                        ' Exit Try skips the generic message below, so the foreign key message is
                        ' the one returned.
                        Exit Try
                    End If
                    retResult = New MethodResult("Error Deleting 'Packaging Purchase Orders To Packaging Material' Record: " & exc.Message, exc)
                End Try
        End Select
        Return retResult
    End Function

    ''' <summary>
    ''' The remote path asks the provider and returns Failure when it says no. The local path
    ''' returns Success when ignoreWarnings is True. Otherwise it returns the result early if it
    ''' carries an error or warning message, or marks it Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim retResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinCETaskClient
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, retResult.ErrorMessage, retResult.WarningMessage, ignoreWarnings)) Then
                    retResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    retResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                Return retResult
            Case Else
                Dim classWords As String = ClassNameAsWords
                If (Len(retResult.ErrorMessage) > 0) Then
                    Return retResult
                End If
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If Len(retResult.WarningMessage) > 0 Then
                    Return retResult
                End If
                retResult.Result = IMethodResult.MethodResultStatus.Success
        End Select
        Return retResult
    End Function

    ''' <summary>
    ''' Hands a new instance, built with only mSysArgs, to the base overload as the object that does
    ''' the work for each id.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A plain FilterArguments carries only the default deleted-date parameter from its
    ''' constructor, so the delete covers every row that parameter lets through, with no broadcast
    ''' and with warnings honoured.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ' DeleteChildren
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch exc As Exception
            Return New MethodResult("Error deleting child records for Packaging Purchase Orders To Packaging Material", exc)
        End Try
    End Function

#End Region

#Region " DeleteRecordsByXxx "

    ''' <summary>
    ''' When EnforceDelete is set, the parameters added by the constructor, which are only the
    ''' default deleted-date parameter, are cleared. An enforced delete is then not limited by that
    ''' parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ' DeleteRecordsByXxxxx
    Public Function DeleteRecordsByPackagingPurchaseOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every link row for one purchase order, applying the enforced-delete rule from
        ' GetDeleteFilterArguments.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingPurchaseOrderId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ' DeleteRecordsByXxxxx
    Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every link row for one material across all orders and suppliers.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingMaterialId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ' DeleteRecordsByXxxxx
    Public Function DeleteRecordsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every link row for one supplier.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingMaterialSupplierId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " ReactivateRecord "

    ''' <summary>
    ''' Reactivates a soft-deleted row by clearing its DeletedDate through a separate instance, so
    ''' this instance's own row is left untouched. A failed open or save throws
    ''' InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Not all objects have a 'DeletedDate' field. So first check.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' The separate instance shares the transaction, so the reactivation commits or rolls back
        ' with the caller's work.
        Dim obj As New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
        Dim retResult As IMethodResult = obj.OpenRecord(value)
        If retResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(retResult.ErrorMessage)

        ' The cutoff handed to child reactivation is one minute before the row's own deletion
        ' time. For example, a row deleted at 10:30 passes 10:29.
        Dim REACTIVATED_ACTIVATION_DATE As DateTime = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' This save runs the full validation. If an active row already holds the same order,
        ' material and supplier, the save fails and the throw below follows.
        retResult = obj.SaveRecord()
        If retResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(retResult.ErrorMessage)

        ReActivateChildRecords(value, REACTIVATED_ACTIVATION_DATE)
    End Sub

    ''' <summary>
    ''' Has no body, because no child records depend on this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

#End Region

#Region " ListByFilterArguments "

    ''' <summary>
    ''' Runs one query with every column and no ORDER BY, then wraps each row in its own instance.
    ''' Every item shares the transaction. Each item's related-object properties open their own
    ''' records the first time they are read, so walking UniqueDescription over n items can run up
    ''' to 3n further queries.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim result As New List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim dt As System.Data.DataTable
        Dim strSQL As String
        Dim strOrderBy As String

        strSQL = "SELECT  " & FieldNames.PackagingPurchaseOrdersToPackagingMaterialId & ", " & FieldNames.PackagingPurchaseOrderId & ", " & FieldNames.PackagingMaterialId & ", " & FieldNames.PackagingMaterialSupplierId & ", " & FieldNames.Quantity & ", " & FieldNames.Rate & ", " & FieldNames.Remaining & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.GstApplicable & " FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial]"

        strOrderBy = String.Empty

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim item As PackagingPurchaseOrdersToPackagingMaterial
        For Each dr As System.Data.DataRow In dt.Rows
            item = New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
            ' OpenRecordByDataRow fills the item from the row already fetched, so no extra query
            ' runs per item at this step.
            item.OpenRecordByDataRow(dr)
            result.Add(item)
        Next
        Return result
    End Function

#End Region

#Region " List "

    ''' <summary>
    ''' Starts from a new FilterArguments, so the default deleted-date parameter applies.
    ''' </summary>
    Public Function PackagingPurchaseOrdersToPackagingMaterials() As IQueryable(Of PackagingPurchaseOrdersToPackagingMaterial)
        Return PackagingPurchaseOrdersToPackagingMaterials(New FilterArguments)
    End Function

    ''' <summary>
    ''' Same query and wrapping as ListByFilterArguments. The list is copied to an array and exposed
    ''' with AsQueryable, so any LINQ operators applied later run in memory, not in SQL.
    ''' </summary>
    Private Function PackagingPurchaseOrdersToPackagingMaterials(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim result As New List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim dt As System.Data.DataTable
        Dim strSQL As String
        Dim strOrderBy As String

        strSQL = "SELECT  " & FieldNames.PackagingPurchaseOrdersToPackagingMaterialId & ", " & FieldNames.PackagingPurchaseOrderId & ", " & FieldNames.PackagingMaterialId & ", " & FieldNames.PackagingMaterialSupplierId & ", " & FieldNames.Quantity & ", " & FieldNames.Rate & ", " & FieldNames.Remaining & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.GstApplicable & " FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial]"

        strOrderBy = String.Empty

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim item As PackagingPurchaseOrdersToPackagingMaterial
        For Each dr As System.Data.DataRow In dt.Rows
            item = New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(dr)
            result.Add(item)
        Next
        Return result.ToArray.AsQueryable
    End Function

#End Region

#Region " ListAsDataTable "

    ''' <summary>
    ''' A new FilterArguments supplies the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' For these client types the provider returns the table. Locally, only an empty
    ''' OptionalStringArgument is supported. In Visual Basic a Nothing string also equals "", so an
    ''' unset argument takes the first Case, and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinCETaskClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim strBaseSQL, strOrderBySQL, strExtraSQL, strWhereSQL As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strBaseSQL = LIST_SQL
                        strOrderBySQL = LIST_SQL_ORDER_BY
                        strExtraSQL = ""
                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text and the filterArgs are both passed to CreateCommand, together
                ' with the base query, ORDER BY and extra text.
                strWhereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strBaseSQL, strWhereSQL, strOrderBySQL, strExtraSQL)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function
#End Region

#Region " FetchListForComboControl "

    ''' <summary>
    ''' A new FilterArguments supplies the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns an [ID] and description pair for drop-downs. The LEFT OUTER JOIN keeps link rows
    ''' whose purchase order row is missing, with a null caption. Only an empty
    ''' OptionalStringArgument is supported, and other values throw NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim optionStr, extraStr, sqlStatementStr, whereStr As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                extraStr = ""
                optionStr = ""
                sqlStatementStr = "SELECT  [dbo].[PackagingPurchaseOrdersToPackagingMaterial].PackagingPurchaseOrdersToPackagingMaterialId As [ID], [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderDescription AS [Packaging Purchase Order] FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial]  LEFT OUTER JOIN [dbo].[PackagingPurchaseOrders] ON [dbo].[PackagingPurchaseOrdersToPackagingMaterial].PackagingPurchaseOrderId = [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderId"
                ' This replaces the empty optionStr set a few lines above, so combo lists are
                ' always sorted by order description, ascending.
                optionStr = " ORDER BY dbo.PackagingPurchaseOrders.PackagingPurchaseOrderDescription ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereStr = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlStatementStr, whereStr, optionStr, extraStr)

    End Function

#End Region

#Region " FetchListTestUnique "

    ''' <summary>
    ''' Checks, in memory, that the row's natural key of order, material and supplier is not
    ''' repeated in the given DataTable, using the same three columns as the database uniqueness
    ''' check.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        Dim populateUniqueKeyFields() As String = _
            {DISPLAY_FIELDNAME, FieldNames.PackagingMaterialId, FieldNames.PackagingMaterialSupplierId}

        'Use mapped field names
        populateUniqueKeyFields = GetMappedFieldNames(populateUniqueKeyFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, populateUniqueKeyFields)
    End Function

#End Region

#Region " FetchList, FetchDataSet and PerformGenericOperation "

    ''' <summary>
    ''' An empty ORDER BY leaves row order to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' This is the detailed grid query. INNER JOINs drop any link row whose order, material or
    ''' supplier row is missing. Total is computed in SQL as Rate multiplied by Quantity; for
    ''' example, a Rate of 2.50 and a Quantity of 4 give 10.00. A Nothing filter is replaced with a
    ''' new one.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sqlStr, extraSql, whereStr As String
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Select Case filterArgs.OptionalStringArgument
            Case ""
                extraSql = ""
                sqlStr = "SELECT [dbo].[PackagingPurchaseOrdersToPackagingMaterial].PackagingPurchaseOrdersToPackagingMaterialId AS [ID], [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderId, [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderDescription AS [Packaging Purchase Order], [dbo].[PackagingMaterial].PackagingMaterialId, [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierId, [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierDescription AS [Packaging Material Supplier], [dbo].[PackagingPurchaseOrdersToPackagingMaterial].Quantity AS [Quantity], [dbo].[PackagingPurchaseOrdersToPackagingMaterial].Rate AS [Rate], [dbo].[PackagingPurchaseOrdersToPackagingMaterial].Rate * [dbo].[PackagingPurchaseOrdersToPackagingMaterial].Quantity AS [Total], [dbo].[PackagingPurchaseOrdersToPackagingMaterial].Remaining AS [Remaining], [dbo].[PackagingPurchaseOrdersToPackagingMaterial].GstApplicable AS [Gst Applicable], [dbo].[PackagingPurchaseOrdersToPackagingMaterial].DeletedDate AS [Deleted Date], [dbo].[PackagingPurchaseOrdersToPackagingMaterial].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial]  INNER JOIN dbo.[PackagingPurchaseOrders] ON [dbo].[PackagingPurchaseOrdersToPackagingMaterial].[PackagingPurchaseOrderId] = dbo.[PackagingPurchaseOrders].[PackagingPurchaseOrderId] INNER JOIN dbo.[PackagingMaterial] ON [dbo].[PackagingPurchaseOrdersToPackagingMaterial].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId] INNER JOIN dbo.[PackagingMaterialSupplier] ON [dbo].[PackagingPurchaseOrdersToPackagingMaterial].[PackagingMaterialSupplierId] = dbo.[PackagingMaterialSupplier].[PackagingMaterialSupplierId]"
            Case Else
                ' Any OptionalStringArgument other than an empty one throws
                ' NotImplementedException.
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereStr = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlStr, whereStr, orderBySql, extraSql)
    End Function

    ''' <summary>
    ''' Only the remote branch can return data. Locally, every fetchName reaches the Case Else and
    ''' throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinCETaskClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally, every methodName is unsupported: errmsg is set and False is returned. Only the
    ''' remote branch can run an operation.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinCETaskClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' This DataSet overload behaves the same way: the remote branch forwards to the provider, and
    ''' locally it always returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinCETaskClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region " ListAsObjects "

    ''' <summary>
    ''' Passes Nothing instead of a new FilterArguments, so the constructor's default deleted-date
    ''' parameter is not part of this call. How a Nothing filter is handled is left to
    ''' CreateCommand.
    ''' </summary>
    Public Function ListAsPackagingPurchaseOrdersToPackagingMaterials() As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Return ListAsPackagingPurchaseOrdersToPackagingMaterials(Nothing)
    End Function

    ''' <summary>
    ''' Same query and wrapping as ListByFilterArguments. It is private, and the public overload and
    ''' the by-key helpers below supply the filter.
    ''' </summary>
    Private Function ListAsPackagingPurchaseOrdersToPackagingMaterials(ByVal filterArgs As IFilterArguments) As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim result As New List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim dt As System.Data.DataTable
        Dim strSQL As String
        Dim strOrderBy As String

        strSQL = "SELECT  " & FieldNames.PackagingPurchaseOrdersToPackagingMaterialId & ", " & FieldNames.PackagingPurchaseOrderId & ", " & FieldNames.PackagingMaterialId & ", " & FieldNames.PackagingMaterialSupplierId & ", " & FieldNames.Quantity & ", " & FieldNames.Rate & ", " & FieldNames.Remaining & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.GstApplicable & " FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial]"

        strOrderBy = String.Empty

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim item As PackagingPurchaseOrdersToPackagingMaterial
        For Each dr As System.Data.DataRow In dt.Rows
            item = New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(dr)
            result.Add(item)
        Next
        Return result
    End Function
    ''' <summary>
    ''' The base FetchListWithProperties result is cast to DataTable, so any other return type
    ''' throws InvalidCastException. Each row is then wrapped with OpenRecordByDataRow, as in the
    ''' other list methods.
    ''' </summary>
    Public Function ListAsPackagingPurchaseOrdersToPackagingMaterialsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim result As New List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim dt As System.Data.DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), System.Data.DataTable)

        Dim item As PackagingPurchaseOrdersToPackagingMaterial
        For Each dr As System.Data.DataRow In dt.Rows
            item = New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(dr)
            result.Add(item)
        Next
        Return result
    End Function

#End Region

#Region " DB Specific List Methods "

    ''' <summary>
    ''' Each helper in this region combines an equality on one key with DeletedDate "&gt;=" on the
    ''' given date, and passes both conditions to the matching list method. The caller's date
    ''' therefore controls which soft-deleted rows are included in the result.
    ''' </summary>
    Public Function PackagingPurchaseOrdersToPackagingMaterialsByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value
        Return PackagingPurchaseOrdersToPackagingMaterials(filterArgs)
    End Function

    ''' <summary>
    ''' Same key and date filter as above, returned through ListAsDataTable's two-column list.
    ''' </summary>
    Public Function ListAsDataTableByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same key and date filter as above, returned as a List of wrapped objects.
    ''' </summary>
    Public Function ListAsPackagingPurchaseOrdersToPackagingMaterialsByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value
        Return ListAsPackagingPurchaseOrdersToPackagingMaterials(filterArgs)
    End Function

    ''' <summary>
    ''' Same key and date filter as above, fed to the combo query with its LEFT JOIN description.
    ''' </summary>
    Public Function FetchListForComboControlByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The material key gets the same four result shapes as the purchase order key, each with the
    ''' DeletedDate "&gt;=" condition.
    ''' </summary>
    Public Function PackagingPurchaseOrdersToPackagingMaterialsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return PackagingPurchaseOrdersToPackagingMaterials(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingPurchaseOrdersToPackagingMaterialsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return ListAsPackagingPurchaseOrdersToPackagingMaterials(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The supplier key gets the same pattern: key equality plus DeletedDate "&gt;=" on the given
    ''' date.
    ''' </summary>
    Public Function PackagingPurchaseOrdersToPackagingMaterialsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId("=") = value
        Return PackagingPurchaseOrdersToPackagingMaterials(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingPurchaseOrdersToPackagingMaterialsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId("=") = value
        Return ListAsPackagingPurchaseOrdersToPackagingMaterials(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' These helpers filter on the date alone. For example, passing a date d returns every row
    ''' whose DeletedDate is on or after d, whatever its keys.
    ''' </summary>
    Public Function PackagingPurchaseOrdersToPackagingMaterialsByDeletedDate(ByVal value As Date) As IQueryable(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PackagingPurchaseOrdersToPackagingMaterials(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingPurchaseOrdersToPackagingMaterialsByDeletedDate(ByVal value As Date) As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackagingPurchaseOrdersToPackagingMaterials(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " DBSpecific RecordCount methods "

    ''' <summary>
    ''' These counts use the same key and date filters as the list helpers, passed to the base
    ''' RecordCount. For example, RecordCountByPackagingPurchaseOrderId(5, d) counts rows with order
    ''' 5 and DeletedDate on or after d.
    ''' </summary>
    Public Function RecordCountByPackagingPurchaseOrderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingPurchaseOrderId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by DeletedDate alone, with no key condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " New "

    ''' <summary>
    ''' Every constructor only forwards to the base class. The related-object properties and
    ''' InitDataRow build new instances from this one's mSysArgs and mDbTransaction, so those
    ''' instances share its connection settings and transaction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' This constructor takes only a transaction, with no system arguments.
    ''' </summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first. It then sets ClassNameAsWords, which appears in delete and open
    ''' error messages, and turns on UsesDeletedDate, which matches the soft-delete handling of
    ''' DeletedDate throughout this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " GetOpenRecordSelect "


    ''' <summary>
    ''' Gives the same column list as FieldNames.OpenRecordSelect and the list queries. Any change
    ''' to the columns must be made here, there, in mDataTableInit and in FieldNames.ToArray
    ''' together.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  " & FieldNames.PackagingPurchaseOrdersToPackagingMaterialId & ", " & FieldNames.PackagingPurchaseOrderId & ", " & FieldNames.PackagingMaterialId & ", " & FieldNames.PackagingMaterialSupplierId & ", " & FieldNames.Quantity & ", " & FieldNames.Rate & ", " & FieldNames.Remaining & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.GstApplicable & " FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial]"

    End Function

#End Region

#Region " RecordData "

    ''' <summary>
    ''' Exchanges the row as a dictionary, for example with a remote provider. The setter also
    ''' rebuilds the bookkeeping that a database load would normally set.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of System.Object, System.Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of System.Object, System.Object))
            If (mDataRow Is Nothing) Then
                ' A NewData call supplies a row first when none exists yet, so the dictionary
                ' always has a target row.
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            ' For example, a dictionary whose key is 15 sets OldId to 15 and mbIsNew to False, so
            ' the next SaveRecord updates row 15. A key of 0 gives a new record that is inserted.
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.PackagingPurchaseOrdersToPackagingMaterialId)) = 0)
            ' RecordIsDeleted is recomputed from the loaded DeletedDate, which keeps it consistent
            ' with the DeletedDate setter's rule.
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " mDataTableInit "

    ''' <summary>
    ''' Defines the in-memory schema and its defaults. The key defaults to 0, meaning unsaved. The
    ''' three foreign keys default to -1, which makes the related-object properties return blank
    ''' records without a query.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'Initialise with a new DataTable
        mDataTable = New DataTable

        'Utilise the WITH keyword as we will be working with the columns of the table only.
        With mDataTable
            'Create Columns
            Dim c As DataColumn

            'Id Field
            c = New DataColumn(FieldNames.PackagingPurchaseOrdersToPackagingMaterialId, GetType(Integer))
            ' A key of 0 is the value that marks a row as new in RecordData and that makes
            ' OpenRecord fail.
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 is the value the related-object properties treat as "not chosen", so they call
            ' AddNew instead of OpenRecord.
            c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn(FieldNames.PackagingMaterialId, GetType(Integer))
            c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn(FieldNames.PackagingMaterialSupplierId, GetType(Integer))
            c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn(FieldNames.Quantity, GetType(Integer))
            ' A Quantity left at 0 fails ValidateRecord until a value is set.
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(FieldNames.Rate, GetType(Decimal))
            ' A Rate left at 0 also fails ValidateRecord.
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(FieldNames.Remaining, GetType(Integer))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' New rows start as active because they hold the EmptyDateValue marker.
            c.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(c)

            ' This column has no default. AddNew fills it, and rows loaded from the database carry
            ' the stored value.
            c = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(c)

            c = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' The timestamp has no value until the first save reads one back from the database.
            c.DefaultValue = Nothing
            .Columns.Add(c)

            c = New DataColumn(FieldNames.GstApplicable, GetType(Boolean))
            ' GstApplicable starts False, so the checkbox is unchecked on new records.
            c.DefaultValue = False
            .Columns.Add(c)

        End With
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Collects WHERE conditions for this table. Each property setter records a column, its DbType,
    ''' a value and an operator, defaulting to "=". The getters ignore the operator argument and
    ''' return the stored filter value for that column, falling back to the type's default value.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The Id filter uses the primary key column; the getter ignores arithOperator.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingPurchaseOrdersToPackagingMaterialId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrdersToPackagingMaterialId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This uses DISPLAY_FIELDNAME as its column, which is the purchase order foreign key.
        ''' </summary>
        Public Property PackagingPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialSupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialSupplierId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Remaining(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Remaining, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Remaining, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list, count and delete helpers above all set DeletedDate with "&gt;=", which is the
        ''' condition that decides which soft-deleted rows they return.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from and to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from and to range on CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent uses this filter together with Id to find the stored row version.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the default deleted-date parameter on this table,
        ''' which is why the earlier code distinguishes between calling ClearFilterParameters and
        ''' not calling it.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Holds the column names used everywhere in this class. Id and
    ''' PackagingPurchaseOrdersToPackagingMaterialId hold the same column name.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PackagingPurchaseOrdersToPackagingMaterialId"
        Public Const PackagingPurchaseOrdersToPackagingMaterialId As String = "PackagingPurchaseOrdersToPackagingMaterialId"
        Public Const PackagingPurchaseOrderId As String = "PackagingPurchaseOrderId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const Remaining As String = "Remaining"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const GstApplicable As String = "GstApplicable"
        ''' <summary>
        ''' This constant is built at compile time and matches the text returned by
        ''' GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & PackagingPurchaseOrdersToPackagingMaterialId & ", " & PackagingPurchaseOrderId & ", " & PackagingMaterialId & ", " & PackagingMaterialSupplierId & ", " & Quantity & ", " & Rate & ", " & Remaining & ", " & DeletedDate & ", " & CreatedDateTime & ", " & ConcurTimeStamp & ", " & GstApplicable & " FROM [dbo].[PackagingPurchaseOrdersToPackagingMaterial]"

        ''' <summary>
        ''' The array order matches the column order in mDataTableInit. InitDataRow and
        ''' GetFieldNames both use it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackagingPurchaseOrdersToPackagingMaterialId, PackagingPurchaseOrderId, PackagingMaterialId, PackagingMaterialSupplierId, Quantity, Rate, Remaining, DeletedDate, CreatedDateTime, ConcurTimeStamp, GstApplicable}
        End Function
    End Class
End Class
