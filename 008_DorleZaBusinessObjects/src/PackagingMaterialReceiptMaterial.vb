''' <summary>
''' Represents one line of a packaging material receipt. Each line is a row of
''' [dbo].[PackagingMaterialReceiptMaterial] holding the material, quantity, rate, batch number and
''' location, and the object's properties read and write mDataRow directly. Records are loaded
''' through the nested FilterArguments class and OpenRecord. SaveRecord runs ValidateRecord and
''' ValidateRecordUsingDatabase, then sends an INSERT or an optimistic-concurrency UPDATE that
''' returns the key and ConcurTimeStamp. For InternetClient or WebServices client types, saving,
''' deleting, ListAsDataTable and the generic operations are passed to mSysArgs.DalvaVanProvider
''' instead. The lazily loaded receipt, material and location objects share the caller's
''' transaction, while the shared UpdateInventoryForDeletion posts inventory adjustments for a set
''' of lines inside its own transaction.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class PackagingMaterialReceiptMaterial
    Inherits Torvovia.Core.BaseBusinessClass


#Region " Class Constants "
    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialReceiptId"
    Public Const ClassNameToText As String = "Packaging Material Receipt Material"
    Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialReceiptMaterial]"
    ''' <summary>
    ''' Message attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored row no longer carries the timestamp this object
    ''' loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default query for ListAsDataTable. It returns only the key and the receipt id, the latter
    ''' under the display alias [Packaging Material Receipt]; the WHERE part is built separately
    ''' from the filter arguments.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackagingMaterialReceiptMaterialId, PackagingMaterialReceiptId As [Packaging Material Receipt] FROM [dbo].[PackagingMaterialReceiptMaterial]"
    ''' <summary>
    ''' Order-by fragment paired with LIST_SQL. It sorts list rows by receipt id so the lines of one
    ''' receipt sit together.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingMaterialReceiptId"
#End Region

    ''' <summary>
    ''' When True, ValidateRecord skips the check that a location-tracked material has a location;
    ''' the batch-number check is unaffected. It is False on every new instance.
    ''' </summary>
    Private _OverrideLocationTrackingValidation As Boolean = False

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Gives base-class code a filter of this table's nested FilterArguments type, which already
    ''' carries the deleted-date parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#Region " GetPropertysFieldName "
    ''' <summary>
    ''' Translates a property, as named in a filter expression, into the column it maps to. ID
    ''' becomes the primary-key column and the listed properties map to identically named columns.
    ''' Any other member, such as OverrideLocationTrackingValidation, raises NotSupportedException,
    ''' so a new property that must be filterable needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Const ID As String = "PackagingMaterialReceiptMaterialId"

        Select Case m.Name
            Case "ID" : Return ID
            Case Is = DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PackagingMaterialId" : Return "PackagingMaterialId"
            Case "Quantity" : Return "Quantity"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "Rate" : Return "Rate"
            Case "BatchNumber" : Return "BatchNumber"
            Case "PackagingLocationId" : Return "PackagingLocationId"
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region " Properties "
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#Region " ToString "
    ''' <summary>
    ''' The text form is UniqueDescription, which is the parent receipt id alone; for a line on
    ''' receipt 17 this returns "17".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
#End Region

    ''' <summary>
    ''' Builds the description from the receipt id only, so all lines of the same receipt yield the
    ''' same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder

            If sb.Length > 0 Then
                sb.Append(", ")
            End If

            sb.Append(PackagingMaterialReceiptId.ToString)


            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#Region " PrimaryKeyFieldName "
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackagingMaterialReceiptMaterialId"
        End Get
    End Property
#End Region

#Region " ValueMember "
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackagingMaterialReceiptMaterialId"
        End Get
    End Property
#End Region

#Region " DisplayMember "
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region " TableName "
    ''' <summary>
    ''' The same schema-qualified name appears in every SQL statement here and as the table part of
    ''' every FilterArguments condition.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region " ObjectHasBeenUpdated "
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
#End Region

#Region " ID "
    ''' <summary>
    ''' The primary key lives in the DataRow. A DBNull column reads as 0, which is the value
    ''' OpenRecord refuses and the RecordData setter treats as a new record. Writing Nothing or
    ''' DBNull stores DBNull, which then reads back as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("PackagingMaterialReceiptMaterialId")) Then
                Return 0
            End If
            Return mDataRow.Item("PackagingMaterialReceiptMaterialId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("PackagingMaterialReceiptMaterialId") = DBNull.Value
            Else
                mDataRow.Item("PackagingMaterialReceiptMaterialId") = Value
            End If
        End Set
    End Property
#End Region

#Region " PackagingMaterialReceiptId "
    ''' <summary>
    ''' Required and UIHint drive UI validation and the drop-down list. ValidateRecord separately
    ''' rejects 0, the value mDataTableInit gives this column on a new row.
    ''' </summary>
    <System.ComponentModel.DisplayName("Packaging Material Receipt"), Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material Receipt is required"), System.ComponentModel.DataAnnotations.UIHint("DDLPackagingMaterialReceipts"), Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PackagingMaterialReceiptId() As Integer
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the parent receipt object. It is reused across reads of PackagingMaterialReceipt
    ''' and re-synchronised with PackagingMaterialReceiptId on each read.
    ''' </summary>
    Dim _packagingMaterialReceipt As PackagingMaterialReceipt
    ''' <summary>
    ''' Lazily builds a receipt object that shares this object's system arguments and transaction
    ''' and starts blank through AddNew. It then keeps that object in step with
    ''' PackagingMaterialReceiptId: when the cached ID differs from the key, -1 gives a fresh blank
    ''' record and any other key is opened from the database. If the key changes from 5 to 8, the
    ''' next read opens receipt 8 into the same cached object.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialReceipt() As PackagingMaterialReceipt
        Get
            If _packagingMaterialReceipt Is Nothing Then
                _packagingMaterialReceipt = New DorleZa.BusinessObjects.PackagingMaterialReceipt(mSysArgs, mDbTransaction)
                _packagingMaterialReceipt.AddNew()
            End If

            Dim mytmpPackagingMaterialReceipt As PackagingMaterialReceipt = _packagingMaterialReceipt
            ' CInt on the Object-typed ID lets it compare with the Integer foreign key. When the
            ' two are equal, the cached object is returned without any database call.
            If CInt(mytmpPackagingMaterialReceipt.ID) <> PackagingMaterialReceiptId Then
                If PackagingMaterialReceiptId = -1 Then
                    mytmpPackagingMaterialReceipt.AddNew()
                Else
                    Dim iMethodResult As Torvovia.Interfaces.IMethodResult = mytmpPackagingMaterialReceipt.OpenRecord(PackagingMaterialReceiptId)
                    If iMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        ' The cache is dropped before throwing, so the next read starts again with
                        ' a new object instead of one left holding a failed open. The caller
                        ' receives an ApplicationException carrying the open's error text.
                        _packagingMaterialReceipt = Nothing
                        Throw New ApplicationException("Unable to open " & mytmpPackagingMaterialReceipt.ClassNameAsWords & " record. " & iMethodResult.ErrorMessage)
                    End If
                End If
            End If

            Return _packagingMaterialReceipt
        End Get
    End Property

#End Region

#Region " PackagingMaterialId "
    ''' <summary>
    ''' mDataTableInit defaults this to -1, which ValidateRecord rejects through its &lt;= 0 test,
    ''' so a material must be chosen before saving.
    ''' </summary>
    <System.ComponentModel.DisplayName("Packaging Material"), Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PackagingMaterialId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material is required"), System.ComponentModel.DataAnnotations.UIHint("DDLPackagingMaterials"), Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PackagingMaterialId() As Integer
        Get
            Return mDataRow.Item("PackagingMaterialId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("PackagingMaterialId") = Value
        End Set
    End Property

    Dim _packagingMaterial As PackagingMaterial
    ''' <summary>
    ''' Follows the same lazy pattern as PackagingMaterialReceipt, keyed on PackagingMaterialId.
    ''' ValidateRecord reads BatchTracking and LocationTracking through this property. With
    ''' batch-and-location tracking on, a material id that cannot be opened therefore makes
    ''' validation throw ApplicationException instead of returning an error list. A new line's -1
    ''' key takes the AddNew branch whenever the cached ID differs, giving a blank material without
    ''' a query.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If _packagingMaterial Is Nothing Then
                _packagingMaterial = New DorleZa.BusinessObjects.PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If

            Dim mytmpPackagingMaterial As PackagingMaterial = _packagingMaterial
            If CInt(mytmpPackagingMaterial.ID) <> PackagingMaterialId Then
                If PackagingMaterialId = -1 Then
                    mytmpPackagingMaterial.AddNew()
                Else
                    Dim iMethodResult As Torvovia.Interfaces.IMethodResult = mytmpPackagingMaterial.OpenRecord(PackagingMaterialId)
                    If iMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        _packagingMaterial = Nothing
                        Throw New ApplicationException("Unable to open " & mytmpPackagingMaterial.ClassNameAsWords & " record. " & iMethodResult.ErrorMessage)
                    End If
                End If
            End If

            Return _packagingMaterial
        End Get
    End Property

#End Region

#Region " Quantity "
    ''' <summary>
    ''' ValidateRecord rejects only exactly 0, so negative quantities pass validation. FetchList
    ''' multiplies this value by Rate for its Total column.
    ''' </summary>
    <System.ComponentModel.DisplayName("Quantity"), Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Quantity"), System.ComponentModel.DataAnnotations.StringLength(12), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Decimal
        Get
            Return mDataRow.Item("Quantity")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow.Item("Quantity") = Value
        End Set
    End Property
#End Region

#Region " DeletedDate "
    ''' <summary>
    ''' Deletion marker. mDataTableInit and AddNew start it at EmptyDateValue, and any other value
    ''' marks the record as deleted.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"), Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate"), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            ' For a DateTime, Nothing is the type's default value, so an unset date is stored as
            ' EmptyDateValue instead. RecordIsDeleted is then derived from the normalised value,
            ' which keeps the flag and the column consistent. ReActivateRecord relies on this when
            ' it assigns EmptyDateValue.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue

            If Value <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                Me.RecordIsDeleted = True
            Else
                Me.RecordIsDeleted = False
            End If

            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property
#End Region

#Region " CreatedDateTime "
    ''' <summary>
    ''' Read-only. The value comes from the database on open, or from AddNew's DateTime.Now on a new
    ''' record. CreateInsertDbCommand does not insert this column, so AddNew's time is not the value
    ''' written. A DBNull column returns New DateTime instead of failing the conversion.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"), Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime"), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return New DateTime
            End If
            Return mDataRow.Item("CreatedDateTime")
        End Get
    End Property
#End Region

#Region " ConcurTimeStamp "
    <System.ComponentModel.DisplayName("Concur Time Stamp"), Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow.Item("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

#Region " Rate "
    ''' <summary>
    ''' Unit rate, which ValidateRecord does not require. FetchList reports Rate * Quantity as
    ''' Total; for example, rate 2.50 and quantity 40 give 100.00.
    ''' </summary>
    <System.ComponentModel.DisplayName("Rate"), Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Rate"), System.ComponentModel.DataAnnotations.StringLength(12)> _
    Public Property Rate() As Decimal
        Get
            Return mDataRow.Item("Rate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow.Item("Rate") = Value
        End Set
    End Property
#End Region

#Region " BatchNumber "
    ''' <summary>
    ''' Trimmed on write, so " B12 " is stored as "B12". VB's Trim also turns Nothing into an empty
    ''' string, matching the column default. When batch-and-location tracking is on, the duplicate
    ''' check in ValidateRecordUsingDatabase compares this trimmed value.
    ''' </summary>
    <System.ComponentModel.DisplayName("Batch Number"), Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "BatchNumber"), System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property BatchNumber() As String
        Get
            Return mDataRow.Item("BatchNumber")
        End Get
        Set(ByVal Value As String)
            mDataRow.Item("BatchNumber") = Trim(Value)
        End Set
    End Property
#End Region

#Region " PackagingLocationId "
    ''' <summary>
    ''' Defaults to -1 on new rows. It is required only when tracking is enabled, the material is
    ''' location-tracked and OverrideLocationTrackingValidation is False. FetchList's LEFT OUTER
    ''' JOIN keeps lines that have no matching location.
    ''' </summary>
    <System.ComponentModel.DisplayName("Packaging Location"), Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PackagingLocationId"), System.ComponentModel.DataAnnotations.UIHint("DDLPackagingLocations"), Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PackagingLocationId() As Integer
        Get
            Return mDataRow.Item("PackagingLocationId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("PackagingLocationId") = Value
        End Set
    End Property

    Dim _packagingLocation As PackagingLocation
    ''' <summary>
    ''' Lazily loaded location using the same cache-and-resync pattern as PackagingMaterial. It also
    ''' throws ApplicationException when the keyed record cannot be opened.
    ''' </summary>
    Public ReadOnly Property PackagingLocation() As PackagingLocation
        Get
            If _packagingLocation Is Nothing Then
                _packagingLocation = New DorleZa.BusinessObjects.PackagingLocation(mSysArgs, mDbTransaction)
                _packagingLocation.AddNew()
            End If

            Dim mytmpPackagingLocation As PackagingLocation = _packagingLocation
            If CInt(mytmpPackagingLocation.ID) <> PackagingLocationId Then
                If PackagingLocationId = -1 Then
                    mytmpPackagingLocation.AddNew()
                Else
                    Dim iMethodResult As Torvovia.Interfaces.IMethodResult = mytmpPackagingLocation.OpenRecord(PackagingLocationId)
                    If iMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        _packagingLocation = Nothing
                        Throw New ApplicationException("Unable to open " & mytmpPackagingLocation.ClassNameAsWords & " record. " & iMethodResult.ErrorMessage)
                    End If
                End If
            End If

            Return _packagingLocation
        End Get
    End Property

#End Region

#Region " OverrideLocationTrackingValidation "
    Public Property OverrideLocationTrackingValidation() As Boolean
        Get
            Return _OverrideLocationTrackingValidation
        End Get
        Set(value As Boolean)
            _OverrideLocationTrackingValidation = value
        End Set
    End Property
#End Region

#End Region

#Region " Constructor "
    ''' <summary>
    ''' The four constructors forward to BaseBusinessClass. The lazy related-object properties and
    ''' the list methods pass mSysArgs and mDbTransaction on to the objects they create, so those
    ''' objects work inside the same transaction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

#Region " NewCommon "
    ''' <summary>
    ''' The base NewCommon runs first. This override then sets the words used in messages such as
    ''' "Unable to open ... record" and declares that the class uses DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region

#Region " GetOpenRecordSelect "
    ''' <summary>
    ''' The column list must match the columns defined in mDataTableInit and in
    ''' FieldNames.OpenRecordSelect, because loaded rows land in that schema.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PackagingMaterialReceiptMaterialId, PackagingMaterialReceiptId, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, BatchNumber, PackagingLocationId FROM [dbo].[PackagingMaterialReceiptMaterial]"
    End Function
#End Region

#Region " RecordData "
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item("PackagingMaterialReceiptMaterialId")) = 0)

            If DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                RecordIsDeleted = True
            Else
                RecordIsDeleted = False
            End If
        End Set
    End Property
#End Region

#Region " mDataTableInit "
    ''' <summary>
    ''' Defines the in-memory schema and the defaults every new row starts with: key and receipt id
    ''' 0, material and location -1, quantity and rate 0, an empty batch number, DeletedDate set to
    ''' EmptyDateValue, and no default for CreatedDateTime. ValidateRecord's tests line up with
    ''' these defaults, so a fresh row fails on receipt, material and quantity until they are set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("PackagingMaterialReceiptMaterialId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("PackagingMaterialId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Quantity", GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            ' Has no default, so the column stays DBNull until AddNew fills it; the
            ' CreatedDateTime getter handles that case.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("Rate", GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("BatchNumber", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("PackagingLocationId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

        End With
    End Sub
#End Region

#Region " AddNew "
    ''' <summary>
    ''' Prepares for an insert: it clears the flags, replaces the row with a default one from
    ''' CreateDataRow and stamps the creation time. The cached receipt, material and location
    ''' objects are kept, and their properties re-sync on the next read by comparing IDs.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = DateTime.Now
        mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
#End Region

#Region " Clone "
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Field values stay, but mbIsNew, OldId 0 and
    ''' key 0 make the next SaveRecord insert a new row. The copied ConcurTimeStamp is not sent,
    ''' because the insert declares that parameter output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item("PackagingMaterialReceiptMaterialId") = 0
    End Sub
#End Region

#Region " RecordExists "
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull is answered False without a query. Any other value goes through CInt, so a
    ''' non-numeric value throws, and the existence check runs on the primary key through the filter
    ''' overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If

        Dim iFilterArguments As New FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(iFilterArguments)
    End Function
#End Region

#Region " InitDataRow "
    ''' <summary>
    ''' Takes a template row from a fresh instance's table, so the defaults from mDataTableInit
    ''' apply. The base overload then fills dataRow from that template for each name in
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim tmpDataRow As System.Data.DataRow
        tmpDataRow = New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, tmpDataRow, FieldNames.ToArray)
    End Sub
#End Region

#Region " GetIdByCode "
    ''' <summary>
    ''' Casts the base generic code lookup to Integer, the type of this table's key.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Dim id As Integer
        id = MyBase.GetIdByCode(Of Integer)(value)
        Return id
    End Function
#End Region

#Region " GetFieldNames "
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#End Region

#Region " OpenRecord "
    ''' <summary>
    ''' CInt maps Nothing to 0, so both 0 and Nothing return a Failure result here before any query.
    ''' Other values are converted once and looked up by primary key. A non-numeric string makes
    ''' CInt throw instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        Dim iId As Integer
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        iId = CInt(value)

        Dim iFilterArguments As New FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            .Id = iId
        End With
        Return OpenRecordByFilterArguments(iFilterArguments)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region " Save "
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves one record. It picks the event action, then hands off to DalvaVanProvider for cloud
    ''' client types. Otherwise it validates, skips unchanged records and runs the insert or update.
    ''' On success it copies back the key and timestamp, audits, accepts changes and optionally
    ''' broadcasts. Database exceptions become an error MethodResult instead of being thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim objectAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Dim tmpValidateCustomerResults As Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim methodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim cmd As Data.Common.DbCommand

        ' The action is fixed before saving because a successful insert clears mbIsNew, and the
        ' audit and broadcast must still report objectAdded.
        If mbIsNew Then
            objectAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.objectAdded
        Else
            objectAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.objectUpdated
        End If

        ' On the cloud path, none of the local validation, concurrency or audit steps run. The
        ' result is Success or DataStoreFailure according to the provider's answer, and the
        ' broadcast happens only on success, when requested.
        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.InternetClient OrElse mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServices Then
            Dim iMethodResult1 As New Torvovia.Core.MethodResult
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, iMethodResult1.ErrorMessage) Then
                If broadCastEvents Then Broadcast(objectAction, Me.ID)
                iMethodResult1.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
            Else
                iMethodResult1.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataStoreFailure
            End If
            Return iMethodResult1
        End If

        ' Cleared on every local save, so afterwards it is True only when the write in this call
        ' affected no rows.
        ReOpenRequired = False
        tmpValidateCustomerResults = ValidateRecord()
        ' The database checks add to the same list, so one result can carry field errors together
        ' with duplicate or concurrency errors. Any entry stops the save before HasChanges is
        ' consulted.
        ValidateRecordUsingDatabase(tmpValidateCustomerResults)

        If tmpValidateCustomerResults.Count > 0 Then
            Return New Torvovia.Core.MethodResult(tmpValidateCustomerResults)
        End If

        ' An unchanged record returns Success without running SQL. This check comes after
        ' validation, so an unchanged record that fails validation still returns its errors.
        If HasChanges = False Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If


        Try
            cmd = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' An update whose WHERE clause matches no row, because the stored ConcurTimeStamp
            ' differs from the one sent, affects 0 rows. That case returns ConcurrentUpdateError
            ' and sets ReOpenRequired.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrentUpdateError)
            Else
                ' Inserts read the new identity from the ReturnId output parameter, which the
                ' insert batch fills from SCOPE_IDENTITY().
                If mbIsNew Then mDataRow("PackagingMaterialReceiptMaterialId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

                If "ConcurTimeStamp".Length > 0 Then
                    ' Keeps the refreshed row version so the next UPDATE's WHERE clause matches
                    ' the row just written.
                    mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                End If

                ' The audit runs before AcceptChanges, while the DataRow still holds both original
                ' and proposed values. AcceptChanges then makes the saved values the row's
                ' originals.
                SaveRecordAudit(objectAction)
                mDataRow.AcceptChanges()
                If broadCastEvents Then Broadcast(objectAction, Me.ID)
                ' OldId follows the saved key so the next update's @WhereId targets this row.
                ' mbIsNew is cleared last, so a later save becomes an UPDATE.
                OldId = Me.ID
                mbIsNew = False
                methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
            End If
        Catch ex As Exception
            ' The exception is not rethrown; the caller gets a MethodResult carrying both the
            ' message and the exception.
            methodResult = New Torvovia.Core.MethodResult("Error Saving Packaging Material Receipt Material", ex)
        End Try

        Return methodResult
    End Function
#End Region


    ''' <summary>
    ''' Brings the materials on receipt parentId in line with a checked list. Each checked material
    ''' id with no row for that receipt gets one through AddNew and SaveRecord(False). Each
    ''' unchecked id that has a row is removed through DeleteRecordsByFilterArguments with
    ''' EnforceDelete set. For parentId 10, checked {3,4} and unchecked {5}, pairs (10,3) and (10,4)
    ''' are saved if missing and (10,5) is deleted if present. Processing stops at the first failing
    ''' result and returns it; earlier writes in the loops are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Dim methodResult As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments

        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.InternetClient OrElse mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServices Then
            ' ======================================
            ' Save Checked List data for CLOUD
            ' ======================================
            Dim iMethodResult As New Torvovia.Core.MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, iMethodResult.ErrorMessage) Then
                iMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
            Else
                iMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataStoreFailure
            End If
            Return iMethodResult
        Else
            ' parentId, checkedValues and unCheckedValues all go through CInt, so each value must
            ' be numeric.
            Dim id As Integer = CInt(parentId)

            filterArgs = New FilterArguments

            With filterArgs
                For i As Integer = 0 To checkedValues.Length - 1
                    Dim optionId As Integer = CInt(checkedValues(i))

                    ' The same filter object is reused, so on each iteration it is cleared and
                    ' refilled with the receipt and material pair.
                    .ClearFilterParameters()
                    .PackagingMaterialReceiptId = id
                    .PackagingMaterialId = optionId

                    If RecordExists(filterArgs) = False Then
                        ' AddNew reuses this instance's row, so whatever record the object held
                        ' before the call is replaced by the new line.
                        Me.AddNew()
                        Me.PackagingMaterialReceiptId = id
                        Me.PackagingMaterialId = optionId
                        methodResult = Me.SaveRecord(False)
                        If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return methodResult
                    End If
                Next

                For i As Integer = 0 To unCheckedValues.Length - 1
                    Dim optionId As Integer = CInt(unCheckedValues(i))

                    .ClearFilterParameters()
                    .PackagingMaterialReceiptId = id
                    .PackagingMaterialId = optionId

                    If RecordExists(filterArgs) Then
                        ' EnforceDelete stays True on this instance after the loop. It therefore
                        ' affects later deletes made through this object, including
                        ' GetDeleteFilterArguments.
                        Me.EnforceDelete = True
                        methodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return methodResult
                    End If
                Next
            End With

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If

    End Function

#Region " HasChanges "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
#End Region

#Region " SaveRecordDbCommandCreate "
    ''' <summary>
    ''' Insert versus update is chosen from mbIsNew, while bIsInsert only sets the direction of the
    ''' timestamp parameter. SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim mDbCommand As Data.Common.DbCommand

        If mbIsNew Then
            mDbCommand = CreateInsertDbCommand(myDb)
        Else
            mDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, mDbCommand, bIsInsert)

        Return mDbCommand
    End Function
#End Region

#Region " CreateInsertDbCommand "
    ''' <summary>
    ''' Inserts the editable columns only; the key, CreatedDateTime and ConcurTimeStamp are not in
    ''' the column list. The second statement in the same batch reads the new identity and that
    ''' row's ConcurTimeStamp into the ReturnId and ConcurTimeStamp output parameters, which
    ''' SaveRecord copies back.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSql As System.Text.StringBuilder

        strSql = New System.Text.StringBuilder
        strSql.Append("INSERT INTO [dbo].[PackagingMaterialReceiptMaterial](")
        strSql.Append(DISPLAY_FIELDNAME)
        strSql.Append(", PackagingMaterialId")
        strSql.Append(", Quantity")
        strSql.Append(", DeletedDate")
        strSql.Append(", Rate")
        strSql.Append(", BatchNumber")
        strSql.Append(", PackagingLocationId")
        strSql.Append(") VALUES(")
        strSql.Append(" @PackagingMaterialReceiptId")
        strSql.Append(", @PackagingMaterialId")
        strSql.Append(", @Quantity")
        strSql.Append(", @DeletedDate")
        strSql.Append(", @Rate")
        strSql.Append(", @BatchNumber")
        strSql.Append(", @PackagingLocationId")
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialReceiptMaterial] WHERE PackagingMaterialReceiptMaterialId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function
#End Region

#Region " CreateUpdateDbCommand "
    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause requires both the original
    ''' key and the timestamp loaded with the record, so a row changed since loading is not updated.
    ''' The trailing SELECT returns the key and the row's current timestamp through output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Data.Common.DbCommand
        Dim strSql As System.Text.StringBuilder
        Dim myDbCommand As Data.Common.DbCommand

        strSql = New System.Text.StringBuilder
        strSql.Append("UPDATE [dbo].[PackagingMaterialReceiptMaterial] SET ")
        strSql.Append(SaveRecordUpdateSQLGet())
        strSql.Append(" WHERE PackagingMaterialReceiptMaterialId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialReceiptMaterial] WHERE PackagingMaterialReceiptMaterialId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' @WhereId takes OldId rather than the current ID, so the row updated is the one that was
        ' loaded.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
#End Region

#Region " SaveRecordDbCommandCreateAddParameters "
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackagingMaterialReceiptId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "BatchNumber", DbType.String, BatchNumber)
        myDb.AddInParameter(myDbCommand, "PackagingLocationId", DbType.Int32, PackagingLocationId)

        Dim param As Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' For inserts the timestamp is output-only. For updates it carries the loaded value in for
        ' the WHERE test and brings the new value back out.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If

        ' ReturnId is an output parameter for both statements: it holds the new identity after an
        ' insert and @WhereId after an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region " ValidateRecord "
    ''' <summary>
    ''' Runs the field checks that need no query: the receipt id must not be 0, the material must be
    ''' above 0, and the quantity must not be 0. With TrackPackagingByBatchAndLocation on, a
    ''' batch-tracked material also needs a non-blank batch number. A location-tracked material
    ''' likewise needs a location above 0, unless OverrideLocationTrackingValidation is set. Every
    ''' failure is collected, so one call can return several errors.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As Generic.List(Of Torvovia.Interfaces.IValidateRecordResult) = New Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        If PackagingMaterialReceiptId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Packaging Material Receipt must be specified."))
        End If

        If PackagingMaterialId <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PackagingMaterialId, "Packaging Material must be specified."))
        End If

        If Quantity = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
        End If

        ' Registry.AppReg is queried with this object's arguments and transaction. The
        ' PackagingMaterial reads below may open the material record and throw
        ' ApplicationException if that fails.
        If Registry.AppReg(mSysArgs, mDbTransaction).TrackPackagingByBatchAndLocation Then
            If PackagingMaterial.BatchTracking AndAlso String.IsNullOrWhiteSpace(BatchNumber) Then
                errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.BatchNumber, "Batch Number must be specified."))
            End If

            If Not OverrideLocationTrackingValidation Then
                If PackagingMaterial.LocationTracking AndAlso PackagingLocationId <= 0 Then
                    errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PackagingLocationId, "Location must be specified."))
                End If
            End If
        End If

        Return errors
    End Function
#End Region

#Region " ValidateRecordByDatabase "
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim iFilterArguments As FilterArguments
        iFilterArguments = New FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            .PackagingMaterialId = PackagingMaterialId
            .PackagingMaterialReceiptId = PackagingMaterialReceiptId

            If Registry.AppReg(mSysArgs, mDbTransaction).TrackPackagingByBatchAndLocation Then
                .BatchNumber = BatchNumber
                .PackagingLocationId = PackagingLocationId
            End If

            ' Id("<>") excludes the record being saved from its own duplicate count; a new record
            ' has ID 0 at this point.
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(iFilterArguments) > 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PackagingMaterialId, "A record with this Packaging Material already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        ' Check Record Has Not Changed / Deleted
        If Not IsTimeStampCurrent() Then errors.Add(New Torvovia.Core.ValidateRecordResult(PackagingMaterialReceiptMaterial.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub
#End Region

#Region " IsTimeStampCurrent "
    ''' <summary>
    ''' Checks the stored row version against the one this object loaded. It keys on OldId and
    ''' passes a filter of primary key plus timestamp to the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim iFilterArguments As New FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(iFilterArguments)
    End Function
#End Region

#Region " DeleteRecord "
    ''' <summary>
    ''' Deletes a record locally in stages. It opens the record and returns Success early when the
    ''' loaded DeletedDate is earlier than the server date and EnforceDelete is False. Otherwise it
    ''' runs DeleteRecordOK and DeleteChildren, executes the command from CreateDeleteDbCommand for
    ''' this key, then marks RecordIsDeleted, audits and optionally broadcasts. value.Equals(0)
    ''' matches only a boxed Integer zero; other zero-like values reach OpenRecord, which rejects
    ''' anything CInt turns into 0.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PackagingMaterialReceiptMaterialId has not been specified.")

        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.InternetClient OrElse mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServices Then
            ' ======================================
            ' Delete Record on the cloud
            ' ======================================
            Dim iMethodResult As New Torvovia.Core.MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, iMethodResult.ErrorMessage) Then
                If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.objectDeleted, value)
                iMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
            Else
                iMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataStoreFailure
            End If
            Return iMethodResult
        End If

        Try
            Dim iMethodResult As Torvovia.Interfaces.IMethodResult

            iMethodResult = OpenRecord(value)
            ' A failed open does not pass this test and is returned by the next line. The
            ' comparison uses the server date from mSysArgs, not the local clock.
            If iMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (EnforceDelete = False) Then
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
            End If
            If iMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return iMethodResult
            ' Passes True for ignoreWarnings whatever the caller supplied, so only an error from
            ' DeleteRecordOK stops the delete. The caller's flag still reaches DeleteChildren.
            iMethodResult = DeleteRecordOK(value, True)
            If iMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return iMethodResult

            ' Delete Orphaned Child Records
            iMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            If iMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return iMethodResult

            ' Delete Record
            Dim deleteFilterArguments As New FilterArguments
            With deleteFilterArguments
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' The delete command is built for this key alone and disposed after it runs.
            Using strSql As Data.Common.DbCommand = CreateDeleteDbCommand(deleteFilterArguments)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, strSql)
            End Using

            Me.RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.objectDeleted, value)

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' A SqlException with this error number is returned with the message from
            ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the generic
            ' message below.
            If (TypeOf ex Is Data.SqlClient.SqlException) Then
                If DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New Torvovia.Core.MethodResult("Error Deleting 'Packaging Material Receipt Material' Record: " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region " DeleteRecordOK "
    ''' <summary>
    ''' Decides whether a delete may go ahead. Cloud clients get the provider's verdict, with error
    ''' and warning text returned through the result. Locally the checks run in a fixed order. Any
    ''' ErrorMessage blocks the delete even when warnings are ignored. If ignoreWarnings is True, a
    ''' fresh Success is returned. A WarningMessage blocks only when warnings are not ignored;
    ''' otherwise the result becomes Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim methodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure)

        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.InternetClient OrElse mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServices Then
            ' ======================================
            ' Delete Record on the Cloud
            ' ======================================
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
            Else
                methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
            End If
            Return methodResult
        End If

        Dim objectName As String = Me.ClassNameAsWords

        If Len(methodResult.ErrorMessage) > 0 Then Return methodResult

        If ignoreWarnings = True Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If

        ' Return warning
        ' ========================
        If Len(methodResult.WarningMessage) > 0 Then Return methodResult

        methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Return methodResult
    End Function
#End Region

#Region " DeleteRecords "
    ''' <summary>
    ''' Delegates to the base overload, using a new worker instance built from mSysArgs alone,
    ''' without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New PackagingMaterialReceiptMaterial(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so only the conditions added by its constructor apply. Events
    ''' are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
#End Region

#Region " DeleteChildren "
    ''' <summary>
    ''' Returns Success when no exception occurs, which lets DeleteRecord continue to the delete
    ''' command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim iMethodResult As Torvovia.Interfaces.IMethodResult

        Try
            iMethodResult = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            iMethodResult = New Torvovia.Core.MethodResult("Error deleting child records for Packaging Material Receipt Material", ex)
        End Try


        Return iMethodResult
    End Function
#End Region

#Region " GetDeleteFilterArguments "
    ''' <summary>
    ''' Returns a new filter for the DeleteRecordsBy methods. When EnforceDelete is set,
    ''' ClearFilterParameters runs on the parameters the FilterArguments constructor added;
    ''' otherwise those stay in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim iFilterArguments As New FilterArguments

        If EnforceDelete Then
            iFilterArguments.ClearFilterParameters()
        End If
        Return iFilterArguments
    End Function
#End Region

#Region " DeleteRecordsByXXX "
    ''' <summary>
    ''' Each DeleteRecordsBy method starts from GetDeleteFilterArguments, adds one equality
    ''' condition on its column and passes the filter to DeleteRecordsByFilterArguments. For
    ''' example, DeleteRecordsByPackagingMaterialReceiptId(10, ...) targets every line of receipt 10
    ''' that the filter matches.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim iFilterArguments As FilterArguments = GetDeleteFilterArguments()
        iFilterArguments.PackagingMaterialReceiptId = value
        Return DeleteRecordsByFilterArguments(iFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim iFilterArguments As FilterArguments = GetDeleteFilterArguments()
        iFilterArguments.PackagingMaterialId = value
        Return DeleteRecordsByFilterArguments(iFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingLocationId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim iFilterArguments As FilterArguments = GetDeleteFilterArguments()
        iFilterArguments.PackagingLocationId = value
        Return DeleteRecordsByFilterArguments(iFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " ReActivateRecord "
    ''' <summary>
    ''' Undeletes one record. A separate instance opens it and keeps its DeletedDate less one minute
    ''' as the cut-off for ReActivateChildRecords. It then resets DeletedDate to EmptyDateValue and
    ''' saves. The save runs full validation, so a clash with an active duplicate line or a stale
    ''' timestamp makes it fail. A failed open or save throws InvalidOperationException with the
    ''' result's message. A record deleted at 14:30 passes 14:29 to ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Only reactivate records that can be deleted
        If "DeletedDate".Length = 0 Then Exit Sub

        Dim reactivatedRecord As New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
        Dim iMethodResult As Torvovia.Interfaces.IMethodResult = reactivatedRecord.OpenRecord(value)
        If iMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(iMethodResult.ErrorMessage)
        End If

        Dim originalDeletedDate As DateTime = reactivatedRecord.DeletedDate.AddMinutes(-1)
        reactivatedRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        iMethodResult = reactivatedRecord.SaveRecord()
        If iMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(iMethodResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
#End Region

#Region " ReActivateChildRecords "
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)


    End Sub
#End Region

#Region " ListByFilterArguments "
    ''' <summary>
    ''' Runs the full-column select with the caller's filter and no ordering. Each returned row is
    ''' wrapped in a new instance that shares this object's arguments and transaction. There is no
    ''' InternetClient or WebServices branch here, so this always queries mDb.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        Dim datTable As Data.DataTable
        Dim datRow As Data.DataRow
        Dim listData As New System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        Dim obj As PackagingMaterialReceiptMaterial

        Dim sqlStatement As String
        sqlStatement = "SELECT  PackagingMaterialReceiptMaterialId, PackagingMaterialReceiptId, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, BatchNumber, PackagingLocationId FROM [dbo].[PackagingMaterialReceiptMaterial]"
        Dim orderBy As String = String.Empty

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStatement, orderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow In datTable.Rows
            obj = New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            listData.Add(obj)
        Next datRow

        Return listData
    End Function
#End Region

#Region " PackagingMaterialReceiptMaterials "
    ''' <summary>
    ''' Lists through a new FilterArguments, so only its constructor's default conditions apply.
    ''' </summary>
    Public Function PackagingMaterialReceiptMaterials() As IQueryable(Of PackagingMaterialReceiptMaterial)
        Return PackagingMaterialReceiptMaterials(New FilterArguments())
    End Function

    ''' <summary>
    ''' Loads every matching row into objects first, then exposes the array as IQueryable. Any
    ''' further LINQ operators therefore run in memory against the loaded objects, not as SQL.
    ''' </summary>
    Private Function PackagingMaterialReceiptMaterials(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PackagingMaterialReceiptMaterial)

        Dim dataRows As Data.DataTable
        Dim dataRow As Data.DataRow
        Dim listData As New Generic.List(Of PackagingMaterialReceiptMaterial)
        Dim obj As PackagingMaterialReceiptMaterial

        Dim sqlFrom As String
        sqlFrom = "SELECT  PackagingMaterialReceiptMaterialId, PackagingMaterialReceiptId, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, BatchNumber, PackagingLocationId FROM [dbo].[PackagingMaterialReceiptMaterial]"

        Dim sqlWhere As String
        sqlWhere = String.Empty

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlWhere)
            dataRows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dataRow In dataRows.Rows
            obj = New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dataRow)
            listData.Add(obj)
        Next dataRow

        Return listData.ToArray.AsQueryable
    End Function
#End Region

#Region " ListAsDataTable "
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Cloud clients get the table from DalvaVanProvider. Locally, OptionalStringArgument picks the
    ''' query; only the default variant exists, and any other value raises NotImplementedException.
    ''' The WHERE part comes from CreateWhereFromArrayList over the filter's conditions.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlWhere As String

        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.InternetClient OrElse mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServices Then
            ' ======================================
            ' ListAsDataTable Using Web Services
            ' ======================================
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If


        ' VB string comparison treats Nothing as equal to "", so an unset OptionalStringArgument
        ' also selects the default query.
        Select Case filterArgs.OptionalStringArgument
            Case "" ' Default
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlGroupBy = ""

            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the rows for a combo box: the line key as [ID] and the parent receipt's ReceiptNumber
    ''' as the display text, sorted by that number. The LEFT OUTER JOIN keeps lines whose receipt
    ''' row is missing, showing a null number. An Id &gt; -1 condition is added to the caller's
    ''' filter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case "" ' Default
                sqlGroupBy = ""
                sqlOrderBy = ""

                sqlSelect = "SELECT  [dbo].[PackagingMaterialReceiptMaterial].PackagingMaterialReceiptMaterialId As [ID], [dbo].[PackagingMaterialReceipt].ReceiptNumber AS [Packaging Material Receipt] FROM [dbo].[PackagingMaterialReceiptMaterial]  " &
"LEFT OUTER JOIN [dbo].[PackagingMaterialReceipt] ON [dbo].[PackagingMaterialReceiptMaterial].PackagingMaterialReceiptId = [dbo].[PackagingMaterialReceipt].PackagingMaterialReceiptId"

                sqlOrderBy = " ORDER BY dbo.PackagingMaterialReceipt.ReceiptNumber ASC"

                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                ' The cast requires filterArgs to be this class's FilterArguments; any other
                ' IFilterArguments implementation raises InvalidCastException. The extra condition
                ' is added to the caller's own object, so the object keeps it after the call.
                CType(filterArgs, FilterArguments).Id(">") = -1

            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Checks whether row duplicates another row of datTable over the field names that
    ''' GetMappedFieldNames returns, starting from an empty array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As Data.DataTable, ByVal row As Data.DataRow) As Boolean
        Dim myFieldNames() As String
        ReDim myFieldNames(-1)
        myFieldNames = GetMappedFieldNames(myFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, myFieldNames)
    End Function
#End Region

#Region " FetchList "
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Grid query. It joins the receipt and the material for their display text and the location
    ''' for its description, and computes Total as Rate * Quantity in SQL. The INNER JOINs drop
    ''' lines whose receipt or material row is missing, while the LEFT OUTER JOIN keeps lines with
    ''' no location. The whole statement goes in as sqlSelect with sqlFrom emptied, together with
    ''' the WHERE built from the filter and the caller's ORDER BY.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        Dim wherePart As String
        Dim sqlSelect As String
        Dim sqlFrom As String

        ' Return Nulls if ID is Undefined
        ' ==============================
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case "" ' Default
                sqlFrom = "SELECT [dbo].[PackagingMaterialReceiptMaterial].PackagingMaterialReceiptMaterialId AS [ID], [dbo].[PackagingMaterialReceipt].PackagingMaterialReceiptId, [dbo].[PackagingMaterialReceipt].ReceiptNumber AS [Packaging Material Receipt], [dbo].[PackagingMaterial].PackagingMaterialId, [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], [dbo].[PackagingMaterialReceiptMaterial].Quantity AS [Quantity], [dbo].[PackagingMaterialReceiptMaterial].DeletedDate AS [Deleted Date], [dbo].[PackagingMaterialReceiptMaterial].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PackagingMaterialReceiptMaterial].Rate AS [Rate], [dbo].[PackagingMaterialReceiptMaterial].Rate * [dbo].[PackagingMaterialReceiptMaterial].Quantity AS [Total], [dbo].[PackagingMaterialReceiptMaterial].BatchNumber AS [Batch Number], dbo.PackagingLocation.PackagingLocationId, dbo.PackagingLocation.PackagingLocationDescription AS [Location] FROM [dbo].[PackagingMaterialReceiptMaterial]  " &
"INNER JOIN dbo.PackagingMaterialReceipt ON [dbo].[PackagingMaterialReceiptMaterial].[PackagingMaterialReceiptId] = dbo.PackagingMaterialReceipt.[PackagingMaterialReceiptId] " &
"INNER JOIN dbo.PackagingMaterial ON [dbo].[PackagingMaterialReceiptMaterial].[PackagingMaterialId] = dbo.PackagingMaterial.[PackagingMaterialId] " &
"LEFT OUTER JOIN dbo.PackagingLocation ON [dbo].[PackagingMaterialReceiptMaterial].[PackagingLocationId] = dbo.PackagingLocation.[PackagingLocationId]"
                sqlSelect = sqlFrom
                sqlFrom = ""

            Case Else : Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        wherePart = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, wherePart, orderBySql, sqlFrom)
    End Function
#End Region


#Region " FetchDataSet "
    ''' <summary>
    ''' Cloud clients are served by DalvaVanProvider. Locally no fetch names are defined, so every
    ''' name throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.InternetClient OrElse mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServices Then
            ' ======================================
            ' Process on Web Server
            ' ======================================

            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End If

        Select Case fetchName

            Case Else : Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name)

        End Select
    End Function
#End Region

#Region " PerformGenericOperation "
    ''' <summary>
    ''' Cloud clients pass the call to DalvaVanProvider. Locally no operation names are handled, so
    ''' every call sets errmsg to a not-supported message and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.InternetClient OrElse mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServices Then
            ' ======================================
            ' Process on Web Server
            ' ======================================

            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End If

        Select Case methodName

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType.Name
                Return False

        End Select
    End Function

    ''' <summary>
    ''' Behaves like the string variant: cloud clients delegate, and local calls report the name as
    ''' unsupported through errMsg and return False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.InternetClient OrElse mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServices Then
            ' ======================================
            ' Process on Web Server
            ' ======================================

            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End If

        Select Case fetchName

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name
                Return False
        End Select
    End Function
#End Region


#Region " PackagingMaterialReceiptMaterials As List(Of) "
    ''' <summary>
    ''' Passes a Nothing filter, so no FilterArguments is created and its constructor's deleted-date
    ''' parameter is not part of this query.
    ''' </summary>
    Public Function ListAsPackagingMaterialReceiptMaterials() As System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        Return ListAsPackagingMaterialReceiptMaterials(CType(Nothing, Torvovia.Interfaces.IFilterArguments))
    End Function

    ''' <summary>
    ''' Uses the same load-and-wrap loop as ListByFilterArguments and returns a List. There is no
    ''' cloud branch.
    ''' </summary>
    Private Function ListAsPackagingMaterialReceiptMaterials(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)

        Dim datTable As Data.DataTable
        Dim datRow As Data.DataRow
        Dim listData As New System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        Dim obj As PackagingMaterialReceiptMaterial

        Dim sqlFrom As String
        sqlFrom = "SELECT  PackagingMaterialReceiptMaterialId, PackagingMaterialReceiptId, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, BatchNumber, PackagingLocationId FROM [dbo].[PackagingMaterialReceiptMaterial]"

        Dim sqlWhere As String
        sqlWhere = String.Empty

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each datRow In datTable.Rows
            obj = New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            listData.Add(obj)
        Next datRow


        Return listData
    End Function

    ''' <summary>
    ''' Loads through the base FetchListWithProperties for the named properties and wraps each
    ''' returned row, so each object holds whatever columns that query returned.
    ''' </summary>
    Public Function ListAsPackagingMaterialReceiptMaterialsWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As Generic.IEnumerable(Of String)) As System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        Dim listData As New System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        Dim datTable As Data.DataTable
        Dim datRow As Data.DataRow
        Dim obj As PackagingMaterialReceiptMaterial

        datTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each datRow In datTable.Rows
            obj = New PackagingMaterialReceiptMaterial(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            listData.Add(obj)
        Next datRow

        Return listData
    End Function

#Region " Filtered with key in FilterArguments "
    ''' <summary>
    ''' Receipt-keyed query family. Each of the four methods below builds a FilterArguments with
    ''' DeletedDate &gt;= the given cut-off plus the receipt id, then returns the result as
    ''' IQueryable, DataTable, List or combo rows. Only the DataTable variant can go through
    ''' DalvaVanProvider, and the combo variant also gets Id &gt; -1 inside
    ''' FetchListForComboControl.
    ''' </summary>
    Public Function PackagingMaterialReceiptMaterialsByPackagingMaterialReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PackagingMaterialReceiptMaterial)
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialReceiptId = value
        Return PackagingMaterialReceiptMaterials(iFilterArguments)
    End Function
    Public Function ListAsDataTableByPackagingMaterialReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialReceiptId = value
        Return ListAsDataTable(iFilterArguments)
    End Function
    Public Function ListAsPackagingMaterialReceiptMaterialsByPackagingMaterialReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialReceiptId = value
        Return ListAsPackagingMaterialReceiptMaterials(iFilterArguments)
    End Function
    Public Function FetchListForComboControlByPackagingMaterialReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialReceiptId = value
        Return FetchListForComboControl(iFilterArguments)
    End Function

    ''' <summary>
    ''' Material-keyed versions of the same four queries, filtering on the DeletedDate cut-off plus
    ''' PackagingMaterialId. For material 3 they return that material's lines across all receipts.
    ''' </summary>
    Public Function PackagingMaterialReceiptMaterialsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PackagingMaterialReceiptMaterial)
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialId = value
        Return PackagingMaterialReceiptMaterials(iFilterArguments)
    End Function
    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialId = value
        Return ListAsDataTable(iFilterArguments)
    End Function
    Public Function ListAsPackagingMaterialReceiptMaterialsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialId = value
        Return ListAsPackagingMaterialReceiptMaterials(iFilterArguments)
    End Function
    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialId = value
        Return FetchListForComboControl(iFilterArguments)
    End Function

    ''' <summary>
    ''' DeletedDate-only versions: the single argument is the cut-off and there is no key condition,
    ''' so lines of every receipt and material are candidates.
    ''' </summary>
    Public Function PackagingMaterialReceiptMaterialsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PackagingMaterialReceiptMaterial)
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 

        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = value
        Return PackagingMaterialReceiptMaterials(iFilterArguments)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 

        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = value
        Return ListAsDataTable(iFilterArguments)
    End Function
    Public Function ListAsPackagingMaterialReceiptMaterialsByDeletedDate(ByVal value As DateTime) As System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 

        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = value
        Return ListAsPackagingMaterialReceiptMaterials(iFilterArguments)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 

        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = value
        Return FetchListForComboControl(iFilterArguments)
    End Function

    ''' <summary>
    ''' Location-keyed versions of the same queries, filtering on PackagingLocationId together with
    ''' the DeletedDate cut-off.
    ''' </summary>
    Public Function PackagingMaterialReceiptMaterialsByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PackagingMaterialReceiptMaterial)
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingLocationId = value
        Return PackagingMaterialReceiptMaterials(iFilterArguments)
    End Function
    Public Function ListAsDataTableByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingLocationId = value
        Return ListAsDataTable(iFilterArguments)
    End Function
    Public Function ListAsPackagingMaterialReceiptMaterialsByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of PackagingMaterialReceiptMaterial)
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingLocationId = value
        Return ListAsPackagingMaterialReceiptMaterials(iFilterArguments)
    End Function
    Public Function FetchListForComboControlByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingLocationId = value
        Return FetchListForComboControl(iFilterArguments)
    End Function
#End Region

#Region " Record Count"
    ''' <summary>
    ''' The counts use the same filter shapes as the list methods, a DeletedDate &gt;= cut-off plus
    ''' one key, and return the base RecordCount result instead of rows.
    ''' </summary>
    Public Function RecordCountByPackagingMaterialReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialReceiptId = value
        Return RecordCount(iFilterArguments)
    End Function
    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingMaterialId = value
        Return RecordCount(iFilterArguments)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 

        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = value
        Return RecordCount(iFilterArguments)
    End Function
    Public Function RecordCountByPackagingLocationId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' Note: provide '' if the deleted DAtes need to be explictly EXCLUDED
        '       provide DateTime for a specific deleted cut off 
        Dim iFilterArguments As New FilterArguments
        iFilterArguments.DeletedDate(">=") = deletedDate

        iFilterArguments.PackagingLocationId = value
        Return RecordCount(iFilterArguments)
    End Function
#End Region

#End Region


#Region " UpdateInventoryForDeletion "
    ''' <summary>
    ''' Posts inventory adjustments for a set of receipt lines in one transaction, on a new
    ''' connection from sysArgs.Db that is separate from any caller transaction. An empty list
    ''' returns Success without connecting. Without reactivateDeleted, lines that already carry a
    ''' DeletedDate are skipped and the quantity is negated; with reactivateDeleted the quantity is
    ''' posted as is. A line of 12 units thus posts -12 on deletion and +12 on reactivation, and a
    ''' zero quantity posts nothing.
    ''' </summary>
    Public Shared Function UpdateInventoryForDeletion(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal receiptMaterialIds As Generic.List(Of Integer), ByVal reactivateDeleted As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            If receiptMaterialIds.Count = 0 Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
            Dim receiptMaterial As BusinessObjects.PackagingMaterialReceiptMaterial
            Dim receiptMaterialId As Integer
            Dim packagingMaterialId As Integer
            Dim facilityId As Integer
            Dim qty As Decimal
            Dim delDate As DateTime
            Dim idResult As Torvovia.Interfaces.IMethodResult

            Dim receiptNumber As String
            Dim transId As Integer

            Using dbConnection As System.Data.Common.DbConnection = sysArgs.Db.CreateConnection

                Dim dbTransaction As System.Data.Common.DbTransaction = Nothing

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                ' Each line is opened with a new instance on the same transaction. Its parent
                ' receipt is loaded through the lazy PackagingMaterialReceipt property to supply
                ' FacilityId and ReceiptNumber.
                For Each receiptMaterialId In receiptMaterialIds

                    receiptMaterial = New BusinessObjects.PackagingMaterialReceiptMaterial(sysArgs, dbTransaction)
                    idResult = receiptMaterial.OpenRecord(receiptMaterialId)
                    transId = CInt(receiptMaterial.ID)
                    packagingMaterialId = receiptMaterial.PackagingMaterialId
                    facilityId = receiptMaterial.PackagingMaterialReceipt.FacilityId
                    qty = receiptMaterial.Quantity
                    delDate = receiptMaterial.DeletedDate

                    If reactivateDeleted = False Then
                        If delDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                            ' No need to delete inv as it already has been deleted
                            Continue For
                        End If
                        qty = qty * -1
                    End If

                    receiptNumber = receiptMaterial.PackagingMaterialReceipt.ReceiptNumber

                    If qty <> 0 Then
                        ' Posted as a GoodsReceipt adjustment of the ptPackagingMaterialReceipt
                        ' transaction type, with the receipt number as reference, for this line's
                        ' material and facility.
                        idResult = PackagingInventoryAdjustmentHelper.AdjustPackagingMaterialInventory(sysArgs, PackagingInventoryAdjustmentHelper.AdjustmentType.GoodsReceipt, qty, facilityId, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ptPackagingMaterialReceipt, True, dbTransaction, receiptNumber, packagingMaterialId, Nothing, -1, "", -1)

                        If idResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' A failed adjustment is thrown so the loop stops. The Catch turns it
                            ' into a DataStoreFailure result carrying the message.
                            Throw New Exception(idResult.ErrorMessage)
                        End If
                    End If

                Next

                ' Commit runs only after every line has succeeded. An exception leaves the Using
                ' block before this point, so none of this call's adjustments are committed.
                dbTransaction.Commit()
            End Using
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataStoreFailure, ex.Message)
        End Try
    End Function
#End Region


    ''' <summary>
    ''' Typed filter for this table. Each property setter calls SetFilter with TABLE_NAME, the
    ''' column, a DbType and an operator that defaults to "=". Each getter reads the value back
    ''' through GetFilterValue with a typed default. Passing an operator, as in Id("&lt;&gt;") = 7
    ''' or Id("&gt;") = -1 in this class, produces that comparison instead of equality.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


#Region " Properties "

#Region " Id "
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and returns the stored value for the column, or
                ' 0 when none is set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialReceiptMaterialId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialReceiptMaterialId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackagingMaterialReceiptId "
        Public Property PackagingMaterialReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackagingMaterialId "
        Public Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region " Quantity "
        Public Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
#End Region

#Region " DeletedDate "
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through SetDateRange instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
#End Region

#Region " CreatedDateTime "
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
#End Region

#Region " ConcurTimeStamp "
        ''' <summary>
        ''' Binary filter on the row version, used by IsTimeStampCurrent together with Id.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
#End Region

#Region " Rate "
        Public Property Rate(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
#End Region

#Region " BatchNumber "
        Public Property BatchNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BatchNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BatchNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackagingLocationId "
        Public Property PackagingLocationId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingLocationId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackagingLocationId", DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#End Region

        ''' <summary>
        ''' Every new instance starts with a default DeletedDate condition from
        ''' AddDefaultDeletedDateParameter. Several methods in this class call ClearFilterParameters
        ''' right after construction, before adding their own conditions.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(PackagingMaterialReceiptMaterial.TABLE_NAME, PackagingMaterialReceiptMaterial.FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants shared by validation results, filters and GetFieldNames. Id and
    ''' PackagingMaterialReceiptMaterialId name the same key column.
    ''' </summary>
    Public Class FieldNames
        ' Constants
        ' ===========================
        Public Const Id As String = "PackagingMaterialReceiptMaterialId"
        Public Const PackagingMaterialReceiptMaterialId As String = "PackagingMaterialReceiptMaterialId"
        Public Const PackagingMaterialReceiptId As String = DISPLAY_FIELDNAME
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const Quantity As String = "Quantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Rate As String = "Rate"
        Public Const BatchNumber As String = "BatchNumber"
        Public Const PackagingLocationId As String = "PackagingLocationId"
        ''' <summary>
        ''' Same text as GetOpenRecordSelect and the list queries; the column list must stay in step
        ''' with mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialReceiptMaterialId, PackagingMaterialReceiptId, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, Rate, BatchNumber, PackagingLocationId FROM [dbo].[PackagingMaterialReceiptMaterial]"

        ''' <summary>
        ''' Returns the ten column names in mDataTableInit order, with the key listed once;
        ''' GetFieldNames and InitDataRow both use it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PackagingMaterialReceiptMaterialId,
            PackagingMaterialReceiptId,
            PackagingMaterialId,
            Quantity,
            DeletedDate,
            CreatedDateTime,
            ConcurTimeStamp,
            Rate,
            BatchNumber,
            PackagingLocationId}
        End Function
    End Class


End Class
