' Maps one row of the ProductToPalletType table onto a business object whose state lives in one
' DataRow, mDataRow. Each row links a product to a pallet type and carries units per pallet,
' weights, a packaging material set and pallet space. Saving, deleting and listing branch on the
' client type: Client and Web callers are forwarded to DalvaVanProvider, and all other callers
' build SQL here and run it through the base class helpers. A save runs ValidateRecord, then the
' database uniqueness and timestamp checks, then an INSERT or a timestamp-guarded UPDATE. The
' nested FilterArguments class carries the column filters that every query, count and delete
' method passes on.
Option Explicit On
Option Strict On
Imports System.Text
Imports Torvovia.Core
Imports System.Net.Http
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Models
Imports DorleZa.RegistryWrappers
Imports Microsoft.Practices.EnterpriseLibrary.Data
''' <summary>
''' Class ProductToPalletType.
''' </summary>
<DataContract> _
Public Class ProductToPalletType

    Inherits BaseBusinessClass

    ''' <summary>
    ''' ProductId serves as the display column, the find member, the first key of the uniqueness
    ''' check and the parameter name in the insert, so changing this constant changes all of those
    ''' uses together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductId"

    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which then appears in the delete error
    ''' message built by DeleteRecord.
    ''' </summary>
    Public Const ClassNameToText As String = "Product To Pallet Type"

    ''' <summary>
    ''' Every FilterArguments property keys its filter by this bracketed name. The RadPropertyKey
    ''' attributes on the properties repeat the same text as literals, so a rename has to touch
    ''' both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductToPalletType]"

    ''' <summary>
    ''' Cached related objects behind the Product, PalletType and PackagingMaterialSet properties.
    ''' Each is built on first read and is reloaded whenever its id column no longer matches the
    ''' cached object's ID.
    ''' </summary>
    Private _product As Product
    Private _palletType As PalletType
    Private _packagingMaterialSet As PackagingMaterialSet

    ''' <summary>
    ''' When this is True and the record is new, ValidateRecordUsingDatabase skips the duplicate
    ''' ProductId/PalletTypeId count. Existing records are still counted, and the timestamp check
    ''' runs either way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp key when IsTimeStampCurrent
    ''' reports that the stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Appended by the local branch of ListAsDataTable after the WHERE clause built from the
    ''' filters, so list rows come back in ProductId order.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductId"
    ''' <summary>
    ''' Returns only four columns, and ProductId is aliased [Product], so callers of ListAsDataTable
    ''' read the product id under that name and do not get the weights or the packaging set.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductToPalletTypeId, ProductId As [Product], PalletTypeId, UnitsPerPallet FROM [dbo].[ProductToPalletType]"

#Region "Filter Arguments Class"

    ''' <summary>
    ''' Each property stores a filter keyed by TABLE_NAME and a column through SetFilter, using the
    ''' operator argument, which defaults to "=". For example, args.Id("&lt;&gt;") = 7 records
    ''' ProductToPalletTypeId &lt;&gt; 7. Each getter reads back the stored value, or the given
    ''' fallback when none is set.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        ''' <summary>
        ''' Named Id, but it filters the ProductToPalletTypeId column. OpenRecord, RecordExists,
        ''' IsTimeStampCurrent and DeleteRecord locate a row through it.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductToPalletTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductToPalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Uses DISPLAY_FIELDNAME as the column name, which keeps this filter tied to the
                ' same ProductId column the display and uniqueness logic use.
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' CDate(Nothing) is the default Date value, returned when no DeletedDate filter
                ' has been stored.
                Return GetFilterValue(TABLE_NAME, "DeletedDate", CDate(Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds of the DeletedDate filter in one call through SetDateRange, instead of
        ''' two operator-based assignments that would share one key.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", CDate(Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Filtered as DbType.Binary. IsTimeStampCurrent pairs it with Id so that a row matches
        ''' only when both the key and the stamp are unchanged.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property UnitsPerPallet(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The decimal filters fall back to CDec(0) when no value is stored, so a stored
                ' filter of 0 and an absent filter read back the same.
                Return GetFilterValue(TABLE_NAME, "UnitsPerPallet", CDec(0))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "UnitsPerPallet", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property NettWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "NettWeight", CDec(0))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "NettWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property GrossWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "GrossWeight", CDec(0))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "GrossWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PackagingMaterialSetId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PackagingMaterialSetId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialSetId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FacilitySpecificMaterialSet(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' The boolean filter falls back to False, which likewise cannot be told apart from
                ' an explicit False filter by reading the getter.
                Return GetFilterValue(TABLE_NAME, "FacilitySpecificMaterialSet", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "FacilitySpecificMaterialSet", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property PalletSpace(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "PalletSpace", CDec(0))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PalletSpace", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the default DeletedDate parameter. Callers in this
        ''' class that want only their own filters, such as OpenRecord, RecordExists and
        ''' IsTimeStampCurrent, call ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            ' The default parameter is registered against the DeletedDate column of this table.
            ' GetDeleteFilterArguments removes it again only when EnforceDelete is set.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub
    End Class

#End Region

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Lets base-class code obtain a filter object of this concrete type, with the default
        ' DeletedDate parameter already in place.
        Return New ProductToPalletType.FilterArguments()
    End Function

    ''' <summary>
    ''' Returns the database field name for the specified property.
    ''' </summary>
    ''' <param name="m">The property member.</param>
    ''' <returns>System.String.</returns>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Translates a property's member name into the column used in filter expressions. Most
        ' names equal their column, but ID maps to ProductToPalletTypeId. Any other name,
        ' including navigation properties such as Product or PalletType, throws
        ' NotSupportedException, so a newly mapped property needs its own case here.
        Dim fieldName As String

        Select Case m.Name
            Case "ID"
                fieldName = "ProductToPalletTypeId"
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "PalletTypeId"
                fieldName = "PalletTypeId"
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case "UnitsPerPallet"
                fieldName = "UnitsPerPallet"
            Case "NettWeight"
                fieldName = "NettWeight"
            Case "GrossWeight"
                fieldName = "GrossWeight"
            Case "PackagingMaterialSetId"
                fieldName = "PackagingMaterialSetId"
            Case "FacilitySpecificMaterialSet"
                fieldName = "FacilitySpecificMaterialSet"
            Case "PalletSpace"
                fieldName = "PalletSpace"
            Case Else
                ' The message names the rejected member, which makes it visible which property a
                ' caller tried to use in a filter.
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returning False opts this class out of the generic UI.
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToString() As String

        ' Text comes from UniqueDescription, which is only the product id: a row with ProductId 42
        ' prints as "42", not as the product's description.
        Return UniqueDescription

    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The buffer is new and empty, so the result is just the text of ProductId.
            Dim sBuffer As New StringBuilder
            If sBuffer.Length > 0 Then
                sBuffer.Append(", ")
            End If
            sBuffer.Append(ProductId.ToString())
            Return sBuffer.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Find and display both use ProductId. ValueMember and PrimaryKeyFieldName below
            ' return the surrogate key, so a bound control shows the product id and hands back the
            ' row id.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ProductToPalletTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            ' Matches the [ID] column that FetchListForComboControl aliases from
            ' ProductToPalletTypeId.
            Return "ProductToPalletTypeId"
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
            ' Adds nothing to the base answer; any extra change tracking for this class would go
            ' here.
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    Public Overrides Property ID As Object
        Get
            ' A DBNull key reads as 0. OpenRecord, RecordExists and the uniqueness check compare
            ' the key numerically and rely on this conversion.
            If IsDBNull(mDataRow(ProductToPalletType.FieldNames.ProductToPalletTypeId)) Then
                Return 0
            Else
                Return mDataRow(ProductToPalletType.FieldNames.ProductToPalletTypeId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull.Value, and the getter above turns that
            ' back into 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(ProductToPalletType.FieldNames.ProductToPalletTypeId) = DBNull.Value
            Else
                mDataRow(ProductToPalletType.FieldNames.ProductToPalletTypeId) = Value
            End If
        End Set
    End Property

    <DisplayName("Product")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "ProductId")> _
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilter(True, 0)> _
    Public Property ProductId As Integer
        Get
            ' The column default from mDataTableInit is -1, so a new record reports -1 here until
            ' a product is chosen. A DBNull value in the row would fail this CType cast.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the Product for ProductId, loaded lazily and cached in _product.
    ''' </summary>
    Public ReadOnly Property Product As Product
        Get
            If _product Is Nothing Then
                ' The related object shares this object's system arguments and transaction, so its
                ' reads run inside the same transaction as this record.
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                ' A reload happens only when the ids differ. If ProductId changes from 5 to 7, the
                ' cached ID 5 no longer matches and record 7 is opened. Repeated reads with an
                ' unchanged id return the cached object without a query.
                If CInt(.ID) <> ProductId Then
                    ' -1 is the column default set in mDataTableInit and means no product chosen,
                    ' so the cache is reset to a blank record instead of being opened.
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw, so the next read builds a
                            ' fresh object instead of reusing one in a failed state.
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    <DisplayName("Pallet Type")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "PalletTypeId")> _
    <Required(ErrorMessage:="Pallet Type is required")>
    <UIHint("DDLPalletTypes")>
    <RadListFilter(True, 0)> _
    Public Property PalletTypeId As Integer
        Get
            ' Like ProductId, this defaults to -1 for new rows, which the PalletType property
            ' treats as no pallet type chosen.
            Return CType(mDataRow(ProductToPalletType.FieldNames.PalletTypeId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(ProductToPalletType.FieldNames.PalletTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy-load and reload-on-id-change pattern as Product, with -1 producing a
    ''' blank PalletType and a failed open clearing _palletType before the exception.
    ''' </summary>
    Public ReadOnly Property PalletType As PalletType
        Get
            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If
            With _palletType
                If CInt(.ID) <> PalletTypeId Then
                    If PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletType
        End Get
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            ' The row always holds a value here, because mDataTableInit defaults the column to
            ' EmptyDateValue and AddNew writes it again.
            Return CType(mDataRow(ProductToPalletType.FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal value As Date)
            ' Nothing is normalised to EmptyDateValue. RecordIsDeleted is then True exactly when
            ' the stored date differs from EmptyDateValue, so the flag and the column cannot
            ' disagree.
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow(ProductToPalletType.FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' CreatedDateTime has no column default, so a row that never went through AddNew or a
            ' load may hold DBNull. That case reads as the default Date value.
            If IsDBNull(mDataRow(ProductToPalletType.FieldNames.CreatedDateTime)) Then
                Return CDate(Nothing)
            Else
                Return CType(mDataRow(ProductToPalletType.FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull reads as Nothing. The value read here is what CreateUpdateDbCommand sends
            ' back as the expected stamp.
            If IsDBNull(mDataRow(ProductToPalletType.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(ProductToPalletType.FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' Normally written only when the save reads the new stamp back from the database or
            ' when a record is loaded. Setting it by hand changes which row state the next UPDATE
            ' expects.
            mDataRow(ProductToPalletType.FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <DisplayName("Units Per Pallet")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "UnitsPerPallet")> _
    <StringLength(12)>
    <Required(ErrorMessage:=("Units Per Pallet is required"))> _
    Public Property UnitsPerPallet As Decimal
        Get
            ' UnitsPerPallet is also the value returned by ProductToPalletTypeUnitsPerPallet and a
            ' divisor in the KgRate query of FetchList.
            Return CType(mDataRow(ProductToPalletType.FieldNames.UnitsPerPallet), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(ProductToPalletType.FieldNames.UnitsPerPallet) = value
        End Set
    End Property

    <DisplayName("Nett Weight")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "NettWeight")> _
    <StringLength(12)>
    <Required(ErrorMessage:=("Nett Weight is required"))> _
    Public Property NettWeight As Decimal
        Get
            ' Decimal weights default to 0 in mDataTableInit, so an unset weight saves as 0.
            Return CType(mDataRow(ProductToPalletType.FieldNames.NettWeight), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(ProductToPalletType.FieldNames.NettWeight) = value
        End Set
    End Property

    <DisplayName("Gross Weight")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "GrossWeight")> _
    <StringLength(12)>
    <Required(ErrorMessage:=("Gross Weight is required"))> _
    Public Property GrossWeight As Decimal
        Get
            Return CType(mDataRow(ProductToPalletType.FieldNames.GrossWeight), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(ProductToPalletType.FieldNames.GrossWeight) = value
        End Set
    End Property

    <DisplayName("Packaging Material Set")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "PackagingMaterialSetId")> _
    <Required(ErrorMessage:="Packaging Material Set is required")>
    <UIHint("DDLPackagingMaterialSets")>
    <RadListFilter(True, 0)> _
    Public Property PackagingMaterialSetId As Integer
        Get
            Return CType(mDataRow(ProductToPalletType.FieldNames.PackagingMaterialSetId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(ProductToPalletType.FieldNames.PackagingMaterialSetId) = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as Product and PalletType, keyed on PackagingMaterialSetId, with -1
    ''' meaning none chosen.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialSet As PackagingMaterialSet
        Get
            If _packagingMaterialSet Is Nothing Then
                _packagingMaterialSet = New PackagingMaterialSet(mSysArgs, mDbTransaction)
                _packagingMaterialSet.AddNew()
            End If
            With _packagingMaterialSet
                If CInt(.ID) <> PackagingMaterialSetId Then
                    If PackagingMaterialSetId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackagingMaterialSetId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterialSet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterialSet
        End Get
    End Property

    <DisplayName("Facility Specific Material Set")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "FacilitySpecificMaterialSet")> _
    <UIHint("CheckBox")>
    Public Property FacilitySpecificMaterialSet As Boolean
        Get
            ' Defaults to False for new rows. The value is only stored and saved here, and no
            ' logic in this class branches on it.
            Return CType(mDataRow(ProductToPalletType.FieldNames.FacilitySpecificMaterialSet), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(ProductToPalletType.FieldNames.FacilitySpecificMaterialSet) = value
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord limits this to the range 0 to 10 inclusive.
    ''' </summary>
    <DisplayName("Pallet Space")> _
    <RadPropertyKey("[dbo].[ProductToPalletType]", "PalletSpace")> _
    <StringLength(12)>
    Public Property PalletSpace As Decimal
        Get
            Return CType(mDataRow(ProductToPalletType.FieldNames.PalletSpace), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(ProductToPalletType.FieldNames.PalletSpace) = value
        End Set
    End Property

    ''' <summary>
    ''' Runs a fresh query on every read and is not cached. It passes the row id and this record's
    ''' CreatedDateTime as the date argument of the child list method.
    ''' </summary>
    Public ReadOnly Property ProductToPalletTypeFacilityToMaterialSets As List(Of ProductToPalletTypeFacilityToMaterialSet)
        Get
            ' The helper instance shares this record's system arguments and transaction.
            Dim x As New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction)

            Return x.ListAsProductToPalletTypeFacilityToMaterialSetsByProductToPalletTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Replaces the row with a fresh default row, discarding every previous value including the
    ''' related ids. With OldId at 0, no earlier key can leak into a later UPDATE.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set only in memory. The insert's column list does not include it.
        mDataRow(ProductToPalletType.FieldNames.CreatedDateTime) = Date.Now
        mDataRow(ProductToPalletType.FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and marks the record new, so the next save
    ''' inserts a copy. The old timestamp stays in the row, but an insert declares that parameter
    ''' output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(ProductToPalletType.FieldNames.ProductToPalletTypeId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Passes straight to the base class. The filter object decides which rows count, including
        ' the default DeletedDate parameter if it was not cleared.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value answers False without a query. Any other value is converted with CInt and
    ''' matched on the primary key after the default parameters are cleared.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New ProductToPalletType.FilterArguments()
            With args
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(args)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a row from a freshly initialised table, so the template
        ' carries the defaults from mDataTableInit. The base overload then merges it with the
        ' given row using the field list.
        Dim datRow As DataRow = (New ProductToPalletType(mSysArgs, mDbTransaction).mDataTable.NewRow())
        InitDataRow(dataRow, datRow, ProductToPalletType.FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Retrieve the product to pallet type's id value for the specified code.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we want to retrieve the row id for.</param>
    ''' <returns>An integer number value.</returns>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the generic base method with Integer as the id type, so the caller gets
        ' 0-based typing rather than an Object.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' The same list that FieldNames.ToArray returns, in the same order as the columns built by
        ' mDataTableInit.
        Return ProductToPalletType.FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in Visual Basic, so a missing value is refused here too. A value that
        ' cannot convert to Integer throws instead of returning a failed result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim args As New ProductToPalletType.FilterArguments()
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        ' Passes straight to the base class, which applies whatever filters the caller set.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        ' Passes to the base overload, which decides the broadcast flag before reaching the
        ' overload below.
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        ' Chosen before saving because mbIsNew is cleared after a successful insert, and the audit
        ' entry and broadcast must still report ADD.
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.ADD
        Else
            action = IObjectEvents.zalbeRexAction.UPDATE
        End If

        ' Client and Web callers hand the whole save to DalvaVanProvider. No local validation,
        ' uniqueness or timestamp check runs on this path.
        Select Case mSysArgs.ClientType
            ' For Client and Web callers, the broadcast happens only after the provider reports
            ' success, and it uses this object's current ID.
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Web
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderFailed
                End If
                Return result

            Case Else
                ' Cleared at the start of each local save, so it reports only the outcome of this
                ' attempt.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Field checks and database checks add to the same list, so the caller receives
                ' every problem at once instead of the first one only.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' With nothing changed, the method reports success without running SQL, writing an
                ' audit entry or broadcasting.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' Both the command choice and the parameter directions are driven by mbIsNew
                    ' here, so they agree.
                    Dim sqlCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim affectedRows As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
                    ' The UPDATE matches only when the timestamp is unchanged, so zero rows means
                    ' another save got there first. ReOpenRequired tells the caller to reload
                    ' before trying again.
                    If affectedRows = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFail)
                    End If
                    If mbIsNew Then
                        ' The insert's trailing SELECT put SCOPE_IDENTITY() into ReturnId, and
                        ' that value becomes the key of this row.
                        mDataRow(ProductToPalletType.FieldNames.ProductToPalletTypeId) = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
                    End If
                    ' The test is on a non-empty literal, so the new stamp is always copied back.
                    ' The next UPDATE then expects the stamp this save produced.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")
                    End If
                    ' The audit is written before AcceptChanges, while the row still holds its
                    ' change state.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, ID)
                    ' OldId must follow the saved key, because CreateUpdateDbCommand targets
                    ' OldId. Without it, a second save of a freshly inserted row would update row
                    ' 0.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' On an exception the row is not accepted and mbIsNew is unchanged, so a retry
                    ' repeats the same ADD or UPDATE.
                    result = New MethodResult("Error Saving Product To Pallet Type", ex)
                End Try
        End Select
        Return result
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' The command is chosen from mbIsNew while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, and any other caller has to keep them in agreement.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        ' The key, CreatedDateTime and ConcurTimeStamp are left to the database. The other nine
        ' columns are listed in the same order as their placeholders below.
        sql.Append("INSERT INTO [dbo].[ProductToPalletType](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", PalletTypeId")
        sql.Append(", DeletedDate")
        sql.Append(", UnitsPerPallet")
        sql.Append(", NettWeight")
        sql.Append(", GrossWeight")
        sql.Append(", PackagingMaterialSetId")
        sql.Append(", FacilitySpecificMaterialSet")
        sql.Append(", PalletSpace")
        sql.Append(") VALUES(")
        sql.Append(" @ProductId")
        sql.Append(", @PalletTypeId")
        sql.Append(", @DeletedDate")
        sql.Append(", @UnitsPerPallet")
        sql.Append(", @NettWeight")
        sql.Append(", @GrossWeight")
        sql.Append(", @PackagingMaterialSetId")
        sql.Append(", @FacilitySpecificMaterialSet")
        sql.Append(", @PalletSpace")
        ' SCOPE_IDENTITY() limits the read-back to the identity created in this scope, so an
        ' insert by another session does not supply the returned id or stamp.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductToPalletType] WHERE ProductToPalletTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[ProductToPalletType] SET ")
        ' The SET list comes from the base class and must use the same parameter names that
        ' SaveRecordDbCommandCreateAddParameters adds.
        sql.Append(SaveRecordUpdateSQLGet())
        ' Requiring both the key and the stamp is what makes a concurrent change show up as zero
        ' affected rows in SaveRecord.
        sql.Append(" WHERE ProductToPalletTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reports the stamp now stored for the key, which SaveRecord copies
        ' back into the row.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductToPalletType] WHERE ProductToPalletTypeId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' WhereId is OldId, the key as loaded, not the current ID, so the statement targets the
        ' row this object was read from.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Each name here must match an @ placeholder in the insert and in the base SET list.
        ' ProductId reuses DISPLAY_FIELDNAME as its parameter name.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "PalletTypeId", DbType.Int32, PalletTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "UnitsPerPallet", DbType.Decimal, UnitsPerPallet)
        myDb.AddInParameter(myDbCommand, "NettWeight", DbType.Decimal, NettWeight)
        myDb.AddInParameter(myDbCommand, "GrossWeight", DbType.Decimal, GrossWeight)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialSetId", DbType.Int32, PackagingMaterialSetId)
        myDb.AddInParameter(myDbCommand, "FacilitySpecificMaterialSet", DbType.Boolean, FacilitySpecificMaterialSet)
        myDb.AddInParameter(myDbCommand, "PalletSpace", DbType.Decimal, PalletSpace)
        ' The cast to SqlCommand requires the SQL Server provider. On an insert the stamp is
        ' output only; on an update it carries the expected stamp in and the new stamp out.
        Dim param As SqlParameter = (CType(myDbCommand, SqlCommand)).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' ReturnId is read only after an insert. On an update the trailing SELECT simply echoes
        ' WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The non-short-circuit And means both flags are evaluated, and the count is skipped only
        ' when SkipDbUniquesness is set and the record is new.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim args As New ProductToPalletType.FilterArguments()
            With args
                .ProductId("=") = ProductId
                .PalletTypeId("=") = PalletTypeId
                ' Excludes this row from the count. For a new record ID is 0, so every row with
                ' the same pair counts. For example, editing row 12 with product 5 and pallet type
                ' 3 while row 20 holds the same pair gives a tally of 1 and an error.
                .Id("<>") = CInt(ID)
                Dim iTally As Integer
                Using myDbCommand = CreateCommand(mDb, mDbTransaction, args, "SELECT COUNT(ProductToPalletTypeId) AS Tally FROM [dbo].[ProductToPalletType] ")
                    iTally = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
                End Using
                If iTally > 0 Then
                    ' The error is filed under the key column, and the text points the user at
                    ' deleted rows that may hold the same pair.
                    errors.Add(New ValidateRecordResult("ProductToPalletTypeId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With
        End If
        ' Runs for new and existing records alike. IsTimeStampCurrent matches OldId together with
        ' the current stamp.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the else branch is the one that runs.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim args As New ProductToPalletType.FilterArguments()
            With args
                .ClearFilterParameters()
                ' OldId rather than ID, so the stamp is checked against the row as loaded.
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
                Return IsTimeStampCurrent(args)
            End With
        End If
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares against a boxed Integer 0, so only an Integer zero is refused here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete ".ToString() & ClassNameAsWords & " & record where ProductToPalletTypeId has not been specified.")
        End If
        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Web
                result = New MethodResult
                ' EnforceDelete is passed to the provider as it stands on this instance.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderFailed
                End If
                Return result

            Case Else
                Try

                    result = OpenRecord(value)
                    ' A record that opens and has a DeletedDate before the server date counts as
                    ' already deleted. Unless EnforceDelete is set, the method reports success
                    ' without deleting anything further.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                    ' passed. On the local path it also sets EnforceDelete, which DeleteChildren
                    ' then copies to the child object.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    ' Children are removed before the parent row, so rows that reference this id
                    ' are gone before the parent's DELETE runs.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    Dim args As New ProductToPalletType.FilterArguments()
                    With args
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The delete command is built from a filter on this id alone, after
                        ' clearing the default parameters.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(args)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    ' The flag, audit and broadcast follow only after the command has run without
                    ' an exception.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' Only a SqlException with this exact Number is turned into the foreign-key
                    ' message. Any other failure gets the generic text with ex.Message appended.
                    If TypeOf (ex) Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Product To Pallet Type' Record: " + ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Failed. The provider branch fills the error and warning text, and the local
        ' branch returns Success unless a message is present.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Dim sClassName As String = ClassNameAsWords
                ' Set before any return, so even a failed check leaves EnforceDelete True on this
                ' instance.
                EnforceDelete = True
                ' Neither message is assigned on this path, so the empty checks fall through to
                ' ignoreWarnings or to the final Success.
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
        End Select

    End Function

    Public Overloads Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The fresh instance gets only the system arguments, not this object's transaction.
        Return DeleteRecordsByIds(New ProductToPalletType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New ProductToPalletType.FilterArguments()
        ' The filter holds only the constructor's default DeletedDate parameter. The deletion runs
        ' without broadcasting and without ignoring warnings.
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim result As IMethodResult

            ' The child delete copies this object's EnforceDelete, so an enforced parent delete is
            ' enforced for its children too.
            Dim childRecord As New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}
            result = childRecord.DeleteRecordsByProductToPalletTypeId(CInt(value), broadCastEvents, ignoreWarnings)

            ' A failing child result is returned unchanged, so its own message reaches the caller.
            ' Only exceptions are wrapped with the generic text.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product To Pallet Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As ProductToPalletType.FilterArguments
        Dim args As New ProductToPalletType.FilterArguments()
        ' When EnforceDelete is set, the constructor's default parameters are cleared, so the key
        ' filter below is the only one applied. Otherwise the default DeletedDate parameter stays
        ' in the filter.
        If EnforceDelete Then args.ClearFilterParameters()
        Return args
    End Function

    ''' <summary>
    ''' Deletes product to pallet type record(s) where 'productId = value'.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we want to delete record(s) for.</param>
    ''' <returns>The result of the operation.</returns>
    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As ProductToPalletType.FilterArguments = GetDeleteFilterArguments()
        ' The product filter is added on top of whatever GetDeleteFilterArguments left in place.
        args.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes product to pallet type record(s) where 'palletTypeId = value'.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we want to delete record(s) for.</param>
    ''' <returns>The result of the operation.</returns>
    Public Function DeleteRecordsByPalletTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As ProductToPalletType.FilterArguments = GetDeleteFilterArguments()
        ' Same pattern keyed on PalletTypeId. The broadcast and warning flags pass through to the
        ' base bulk delete unchanged.
        args.PalletTypeId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes product to pallet type record(s) where 'packagingMaterialSetId = value'.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we want to delete record(s) for.</param>
    ''' <returns>The result of the operation.</returns>
    Public Function DeleteRecordsByPackagingMaterialSetId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As ProductToPalletType.FilterArguments = GetDeleteFilterArguments()
        ' Same pattern keyed on PackagingMaterialSetId.
        args.PackagingMaterialSetId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The test is on a non-empty literal, so this early return never happens.
        If "DeletedDate".Length = 0 Then Return
        ' A separate instance does the work, so the row currently held by this object is not
        ' overwritten.
        Dim x As New ProductToPalletType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = x.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' The child cutoff is one minute before the parent's deletion. A parent deleted at 14:05
        ' gives 14:04, so children whose DeletedDate was stamped at 14:05 in the same cascade fall
        ' on or after it.
        Dim originalDeletedDate As Date = x.DeletedDate.AddMinutes(-1)
        x.DeletedDate = EmptyDateValue
        ' This runs the full save, including validation, uniqueness and the timestamp check. Any
        ' rejection surfaces as an InvalidOperationException carrying the result's message.
        result = x.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim x As New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction)

        ' The children are listed by this row's id with the cutoff as the date argument, and each
        ' is then reactivated through its own ReActivateRecord.
        Dim listProductToPalletTypeFacilityToMaterialSets As List(Of ProductToPalletTypeFacilityToMaterialSet) = x.ListAsProductToPalletTypeFacilityToMaterialSetsByProductToPalletTypeId(CInt(value), originalDeletedDate)
        For Each row As ProductToPalletTypeFacilityToMaterialSet In listProductToPalletTypeFacilityToMaterialSets
            row.ReActivateRecord(row.ID)
        Next
    End Sub

    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of ProductToPalletType)
        Dim orders As New List(Of ProductToPalletType)
        Dim datTable As DataTable
        Dim order As ProductToPalletType
        ' The column list matches FieldNames.ToArray, so OpenRecordByDataRow finds every column
        ' each object needs.
        Dim sql As String = "SELECT  ProductToPalletTypeId, ProductId, PalletTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, UnitsPerPallet, NettWeight, GrossWeight, PackagingMaterialSetId, FacilitySpecificMaterialSet, PalletSpace FROM [dbo].[ProductToPalletType]"
        Dim orderBySql As String = String.Empty
        ' The ORDER BY text is empty, so the rows come back in whatever order the database returns
        ' them.
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dRow As DataRow In datTable.Rows
            ' Each object shares this object's system arguments and transaction.
            order = New ProductToPalletType(mSysArgs, mDbTransaction)
            order.OpenRecordByDataRow(dRow)
            orders.Add(order)
        Next
        Return orders
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ProductToPalletTypes() As IQueryable(Of ProductToPalletType)
        ' Uses a fresh filter, so only the constructor's default DeletedDate parameter applies.
        Return ProductToPalletTypes(New ProductToPalletType.FilterArguments())
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments that will be used to filter the list of ProductToPalletType objects that will be returned.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Private Function ProductToPalletTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductToPalletType)
        ' The rows are read into a list first, so any LINQ applied to the returned IQueryable runs
        ' in memory over the loaded objects, not as SQL.
        Dim orders As New List(Of ProductToPalletType)
        Dim datTable As DataTable
        Dim order As ProductToPalletType
        Dim sql As String = "SELECT  ProductToPalletTypeId, ProductId, PalletTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, UnitsPerPallet, NettWeight, GrossWeight, PackagingMaterialSetId, FacilitySpecificMaterialSet, PalletSpace FROM [dbo].[ProductToPalletType]"
        Dim orderBySql As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dRow As DataRow In datTable.Rows
            order = New ProductToPalletType(mSysArgs, mDbTransaction)
            order.OpenRecordByDataRow(dRow)
            orders.Add(order)
        Next
        ' ToArray copies the list before wrapping it, so the caller's queryable does not share
        ' this method's list.
        Return orders.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        ' A fresh filter here carries only the default DeletedDate parameter.
        Return ListAsDataTable(New ProductToPalletType.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim sqlSelect, sqlOrderBy, orderByOptionalSQL As String
                ' Only the empty OptionalStringArgument has a query on the local path. Any other
                ' value throws NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case String.Empty
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        orderByOptionalSQL = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter list and passed separately, so
                ' CreateCommand places it between LIST_SQL and the ORDER BY.
                Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
                Dim datTable As DataTable
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sWhere, sqlOrderBy, orderByOptionalSQL)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                Return datTable
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ProductToPalletType.FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String, sSQLOrderingFields As String, sValueMemberDisplayMemberFields As String, orderByOptionalSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                orderByOptionalSQL = "" : sSQLOrderingFields = ""
                ' The LEFT OUTER JOIN keeps rows whose ProductId matches no Product; they appear
                ' with a null [Product]. [ID] supplies the value member.
                sSQL = "SELECT  [dbo].[ProductToPalletType].ProductToPalletTypeId As [ID], [dbo].[Product].ProductDescription AS [Product] FROM [dbo].[ProductToPalletType]  LEFT OUTER JOIN [dbo].[Product] ON [dbo].[ProductToPalletType].ProductId = [dbo].[Product].ProductId"
                ' Despite the variable's name, this text holds the ORDER BY by product description
                ' that the base combo method appends.
                sValueMemberDisplayMemberFields = " ORDER BY dbo.Product.ProductDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' Filters become the WHERE clause, so the ByProductId and ByPalletTypeId combo variants
        ' narrow this same query.
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sValueMemberDisplayMemberFields, sSQLOrderingFields)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim lKeyFields As New List(Of String)
        ' The uniqueness key in a DataTable is the product/pallet-type pair, the same pair
        ' ValidateRecordUsingDatabase counts in the database.
        lKeyFields.Add(DISPLAY_FIELDNAME)
        lKeyFields.Add("PalletTypeId")
        Dim keys() As String = lKeyFields.ToArray()
        ' The names are mapped through GetMappedFieldNames before comparison, so the check works
        ' on tables whose columns are named differently.
        keys = GetMappedFieldNames(keys)
        Return Data.IsRecordUniqueInDataTable(datTable, row, keys)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' An empty ORDER BY leaves ordering to the base FetchList.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter becomes a fresh one, so a Nothing argument still gets the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New ProductToPalletType.FilterArguments()
        Dim sSQL As String, orderByOptionalSQL As String, sWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                ' The INNER JOINs drop any row whose product, pallet type or packaging set has no
                ' match. Rows with orphaned references never appear in this list.
                sSQL = "SELECT [dbo].[ProductToPalletType].ProductToPalletTypeId AS [ID], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], dbo.PalletType.PalletTypeID, dbo.PalletType.PalletTypeDescription AS [Pallet Type], [dbo].[ProductToPalletType].DeletedDate AS [Deleted Date], [dbo].[ProductToPalletType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ProductToPalletType].UnitsPerPallet AS [Units Per Pallet], [dbo].[ProductToPalletType].NettWeight AS [Nett Weight], [dbo].[ProductToPalletType].GrossWeight AS [Gross Weight], dbo.PackagingMaterialSet.PackagingMaterialSetId, dbo.PackagingMaterialSet.PackagingMaterialSetDescription AS [Packaging Material Set], [dbo].[ProductToPalletType].FacilitySpecificMaterialSet AS [Facility Specific Material Set], [dbo].[ProductToPalletType].PalletSpace AS [Pallet Space] FROM [dbo].[ProductToPalletType]  INNER JOIN dbo.Product ON [dbo].[ProductToPalletType].[ProductId] = dbo.Product.[ProductId] INNER JOIN dbo.PalletType ON [dbo].[ProductToPalletType].[PalletTypeId] = dbo.PalletType.[PalletTypeID] INNER JOIN dbo.PackagingMaterialSet ON [dbo].[ProductToPalletType].[PackagingMaterialSetId] = dbo.PackagingMaterialSet.[PackagingMaterialSetId]"
                orderByOptionalSQL = ""

                If AppReg(mSysArgs).ShowKGRateForPackaging Then
                    ' KgRate is (set charge + pallet material rate / units per pallet + handling
                    ' unit material rate) / product weight, with zero weight giving 0 and zero
                    ' units treated as 1. For example, 20, 50, 25 units, 3 and weight 10 give (20
                    ' + 2 + 3) / 10 = 2.5. A set with no charge row yields NULL, and this query
                    ' omits PalletSpace.
                    sSQL = "SELECT ProductToPalletType.ProductToPalletTypeId AS ID, Product.ProductId, Product.ProductDescription AS Product, PalletType.PalletTypeID, PalletType.PalletTypeDescription AS [Pallet Type], ProductToPalletType.DeletedDate AS [Deleted Date], ProductToPalletType.ConcurTimeStamp AS [Concur Time Stamp], ProductToPalletType.UnitsPerPallet AS [Units Per Pallet], ProductToPalletType.NettWeight AS [Nett Weight], ProductToPalletType.GrossWeight AS [Gross Weight], ProductToPalletType.FacilitySpecificMaterialSet AS [Facility Specific Material Set], PackagingMaterialSet.PackagingMaterialSetId, PackagingMaterialSet.PackagingMaterialSetDescription AS [Packaging Material Set], CASE Weight WHEN 0 THEN 0 ELSE (dbo.vw_PackagingMaterialSetChargeRate.TotalCharge + (dbo.PackagingMaterial.InvoiceChargeRate / Case UnitsPerPallet  When 0 then 1 else UnitsPerPallet END) + PackagingMaterial_1.InvoiceChargeRate) / dbo. Product.Weight END AS KgRate FROM ProductToPalletType INNER JOIN Product ON ProductToPalletType.ProductId = Product.ProductId INNER JOIN PalletType ON ProductToPalletType.PalletTypeId = PalletType.PalletTypeID INNER JOIN PackagingMaterialSet ON ProductToPalletType.PackagingMaterialSetId = PackagingMaterialSet.PackagingMaterialSetId INNER JOIN PackagingMaterial ON PalletType.PackagingMaterialId = PackagingMaterial.PackagingMaterialId LEFT OUTER JOIN vw_PackagingMaterialSetChargeRate ON PackagingMaterialSet.PackagingMaterialSetId = vw_PackagingMaterialSetChargeRate.PackagingMaterialSetId INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN PackagingMaterial AS PackagingMaterial_1 ON HandlingUnit.PackagingMaterialId = PackagingMaterial_1.PackagingMaterialId "

                End If
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The same WHERE building is applied to whichever of the two queries was chosen.
        sWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSQL, sWhere, orderBySql, orderByOptionalSQL)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are handled locally, so every non-provider call throws and
                ' reports the requested name and the type.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " + fetchName + " is not supported for " + Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are handled locally. The call fails with False and an error
                ' message instead of throwing.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Client
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Same as the string overload: nothing is handled locally, and the failure is
                ' reported through errMsg and False.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ListAsProductToPalletTypes() As List(Of ProductToPalletType)
        ' Passes Nothing as the filter, unlike ProductToPalletTypes(), which passes a fresh
        ' FilterArguments.
        Return ListAsProductToPalletTypes(Nothing)
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments that will be used to filter the list of ProductToPalletType objects that will be returned.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Private Function ListAsProductToPalletTypes(ByVal filterArgs As IFilterArguments) As List(Of ProductToPalletType)
        Dim orders As New List(Of ProductToPalletType)
        Dim datTable As DataTable
        Dim order As ProductToPalletType
        Dim sql As String = "SELECT  ProductToPalletTypeId, ProductId, PalletTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, UnitsPerPallet, NettWeight, GrossWeight, PackagingMaterialSetId, FacilitySpecificMaterialSet, PalletSpace FROM [dbo].[ProductToPalletType]"
        Dim orderBySql As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dRow As DataRow In datTable.Rows
            order = New ProductToPalletType(mSysArgs, mDbTransaction)
            order.OpenRecordByDataRow(dRow)
            orders.Add(order)
        Next
        Return orders
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ProductToPalletTypesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductToPalletType)
        Dim args As New ProductToPalletType.FilterArguments()
        ' Rows whose DeletedDate is on or after the given date are kept, alongside the product
        ' filter. Passing today's date keeps rows deleted today or later.
        args.DeletedDate(">=") = deletedDate
        args.ProductId("=") = value
        Return ProductToPalletTypes(args)
    End Function

    ''' <summary>
    ''' Returns a datatable containing the specified ProductToPalletType records.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a datatable containing the specified ProductToPalletType records.</returns>
    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New ProductToPalletType.FilterArguments()
        ' The same two filters as ProductToPalletTypesByProductId, returned as a DataTable. Client
        ' and Web callers get the provider's table instead.
        args.DeletedDate(">=") = deletedDate
        args.ProductId("=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ListAsProductToPalletTypesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductToPalletType)
        Dim args As New ProductToPalletType.FilterArguments()
        ' The same filters as the two methods above, but it returns loaded objects in a List.
        args.DeletedDate(">=") = deletedDate
        args.ProductId("=") = value
        Return ListAsProductToPalletTypes(args)
    End Function

    ''' <summary>
    ''' Returns data used to populate a combo box control.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a datatable containing the 'ID' && displayMember fields, ready to be used to populate a combo control.</returns>
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New ProductToPalletType.FilterArguments()
        ' The combo variant applies these filters to the LEFT OUTER JOIN query of
        ' FetchListForComboControl.
        args.DeletedDate(">=") = deletedDate
        args.ProductId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ProductToPalletTypesByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductToPalletType)
        Dim args As New ProductToPalletType.FilterArguments()
        ' Pallet-type counterpart of ProductToPalletTypesByProductId, with the same DeletedDate
        ' cutoff rule.
        args.DeletedDate(">=") = deletedDate
        args.PalletTypeId("=") = value
        Return ProductToPalletTypes(args)
    End Function

    ''' <summary>
    ''' Returns a datatable containing the specified ProductToPalletType records.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a datatable containing the specified ProductToPalletType records.</returns>
    Public Function ListAsDataTableByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New ProductToPalletType.FilterArguments()
        ' Pallet-type counterpart returning a DataTable.
        args.DeletedDate(">=") = deletedDate
        args.PalletTypeId("=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ListAsProductToPalletTypesByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductToPalletType)
        Dim args As New ProductToPalletType.FilterArguments()
        ' Pallet-type counterpart returning a List.
        args.DeletedDate(">=") = deletedDate
        args.PalletTypeId("=") = value
        Return ListAsProductToPalletTypes(args)
    End Function

    ''' <summary>
    ''' Returns data used to populate a combo box control.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a datatable containing the 'ID' && displayMember fields, ready to be used to populate a combo control.</returns>
    Public Function FetchListForComboControlByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New ProductToPalletType.FilterArguments()
        ' Pallet-type counterpart for combo data.
        args.DeletedDate(">=") = deletedDate
        args.PalletTypeId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ProductToPalletTypesByDeletedDate(ByVal value As Date) As IQueryable(Of ProductToPalletType)
        Dim args As New ProductToPalletType.FilterArguments()
        ' Only the DeletedDate cutoff is applied here, with no key filter, so every row on or
        ' after the date is returned.
        args.DeletedDate(">=") = value
        Return ProductToPalletTypes(args)
    End Function

    ''' <summary>
    ''' Returns a datatable containing the specified ProductToPalletType records.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <returns>Returns a datatable containing the specified ProductToPalletType records.</returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New ProductToPalletType.FilterArguments()
        ' Date-only filter returned as a DataTable.
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ListAsProductToPalletTypesByDeletedDate(ByVal value As Date) As List(Of ProductToPalletType)
        Dim args As New ProductToPalletType.FilterArguments()
        ' Date-only filter returned as a List.
        args.DeletedDate(">=") = value
        Return ListAsProductToPalletTypes(args)
    End Function

    ''' <summary>
    ''' Returns data used to populate a combo box control.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <returns>Returns a datatable containing the 'ID' && displayMember fields, ready to be used to populate a combo control.</returns>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New ProductToPalletType.FilterArguments()
        ' Date-only filter applied to the combo query.
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ProductToPalletTypesByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductToPalletType)
        Dim args As New ProductToPalletType.FilterArguments()
        ' Packaging-set counterpart of the by-product query, with the same cutoff.
        args.DeletedDate(">=") = deletedDate
        args.PackagingMaterialSetId("=") = value
        Return ProductToPalletTypes(args)
    End Function

    ''' <summary>
    ''' Returns a datatable containing the specified ProductToPalletType records.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a datatable containing the specified ProductToPalletType records.</returns>
    Public Function ListAsDataTableByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New ProductToPalletType.FilterArguments()
        ' Packaging-set counterpart returning a DataTable.
        args.DeletedDate(">=") = deletedDate
        args.PackagingMaterialSetId("=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Returns a list of ProductToPalletType objects.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a list of populated ProductToPalletType objects that meet the filter criteria.</returns>
    Public Function ListAsProductToPalletTypesByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductToPalletType)
        Dim args As New ProductToPalletType.FilterArguments()
        ' Packaging-set counterpart returning a List.
        args.DeletedDate(">=") = deletedDate
        args.PackagingMaterialSetId("=") = value
        Return ListAsProductToPalletTypes(args)
    End Function

    ''' <summary>
    ''' Returns data used to populate a combo box control.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>Returns a datatable containing the 'ID' && displayMember fields, ready to be used to populate a combo control.</returns>
    Public Function FetchListForComboControlByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New ProductToPalletType.FilterArguments()
        ' Packaging-set counterpart for combo data.
        args.DeletedDate(">=") = deletedDate
        args.PackagingMaterialSetId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Returns the number of ProductToPalletType records that meet the filter criteria.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>The number of matching records.</returns>
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New ProductToPalletType.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.ProductId("=") = value
        ' The base class counts the rows matching both the cutoff and the product filter.
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Returns the number of ProductToPalletType records that meet the filter criteria.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>The number of matching records.</returns>
    Public Function RecordCountByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New ProductToPalletType.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.PalletTypeId("=") = value
        ' The count keyed on the pallet type instead of the product.
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Returns the number of ProductToPalletType records that meet the filter criteria.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <returns>The number of matching records.</returns>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New ProductToPalletType.FilterArguments()
        args.DeletedDate(">=") = value
        ' The count with the date cutoff alone.
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Returns the number of ProductToPalletType records that meet the filter criteria.
    ''' </summary>
    ''' <param name="value">The product to pallet type that we will be filtering by.</param>
    ''' <param name="deletedDate">The product to pallet type that specifies the earliest deleted date that will be returned.</param>
    ''' <returns>The number of matching records.</returns>
    Public Function RecordCountByPackagingMaterialSetId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New ProductToPalletType.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.PackagingMaterialSetId("=") = value
        ' The count keyed on the packaging material set.
        Return RecordCount(args)
    End Function

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' The overloads differ only in which of the system arguments and transaction reach the
        ' base constructor. Related objects and listed objects created later reuse whatever this
        ' instance holds.
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the error messages, and UsesDeletedDate declares that this table
        ' records deletion with DeletedDate.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Same column list as FieldNames.OpenRecordSelect and the list queries. Adding a column
        ' means changing all of them together with mDataTableInit.
        Return "SELECT  ProductToPalletTypeId, ProductId, PalletTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, UnitsPerPallet, NettWeight, GrossWeight, PackagingMaterialSetId, FacilitySpecificMaterialSet, PalletSpace FROM [dbo].[ProductToPalletType]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Reads the whole row into a dictionary through the framework helper.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A record that was never initialised gets a row first, so the copy below has
            ' somewhere to write.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(Value, mDataRow)
            ' OldId follows the incoming key, so a later UPDATE targets the row the dictionary
            ' described.
            OldId = ID
            ' A key of 0 marks the record new, so the next save inserts it. Any other key makes it
            ' an update against OldId.
            mbIsNew = (CInt(mDataRow(ProductToPalletType.FieldNames.ProductToPalletTypeId)) = 0)
            ' The deleted flag is derived from the date, just as the DeletedDate setter derives
            ' it.
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            'Add fields to table with default values
            Dim MyColumn As DataColumn
            ' The primary key defaults to 0, which RecordData and the uniqueness check treat as a
            ' new record.
            MyColumn = New DataColumn("ProductToPalletTypeId", GetType(System.Int32))
            MyColumn.DefaultValue = 0
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' The foreign keys default to -1. The Product, PalletType and PackagingMaterialSet
            ' properties read -1 as none chosen and return a blank related object.
            MyColumn.DefaultValue = -1
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("PalletTypeId", GetType(System.Int32))
            MyColumn.DefaultValue = -1
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            ' Defaulting to EmptyDateValue keeps RecordIsDeleted False for a new row.
            MyColumn.DefaultValue = EmptyDateValue
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' No default is set here. AddNew fills the value, and the CreatedDateTime getter
            ' covers the DBNull case.
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            ' Starts empty. An insert receives the database's stamp through the output parameter.
            MyColumn.DefaultValue = Nothing
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("UnitsPerPallet", GetType(System.Decimal))
            MyColumn.DefaultValue = 0
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("NettWeight", GetType(System.Decimal))
            MyColumn.DefaultValue = 0
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("GrossWeight", GetType(System.Decimal))
            MyColumn.DefaultValue = 0
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("PackagingMaterialSetId", GetType(System.Int32))
            MyColumn.DefaultValue = -1
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("FacilitySpecificMaterialSet", GetType(System.Boolean))
            MyColumn.DefaultValue = False
            .Columns.Add(MyColumn)
            MyColumn = New DataColumn("PalletSpace", GetType(System.Decimal))
            MyColumn.DefaultValue = 0
            .Columns.Add(MyColumn)
        End With
    End Sub

    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        ' Links or unlinks one parent against many children. The parent is either a product or a
        ' pallet type, named by parentObjectTypeName.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Client
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderFailed
                End If
                Return result
            Case Else
                ' Parent and child ids go through CInt, so non-numeric values throw rather than
                ' fail softly.
                Dim iParentId As Integer = CInt(parentId)
                Dim iChildId As Integer
                Dim args As New ProductToPalletType.FilterArguments
                With args
                    For i As Integer = 0 To checkedValues.Length - 1
                        iChildId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        ' Only "Product" and "PalletType" set filters. Any other name leaves the
                        ' filter empty after ClearFilterParameters.
                        Select Case parentObjectTypeName
                            Case "Product"
                                .ProductId("=") = iParentId
                                .PalletTypeId("=") = iChildId
                            Case "PalletType"
                                .PalletTypeId("=") = iParentId
                                .ProductId("=") = iChildId
                        End Select
                        ' Missing pairs are created by reusing this instance through AddNew and
                        ' saving without broadcasting. Each link takes only the two ids, with
                        ' every other column at its default. The first failed save returns at
                        ' once, and the links already added stay saved.
                        If Not RecordExists(args) Then
                            Me.AddNew()
                            ' Reading the filter back through the getter yields the id that was
                            ' just stored, whichever side was the parent.
                            Me.ProductId = .ProductId("=")
                            Me.PalletTypeId = .PalletTypeId("=")
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next i
                    ' The second loop removes each existing unchecked pair in turn. It stops at
                    ' the first failure, and earlier removals stand.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        iChildId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "Product"
                                .ProductId("=") = iParentId
                                .PalletTypeId("=") = iChildId
                            Case "PalletType"
                                .PalletTypeId("=") = iParentId
                                .ProductId("=") = iChildId
                        End Select
                        If RecordExists(args) Then
                            ' EnforceDelete is set before the bulk delete and stays True on this
                            ' instance afterwards, which affects later deletes made through it.
                            EnforceDelete = True
                            ' No broadcast, and warnings are ignored, so only errors stop the
                            ' unlinking.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next i

                End With
        End Select
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Function ListAsProductToPalletTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of ProductToPalletType)
        Dim record As ProductToPalletType
        Dim records As New List(Of ProductToPalletType)
        ' The base class selects only the requested properties, so each loaded object has just
        ' those columns filled from the query.
        Dim table As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each row As DataRow In table.Rows
            record = New ProductToPalletType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next
        Return records
    End Function

    Public Function OpenRecordByProductIdPalletTypeId(ByVal productId As Integer, ByVal palletTypeId As Integer) As IMethodResult
        Dim filterArgs As New ProductToPalletType.FilterArguments
        ' Unlike RecordExistsForProductIdPalletTypeId, this does not clear the default parameters,
        ' so the constructor's DeletedDate parameter still applies to the open.
        filterArgs.ProductId("=") = productId
        filterArgs.PalletTypeId("=") = palletTypeId
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForProductIdPalletTypeId(ByVal productId As Integer, ByVal palletTypeId As Integer) As Boolean
        Dim filterArgs As New ProductToPalletType.FilterArguments
        With filterArgs
            ' The defaults are cleared first, so the existence test matches the pair regardless of
            ' DeletedDate.
            .ClearFilterParameters()
            .ProductId("=") = productId
            .PalletTypeId("=") = palletTypeId
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim lResults As New List(Of IValidateRecordResult)
        ' Each check adds a result keyed by its column name, so the errors can be shown against
        ' the matching field.
        If (Me.ProductId = 0) Then lResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Product must be specified."))
        If (Me.PalletTypeId = 0) Then lResults.Add(New ValidateRecordResult("PalletTypeId", "Pallet Type must be specified."))
        If (Me.PackagingMaterialSetId = 0) Then lResults.Add(New ValidateRecordResult("PackagingMaterialSetId", "Packaging Material Set must be specified."))
        ' The bounds are inclusive: 0 and 10 pass, while -0.5 or 10.5 add an error.
        If (Me.PalletSpace < 0 OrElse Me.PalletSpace > 10) Then lResults.Add(New ValidateRecordResult("PalletSpace", "Pallet Space must be between 0 and 10."))
        Return lResults
    End Function

    Public Function OpenRecordByProductId(ByVal productId As Integer) As IMethodResult
        Dim filterArgs As New ProductToPalletType.FilterArguments
        ' Only the product is filtered, so which pallet-type row is opened depends on the base
        ' class when several match.
        filterArgs.ProductId("=") = productId
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function FetchListPalletTypeDescriptionByArgs(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String, sSQLOrderingFields As String, sValueMemberDisplayMemberFields As String, orderByOptionalSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                orderByOptionalSQL = "" : sSQLOrderingFields = ""
                sSQL = "SELECT PalletType.PalletTypeCode, PalletType.PalletTypeDescription FROM ProductToPalletType INNER JOIN PalletType ON ProductToPalletType.PalletTypeId = PalletType.PalletTypeID"
                sValueMemberDisplayMemberFields = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sValueMemberDisplayMemberFields, sSQLOrderingFields)
    End Function

    Public Function ValidateProductToPalletType(ByVal productId As Integer, ByVal palletTypeId As Integer) As IMethodResult
        Dim args As New ProductToPalletType.FilterArguments()
        args.ProductId("=") = productId
        args.PalletTypeId("=") = palletTypeId
        ' Rows count as live only if their DeletedDate lies after the current local time.
        args.DeletedDate(">") = Date.Now
        Dim result As IMethodResult = OpenRecordByFilterArguments(args)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            ' On failure the base message is kept and a context prefix is added. The result status
            ' is passed through unchanged.
            result.ErrorMessage = String.Format("Could not load product to pallet type, {0}", result.ErrorMessage)
        End If
        Return result
    End Function

    Public Function ProductToPalletTypeUnitsPerPallet(ByVal productId As Integer, ByVal palletTypeId As Integer) As Decimal
        Dim args As New ProductToPalletType.FilterArguments()
        args.ProductId("=") = productId
        args.PalletTypeId("=") = palletTypeId
        args.DeletedDate(">") = Date.Now
        ' The open loads the matching row into this instance, and UnitsPerPallet below reads from
        ' it. On failure, New Decimal() returns 0.
        If OpenRecordByFilterArguments(args).Result <> IMethodResult.MethodResultStatus.Success Then
            Return New Decimal()
        End If
        Return UnitsPerPallet
    End Function

    ''' <summary>
    ''' Column-name constants. Id and ProductToPalletTypeId hold the same name, so either can
    ''' address the key.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' The name of the Id primary key field for a ProductToPalletType.
        ''' </summary>
        Public Const Id As String = "ProductToPalletTypeId"
        Public Const ProductToPalletTypeId As String = "ProductToPalletTypeId"
        Public Const ProductId As String = "ProductId"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const UnitsPerPallet As String = "UnitsPerPallet"
        Public Const NettWeight As String = "NettWeight"
        Public Const GrossWeight As String = "GrossWeight"
        Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
        Public Const FacilitySpecificMaterialSet As String = "FacilitySpecificMaterialSet"
        Public Const PalletSpace As String = "PalletSpace"
        ''' <summary>
        ''' The same select text as GetOpenRecordSelect, exposed as a constant for code that needs
        ''' it without an instance.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductToPalletTypeId, ProductId, PalletTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, UnitsPerPallet, NettWeight, GrossWeight, PackagingMaterialSetId, FacilitySpecificMaterialSet, PalletSpace FROM [dbo].[ProductToPalletType]"

        Public Shared Function ToArray() As String()
            ' The order matches the columns created by mDataTableInit and the select lists, and
            ' InitDataRow and GetFieldNames pass this array on.
            Return New String() {FieldNames.ProductToPalletTypeId, FieldNames.ProductId, FieldNames.PalletTypeId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.UnitsPerPallet, FieldNames.NettWeight, FieldNames.GrossWeight, FieldNames.PackagingMaterialSetId, FieldNames.FacilitySpecificMaterialSet, FieldNames.PalletSpace}
        End Function
    End Class
End Class
