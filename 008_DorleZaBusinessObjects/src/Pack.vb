' Pack is a business object that keeps one Pack row in the base class's DataRow (mDataRow),
' exposes its columns as typed properties, and implements IBulkTransactionClass for bulk inserts
' and set-based updates. Scalar properties read and write mDataRow columns directly, while the
' lookup properties (PackStatus, Product, PackJob, Planting, Pallet, ReasonForLoss) lazily open
' the related record whose ID is held in the matching column. GetPropertysFieldName translates
' property names to column names when filter expressions are built. BulkUpdate and the
' related-record lookups run on the shared mSysArgs and mDbTransaction, so they take part in the
' object's current transaction.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports DorleZa.Interfaces

<DataContract>
Partial Public Class Pack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region "Class Specific Constants And Properties"
    ''' <summary>
    ''' LookupFields, FindMember and DisplayMember all return this one value, so changing it moves
    ''' all three to a different column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackNumber"
    Public Const ClassNameToText As String = "Pack"
    Public Const TABLE_NAME As String = "[dbo].[Pack]"
    ''' <summary>
    ''' Maps a property to its column name in [dbo].[Pack]. Most names pass through unchanged. Some
    ''' differ only in case, as ProductId becomes ProductID. ID becomes PackID. A name that is not
    ''' listed throws NotSupportedException, so filtering on such a property fails before any SQL is
    ''' built.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' PackID is also the column that ValueMember returns, so filters and list binding use
            ' the same key.
            Case "ID" : Return "PackID"
            Case "PackNumber" : Return "PackNumber"
            Case "PackedOnDate" : Return "PackedOnDate"
            Case "BestBeforeDate" : Return "BestBeforeDate"
            Case "PackStatusId" : Return "PackStatusID"
            Case "ProductId" : Return "ProductID"
            Case "PackJobId" : Return "PackJobID"
            Case "PlantingId" : Return "PlantingID"
            Case "PalletId" : Return "PalletID"
            Case "PackedOrderLineId" : Return "PackedOrderLineID"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "ReasonForLossId" : Return "ReasonForLossID"
            Case "WriteOffValue" : Return "WriteOffValue"
            Case "Reprint" : Return "Reprint"
            Case "Contract" : Return "Contract"
            Case "FacilityId" : Return "FacilityId"
            Case "Weight" : Return "Weight"
            Case "BatchId" : Return "BatchId"
            Case "ReworkRunId" : Return "ReworkRunId"
            Case "PackrunQcLotId" : Return "PackrunQcLotId"
            Case "DisplayUntilDate" : Return "DisplayUntilDate"
            Case "ExternalPackNumber" : Return "ExternalPackNumber"
            Case "PickerId" : Return "PickerId"
            Case "PayrollExported" : Return "PayrollExported"
            Case "FieldPackQualityId" : Return "FieldPackQualityId"
            Case "PickRateId" : Return "PickRateId"
            Case "HarvestDate" : Return "HarvestDate"
            Case "TempPalletId" : Return "TempPalletId"
            Case "SequenceNumber" : Return "SequenceNumber"
            Case "PrintingStationAreaId" : Return "PrintingStationAreaId"
            Case "PaymentPoolId" : Return "PaymentPoolId"
            Case "PoolManuallyAssigned" : Return "PoolManuallyAssigned"
            Case "FairTrade" : Return "FairTrade"
            Case "PaymentAccountId" : Return "PaymentAccountId"
            ' This branch catches the lookup-object properties such as Product, and also
            ' SkipUniquenessValidation, because they have no column of their own.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    ''' <summary>
    ''' Plain backing field for SkipUniquenessValidation. It is a separate flag from the public
    ''' SkipDbUniquesness field declared below.
    ''' </summary>
    Private _SkipUniquenessValidation As Boolean
    Public Property SkipUniquenessValidation As Boolean
        Get
            Return _SkipUniquenessValidation
        End Get
        Set(value As Boolean)
            _SkipUniquenessValidation = value
        End Set
    End Property

    Private _facility As Facility
    Private _batch As Batch
    Private _reworkRun As ReworkRun
    Private _packrunQcLot As PackrunQcLot
    Private _picker As Picker
    Private _fieldPackQuality As FieldPackQuality
    Private _pickRate As PickRate
    Private _printingStationArea As PrintingStationArea
    Private _paymentPool As PaymentPool
    Private _paymentAccount As PaymentAccount
    Public SkipDbUniquesness As Boolean
    Private _packedOrderLine As OrderLine

#End Region

#Region "Class Setup (Sql and Standard Methods)"
    ''' <summary>
    ''' Returns a fresh FilterArguments each time. Callers fill it in and pass it to methods such as
    ''' BulkUpdate.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Forwards straight to the base. This gives Pack an override point without changing what
    ''' callers see.
    ''' </summary>
    Public Overrides Property OldId As Object
        Get
            Return MyBase.OldId
        End Get
        Set(value As Object)
            MyBase.OldId = value
        End Set
    End Property
    ''' <summary>
    ''' Shadows hides the base member but keeps the base behaviour, and it is what exposes
    ''' GetPropertyValue through IBulkTransactionClass.
    ''' </summary>
    Public Shadows Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object Implements IBulkTransactionClass.GetPropertyValue
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function
#End Region

#Region "Custom Lookups Property"
    ''' <summary>
    ''' Returns True unconditionally, so every Pack instance reports itself as a broadcast class.
    ''' </summary>
    ReadOnly Property BroadcastClass As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return True
        End Get
    End Property

    Public Overrides Property ClassNameAsWords As String
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new dictionary on each call with exactly one entry: PackNumber mapped to
    ''' DbType.String.
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, DbType) Implements IBulkTransactionClass.LookupFields
        Dim d As Dictionary(Of String, DbType) = New Dictionary(Of String, DbType)
        d.Add(DISPLAY_FIELDNAME, DbType.String)
        Return d
    End Function
#End Region

#Region "GetDataTableForBulkInsert"
    ''' <summary>
    ''' DataTable.Clone copies only the schema of the row's table, not its rows, so the result
    ''' starts empty. Both removed columns must exist in that schema, because
    ''' DataColumnCollection.Remove throws ArgumentException for a column it does not contain. Rows
    ''' added to this table carry no value for the concurrency stamp or the creation time.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        Dim dt As DataTable = CreateDataRow().Table.Clone()
        dt.Columns.Remove("ConcurTimeStamp")
        dt.Columns.Remove("CreatedDateTime")
        Return dt
    End Function
#End Region

#Region "BulkUpdate"
    ''' <summary>
    ''' Builds one UPDATE over every Pack row matched by args. Each dictionary key is written into
    ''' the SET list exactly as given, so keys must be column names; GetPropertysFieldName is not
    ''' applied. For example, {PalletID: 5, TempPalletId: Nothing} gives "UPDATE Pack SET PalletID =
    ''' " plus the formatted 5, then ",TempPalletId = null". The WHERE clause comes from args.
    ''' </summary>
    Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate
        Try
            Dim UpdateParametersString As String = String.Empty
            Dim UpdateFields As New List(Of String)
            updateParameters.ToList().ForEach(Sub(f)
                                                  ' A Nothing value becomes a literal "= null". Any
                                                  ' other value is rendered by
                                                  ' GetWhereCriteriaSQLValueString, the same formatter
                                                  ' used for where criteria.
                                                  UpdateFields.Add(f.Key & If(f.Value Is Nothing, " = null", " = " & GetWhereCriteriaSQLValueString(f.Value)))
                                              End Sub)
            UpdateParametersString = String.Join(",", UpdateFields)
            Dim sql As String = "UPDATE Pack SET " & UpdateParametersString
            ' The WHERE text comes from the filter arguments. Order-by and group-by stay empty,
            ' because an UPDATE uses neither.
            Dim whereStatement As String = CreateWhereFromArrayList(args)
            Dim orderByStatement As String = String.Empty

            Dim groupBy As String = String.Empty

            Using cmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, args, sql, whereStatement, orderByStatement, groupBy)
                ' CommandTimeout is measured in seconds, so the statement may run for up to five
                ' minutes before the provider abandons it.
                cmd.CommandTimeout = 300
                ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function
#End Region

#Region "Dispose objects that are not shared."
    ''' <summary>
    ''' Always False, so this class reports that the generic UI is not enabled for it.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Concurrency"
#End Region

#Region "Class Properties"
#End Region
#Region "Unique Constraint"
#End Region

    ''' <summary>
    ''' ToString returns UniqueDescription, so a Pack shows as its LookupField text wherever it is
    ''' converted to a string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty and receives only LookupField. The result is therefore exactly that
    ''' value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(LookupField)
            Return s.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' ValueMember names the key column PackID. FindMember and DisplayMember both name PackNumber,
    ''' so a bound list stores IDs but shows and searches pack numbers.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackID"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Selects the key and the pack number, and aliases the number as [Pack Number] for display
    ''' headers.
    ''' </summary>
    Private Const LIST_SQL = "SELECT PackID, PackNumber As [Pack Number] FROM [dbo].[Pack]"

#Region "Field Properties"
    ''' <summary>
    ''' Each field property reads and writes mDataRow by column name. The CType casts in the getters
    ''' throw InvalidCastException if the column holds DBNull. DataAnnotations attributes supply the
    ''' label and validation, and the format shows dates as two-digit day, month and year.
    ''' </summary>
    <DisplayName("Packed On Date"),
        RadPropertyKey("[dbo].[Pack]", "PackedOnDate"),
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
        Required(ErrorMessage:="Packed On Date is required")>
    Property PackedOnDate() As Date
        Get
            Return CType(mDataRow("PackedOnDate"), Date)
        End Get
        Set(ByVal Value As Date)
            mDataRow("PackedOnDate") = Value
        End Set
    End Property
    <DisplayName("Best Before Date"),
        RadPropertyKey("[dbo].[Pack]", "BestBeforeDate"),
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
        Required(ErrorMessage:="Best Before Date is required")>
    Property BestBeforeDate() As Date
        Get
            Return CType(mDataRow("BestBeforeDate"), Date)
        End Get
        Set(ByVal Value As Date)
            mDataRow("BestBeforeDate") = Value
        End Set
    End Property
    <DisplayName("Status"),
        UIHint("DDLPackStatuss"), RadListFilter(True), Required(ErrorMessage:="Status is required"), RadPropertyKey("[dbo].[Pack]", "PackStatusID")>
    Public Property PackStatusId As Integer
        Get
            Return CType(mDataRow("PackStatusID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackStatusID") = Value
        End Set
    End Property
    Private _packStatus As PackStatus
    ''' <summary>
    ''' Lazy lookup. The first access creates a blank PackStatus with AddNew. Each later access
    ''' compares the cached object's ID with PackStatusId. If PackStatusId is -1, the object is
    ''' reset to a blank record; otherwise record PackStatusId is opened. For example, if
    ''' PackStatusId changes from 3 to 7, the next read reopens record 7, while repeated reads at 7
    ''' do not touch the database.
    ''' </summary>
    Public ReadOnly Property PackStatus As PackStatus
        Get
            If _packStatus Is Nothing Then
                _packStatus = New PackStatus(mSysArgs, mDbTransaction)
                _packStatus.AddNew()
            End If
            With _packStatus
                ' ID is an Object, so it is converted with CInt before being compared with the
                ' integer column value.
                If CInt(.ID) <> PackStatusId Then
                    If PackStatusId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(PackStatusId)
                        If m.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before the throw, so the next access builds a
                            ' new instance rather than reusing the one whose open failed.
                            _packStatus = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packStatus
        End Get
    End Property
    <DisplayName("Product"),
        UIHint("DDLProducts"), RadListFilter(True), Required(ErrorMessage:="Product is required"), RadPropertyKey("[dbo].[Pack]", "ProductID")>
    Public Property ProductId As Integer
        Get
            Return CType(mDataRow("ProductID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ProductID") = Value
        End Set
    End Property
    Private _product As Product
    ''' <summary>
    ''' Uses the same cached-lookup pattern as PackStatus, keyed on ProductId, with -1 meaning a
    ''' blank record.
    ''' </summary>
    Public ReadOnly Property Product As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(ProductId)
                        If m.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property
    <DisplayName("Job"),
        UIHint("DDLPackJobs"), RadListFilter(True), Required(ErrorMessage:="Job is required"), RadPropertyKey("[dbo].[Pack]", "PackJobID")>
    Public Property PackJobId As Integer
        Get
            Return CType(mDataRow("PackJobID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackJobID") = Value
        End Set
    End Property
    Private _packJob As PackJob
    ''' <summary>
    ''' Uses the same cached-lookup pattern, keyed on PackJobId.
    ''' </summary>
    Public ReadOnly Property PackJob As PackJob
        Get
            If _packJob Is Nothing Then
                _packJob = New PackJob(mSysArgs, mDbTransaction)
                _packJob.AddNew()
            End If
            With _packJob
                If CInt(.ID) <> PackJobId Then
                    If PackJobId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(PackJobId)
                        If m.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _packJob = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packJob
        End Get
    End Property
    <DisplayName("Planting"),
        UIHint("DDLPlantings"), RadListFilter(True), Required(ErrorMessage:="Planting is required"), RadPropertyKey("[dbo].[Pack]", "PlantingID")>
    Public Property PlantingId As Integer
        Get
            Return CType(mDataRow("PlantingID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PlantingID") = Value
        End Set
    End Property
    Private _planting As Planting
    ''' <summary>
    ''' Uses the same cached-lookup pattern, keyed on PlantingId.
    ''' </summary>
    Public ReadOnly Property Planting As Planting
        Get
            If _planting Is Nothing Then
                _planting = New Planting(mSysArgs, mDbTransaction)
                _planting.AddNew()
            End If
            With _planting
                If CInt(.ID) <> PlantingId Then
                    If PlantingId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(PlantingId)
                        If m.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _planting = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _planting
        End Get
    End Property
    <DisplayName("Pallet"),
        UIHint("DDLPallets"), RadListFilter(True), Required(ErrorMessage:="Pallet is required"), RadPropertyKey("[dbo].[Pack]", "PalletID")>
    Public Property PalletId As Integer
        Get
            Return CType(mDataRow("PalletID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PalletID") = Value
        End Set
    End Property
    Private _pallet As Pallet
    ''' <summary>
    ''' Uses the same cached-lookup pattern, keyed on PalletId.
    ''' </summary>
    Public ReadOnly Property Pallet As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If CInt(.ID) <> PalletId Then
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(PalletId)
                        If m.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property
    <DisplayName("ed Order Line"),
        Required(ErrorMessage:="ed Order Line is required"), RadPropertyKey("[dbo].[Pack]", "PackedOrderLineID")>
    Public Property PackedOrderLineId As Integer
        Get
            ' The ID comes straight from the PackedOrderLineID column. No getter in this class
            ' opens the related order line.
            Return CType(mDataRow("PackedOrderLineID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackedOrderLineID") = Value
        End Set
    End Property
    <DisplayName("Deleted Date"),
        RadPropertyKey("[dbo].[Pack]", "DeletedDate"),
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            ' Assigning Nothing, the default Date, is stored as Constants.EmptyDateValue.
            ' RecordIsDeleted becomes True for any other date, so writing EmptyDateValue marks the
            ' pack as not deleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    <DisplayName("Created Date Time"),
        RadPropertyKey("[dbo].[Pack]", "CreatedDateTime"),
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull column returns the default Date instead of throwing. This property has no
            ' setter, and the column is dropped from the bulk-insert table.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CType(mDataRow("CreatedDateTime"), Date)
        End Get
    End Property
    <DisplayName("Reason For Loss"),
        UIHint("DDLReasonForLosss"), RadListFilter(True), Required(ErrorMessage:="Reason For Loss is required"), RadPropertyKey("[dbo].[Pack]", "ReasonForLossID")>
    Public Property ReasonForLossId As Integer
        Get
            Return CType(mDataRow("ReasonForLossID"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ReasonForLossID") = Value
        End Set
    End Property
    Private _reasonForLoss As ReasonForLoss
    ''' <summary>
    ''' Uses the same cached-lookup pattern, keyed on ReasonForLossId, with -1 meaning a blank
    ''' record.
    ''' </summary>
    Public ReadOnly Property ReasonForLoss As ReasonForLoss
        Get
            If _reasonForLoss Is Nothing Then
                _reasonForLoss = New ReasonForLoss(mSysArgs, mDbTransaction)
                _reasonForLoss.AddNew()
            End If
            With _reasonForLoss
                If CInt(.ID) <> ReasonForLossId Then
                    If ReasonForLossId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(ReasonForLossId)
                        If m.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _reasonForLoss = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reasonForLoss
        End Get
    End Property
    <DisplayName("Write Off Value"),
        RadPropertyKey("[dbo].[Pack]", "WriteOffValue"),
        StringLength(12),
        Required(ErrorMessage:="Write Off Value is required")>
    Property WriteOffValue() As Decimal
        Get
            ' Cast to Decimal, so a DBNull value throws, the same as the other non-nullable
            ' getters.
            Return CType(mDataRow("WriteOffValue"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("WriteOffValue") = Value
        End Set
    End Property
    <DisplayName("Reprint"),
        RadPropertyKey("[dbo].[Pack]", "Reprint"),
        UIHint("CheckBox")>
    Property Reprint() As Boolean
        Get
            ' Shown with a checkbox UI hint. The cast needs a stored Boolean, not DBNull.
            Return CType(mDataRow("Reprint"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Reprint") = Value
        End Set
    End Property
    <DisplayName("Contract"),
        RadPropertyKey("[dbo].[Pack]", "Contract"),
        UIHint("CheckBox")>
    Property Contract() As Boolean
        Get
            ' Uses the same Boolean storage and checkbox hint as Reprint.
            Return CType(mDataRow("Contract"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Contract") = Value
        End Set
    End Property
    ''' <summary>
    ''' The column is named FacilityId, with a lowercase d, unlike the ...ID key columns above.
    ''' RadPropertyKey, the getter, the setter and GetPropertysFieldName all use that same spelling.
    ''' </summary>
    <DisplayName("Facility"),
        RadPropertyKey("[dbo].[Pack]", "FacilityId"),
        UIHint("DDLFacilitys"), RadListFilter(True), Required(ErrorMessage:="Facility is required")>
    Property FacilityId() As Integer
        Get
            Return CType(mDataRow("FacilityId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("FacilityId") = Value
        End Set
    End Property
#End Region

End Class
