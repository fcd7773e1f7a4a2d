' Maps one TransPack database row, held in the inherited mDataRow, to typed properties, and
' translates property names to column names so filter expressions can be turned into SQL. It also
' supports bulk work: GetDataTableForBulkInsert gives an empty table shaped like the row for
' inserts, and BulkUpdate runs one parameterised UPDATE over the rows selected by filter
' arguments. The related TransHeader is loaded lazily and re-synced with TransHeaderId on each
' read, and TransTypeId falls back to it when no value was set. Several interface members only
' forward to the base class, and a few values (ProductIssueId, NewPlantingId and others) live in
' plain fields outside the data row.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Extensions
Imports DorleZa.RegistryWrappers
<DataContract>
Partial Public Class TransPack
    Inherits BaseBusinessClass
    Implements Interfaces.IBulkTransactionClass

    ''' <summary>
    ''' Most names map to themselves or only change a trailing "Id" to "ID". "ID" becomes
    ''' "TransPackID" and "GstApplicable" becomes "GSTApplicable". Some keep "Id", for example
    ''' "BatchId" and "FacilityId", so each case must match the real column spelling exactly.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "TransPackID"
            Case "TransHeaderId"
                Return "TransHeaderID"
            Case "PackId"
                Return "PackID"
            Case "PackNumber"
                Return "PackNumber"
            Case "PlantingId"
                Return "PlantingID"
            Case "PackrunId"
                Return "PackrunID"
            Case "PackedOnDate"
                Return "PackedOnDate"
            Case "BestBeforeDate"
                Return "BestBeforeDate"
            Case "ProductId"
                Return "ProductID"
            Case "PalletId"
                Return "PalletID"

            Case "PackStatusId"
                Return "PackStatusID"
            Case "PackedOrderLineId"
                Return "PackedOrderLineID"
            Case "ReTippedPackrunId"
                Return "ReTippedPackrunID"
            Case "PackJobId"
                Return "PackJobID"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "DespatchRef"
                Return "DespatchRef"
            Case "OrderId"
                Return "OrderID"
            Case "DespatchStatusId"
                Return "DespatchStatusID"
            Case "Truck"
                Return "Truck"
            Case "Driver"
                Return "Driver"
            Case "EntityAddressId"
                Return "EntityAddressID"
            Case "DeliveryNote"
                Return "DeliveryNote"
            Case "DespatchId"
                Return "DespatchID"
            Case "DespatchOrderLineId"
                Return "DespatchOrderLineID"
            Case "ReasonForLossId"
                Return "ReasonForLossID"
            Case "WriteOffValue"
                Return "WriteOffValue"

            Case "ConsignmentId"
                Return "ConsignmentID"
            Case "SupplierId"
                Return "SupplierID"
            Case "Exported"
                Return "Exported"
            Case "LocalTransportCompanyId"
                Return "LocalTransportCompanyID"
            Case "OutofTownTransportCompanyId"
                Return "OutofTownTransportCompanyID"
            Case "CharageableFreight"
                Return "CharageableFreight"
            Case "Reprint"
                Return "Reprint"
            Case "Contract"
                Return "Contract"
            Case "BatchId"
                Return "BatchId"
            Case "FacilityId"
                Return "FacilityId"
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "Weight"
                Return "Weight"

            Case "DespatchPackId"
                Return "DespatchPackId"

            Case "CreditNoteId"
                Return "CreditNoteId"

            Case "CreditRate"
                Return "CreditRate"
            Case "DebitRate"
                Return "DebitRate"
            Case "ReworkRunPackId"
                Return "ReworkRunPackId"
            Case "ReworkResultId"
                Return "ReworkResultId"
            Case "ReworkRunId"
                Return "ReworkRunId"

            Case "CustomerId"
                Return "CustomerId"
            Case "PackrunQcLotId"
                Return "PackrunQcLotId"
            Case "CustomerPackingNumber"
                Return "CustomerPackingNumber"

            Case "GstApplicable"
                Return "GSTApplicable"

            Case "DisplayUntilDate"
                Return "DisplayUntilDate"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "FirstPackAdded"
                Return "FirstPackAdded"
            Case "LastPackRemoved"
                Return "LastPackRemoved"
            Case "PalletSpaces"
                Return "PalletSpaces"
            Case "ChepDocketNumber"
                Return "ChepDocketNumber"
            Case "PackrunChargeTypeId"
                Return "PackrunChargeTypeId"
            Case "LoadingComplete"
                Return "LoadingComplete"
            Case "InProgress"
                Return "InProgress"
            Case "PackagingTransTypeId"
                Return "PackagingTransTypeId"
            Case "ExternalPackNumber"
                Return "ExternalPackNumber"
            Case "PickerId"
                Return "PickerID"
            Case "OldPickerId"
                Return "OldPickerId"
            Case "PayrollExported"
                Return "PayrollExported"
            Case "FieldPackQualityId"
                Return "FieldPackQualityId"
            Case "OldFieldPackQualityId"
                Return "OldFieldPackQualityId"
            Case "OldPickRateId"
                Return "OldPickRateId"
            Case "PickRateId"
                Return "PickRateId"
            Case "TempPalletId"
                Return "TempPalletId"
            Case "DebitNoteId"
                Return "DebitNoteId"
            Case "FairTrade"
                Return "FairTrade"
            Case "PrintingStationAreaId"
                Return "PrintingStationAreaId"
            Case "SequenceNumber"
                Return "SequenceNumber"

            ' Any name without a case throws, including the field-backed properties of this class
            ' such as ProductIssueId, NewPlantingId and TransTypeId. A property used in a filter
            ' therefore needs its own case above.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' A new instance is created on every call, so separate callers never share one set of filter
    ''' arguments.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' ProductIssueId and ProductIssueLineId are kept only in fields, not in mDataRow, unlike the
    ''' row-backed properties such as TransHeaderId.
    ''' </summary>
    Private _productIssueId As Integer

    Public Property ProductIssueId As Integer
        Get
            Return _productIssueId
        End Get
        Set(value As Integer)
            _productIssueId = value
        End Set
    End Property

    Private _productIssueLineId As Integer

    Public Property ProductIssueLineId As Integer
        Get
            Return _productIssueLineId
        End Get
        Set(value As Integer)
            _productIssueLineId = value
        End Set
    End Property

    ''' <summary>
    ''' Zero means no value was set, and TransTypeId then reads the type from TransHeader instead.
    ''' </summary>
    Private _transTypeId As Integer

    ''' <summary>
    ''' Only forwards to the base property; it exists so the member can be bound to
    ''' IBulkTransactionClass.OldId.
    ''' </summary>
    Public Overrides Property OldId As Object Implements Interfaces.IBulkTransactionClass.OldId
        Get
            Return MyBase.OldId
        End Get
        Set(value As Object)
            MyBase.OldId = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards unchanged to the base implementation, so that base method can satisfy the
    ''' interface.
    ''' </summary>
    Public Overloads Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object Implements Interfaces.IBulkTransactionClass.GetPropertyValue
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    Public ReadOnly Property BroadcastClass As Boolean Implements Interfaces.IBulkTransactionClass.BroadcastClass
        Get
            Return False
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

    Public Const ClassNameToText As String = "Trans Pack"
    Public Const TABLE_NAME As String = "[dbo].[TransPack]"

    ''' <summary>
    ''' Returns two entries: PackNumber typed as String, and the DISPLAY_FIELDNAME column (the
    ''' column TransHeaderId reads and writes) typed as Int32.
    ''' </summary>
    Public Overloads Function LookupFields() As System.Collections.Generic.Dictionary(Of String, System.Data.DbType) Implements Interfaces.IBulkTransactionClass.LookupFields
        Dim fields As New Generic.Dictionary(Of String, System.Data.DbType)

        fields.Add("PackNumber", System.Data.DbType.String)
        fields.Add(DISPLAY_FIELDNAME, System.Data.DbType.Int32)

        Return fields
    End Function

    Public Overloads Function GetDataTableForBulkInsert() As System.Data.DataTable Implements Interfaces.IBulkTransactionClass.GetDataTableForBulkInsert
        ' DataTable.Clone copies only the columns and constraints of the row's table, not its
        ' rows, so the result starts empty.
        Dim table As System.Data.DataTable = CreateDataRow.Table.Clone
        ' Removing these two columns means rows built from this table never supply ConcurTimeStamp
        ' or CreatedDateTime. DataColumnCollection.Remove throws if either column is absent from
        ' the cloned schema.
        table.Columns.Remove("ConcurTimeStamp")
        table.Columns.Remove("CreatedDateTime")
        Return table
    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Private Const LIST_SQL As String = "SELECT TransPackID, TransHeaderID As [Trans Header] FROM [dbo].[TransPack]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TransHeaderID"

    ''' <summary>
    ''' Every exception, including a Nothing dictionary, a failed cast or a database error, is
    ''' caught and returned as a failed MethodResult rather than thrown. Callers must therefore
    ''' check the result.
    ''' </summary>
    Public Overloads Function BulkUpdate(updateParameters As Generic.Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements Interfaces.IBulkTransactionClass.BulkUpdate
        Try
            Dim setSqlBuilder As New SetClauseBuilder
            Dim setArguments As String = String.Empty
            ' Clauses must be set before AddClause runs, because AddClause appends to it; Values
            ' needs no setup because it is initialised with the builder.
            setSqlBuilder.Clauses = New Generic.List(Of String)
            ' Each key and value pair becomes one clause, and the clauses are joined with commas.
            ' For example, two entries give "UPDATE TransPack SET [a]=@BulkSet0,[b]=@BulkSet1".
            updateParameters.ToList.ForEach(AddressOf setSqlBuilder.AddClause)
            ' Clause N and Values(N) are produced together, so the parameter loop below can rely
            ' on index N matching @BulkSetN. With an empty dictionary, no clauses and no
            ' parameters are produced.
            setArguments = String.Join(",", setSqlBuilder.Clauses)

            Dim updateSql As String = "UPDATE TransPack SET " & setArguments
            ' The WHERE text comes only from args, so the rows updated are exactly those the
            ' filter arguments select.
            Dim whereArguments As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)

            Dim prefix As String = String.Empty
            Dim postfix As String = String.Empty

            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, args, updateSql, whereArguments, prefix, postfix)
                ' Raises the command timeout to 300 seconds, because one statement may update many
                ' rows.
                cmd.CommandTimeout = 300
                For i As Integer = 0 To setSqlBuilder.Values.Count - 1
                    ' Casts to SqlCommand in order to use AddWithValue. A command of any other
                    ' provider would raise InvalidCastException here, which the Catch turns into a
                    ' failed result.
                    CType(cmd, System.Data.SqlClient.SqlCommand).Parameters.AddWithValue("@BulkSet" & i.ToString, setSqlBuilder.Values(i))
                Next
                ' The command runs through mSysArgs and mDbTransaction, the same ones TransHeader
                ' uses when it opens its record.
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(ex)

        End Try
    End Function

    ''' <summary>
    ''' Builds the SET clauses of BulkUpdate: each pair becomes "[Column]=@BulkSetN", and Values holds
    ''' the value of @BulkSetN at index N (Nothing is sent as NULL).
    ''' </summary>
    Private Class SetClauseBuilder
        Public Property Clauses As Generic.List(Of String)
        Public ReadOnly Property Values As New Generic.List(Of Object)

        Public Sub AddClause(ByVal pair As Generic.KeyValuePair(Of String, Object))
            ' Values.Count is read before the value is added, so it equals the index the value
            ' will get. Any "]" in the key is doubled to keep the column name inside its brackets.
            ' For example, "a]b" followed by "Weight" gives "[a]]b]=@BulkSet0" and
            ' "[Weight]=@BulkSet1".
            Clauses.Add(String.Format("[{0}]=@BulkSet{1}", pair.Key.Replace("]", "]]"), Values.Count))
            Values.Add(If(pair.Value, DBNull.Value))
        End Sub
    End Class

    ''' <summary>
    ''' NewPlantingId and NewBatchId are plain fields that are not stored in mDataRow and have no
    ''' case in GetPropertysFieldName.
    ''' </summary>
    Private _NewPlantingId As Integer
    Public Property NewPlantingId As Integer
        Get
            Return _NewPlantingId
        End Get
        Set(value As Integer)
            _NewPlantingId = value
        End Set
    End Property

    Private _NewBatchId As Integer
    Public Property NewBatchId As Integer
        Get
            Return _NewBatchId
        End Get
        Set(value As Integer)
            _NewBatchId = value
        End Set
    End Property

    ''' <summary>
    ''' Cache used by the TransHeader property; it is reused while its ID matches TransHeaderId.
    ''' </summary>
    Private _transHeader As TransHeader
    Private _pack As Pack
    Private _planting As Planting
    Private _packrun As Packrun
    Private _product As Product
    Private _pallet As Pallet
    Private _packStatus As PackStatus
    Private _packJob As PackJob
    Private _order As Order
    Private _despatchStatus As DespatchStatus
    Private _entityAddress As EntityAddress
    Private _despatch As Despatch
    Private _reasonForLoss As ReasonForLoss
    Private _supplier As Supplier
    Private _batch As Batch
    Private _facility As Facility
    Private _inwardsReceipt As InwardsReceipt
    Private _despatchPack As DespatchPack
    Private _creditNote As CreditNote
    Private _reworkRunPack As ReworkRunPack
    Private _reworkResult As ReworkResult
    Private _reworkRun As ReworkRun
    Private _customer As Customer
    Private _packrunQcLot As PackrunQcLot
    Private _packrunChargeType As PackrunChargeType
    Private _picker As Picker
    Private _oldPicker As Picker

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Shadows hides the base member instead of overriding it, so code that calls TransTypeId
    ''' through a base-class reference gets the base version, not this fallback logic.
    ''' </summary>
    Public Shadows Property TransTypeId As Integer
        Get
            ' When no value has been set, the getter reads TransHeader.TransTypeId. That read can
            ' open the header record from the database, or throw if the record fails to open.
            ' Setting the property back to 0 restores this fallback.
            If _transTypeId = 0 Then
                Return CInt(Me.TransHeader.TransTypeId)
            Else
                Return _transTypeId
            End If

        End Get
        Set(value As Integer)
            _transTypeId = value
        End Set
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is just TransHeaderId as text; for example, 42 gives "42". ToString returns the
    ''' same string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As New System.Text.StringBuilder
            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(TransHeaderId.ToString)
            Return description.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Matches the column that GetPropertysFieldName returns for "ID".
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "TransPackID"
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

    <System.ComponentModel.DisplayName("Trans Header")>
    <RadPropertyKey("[dbo].[TransPack]", "TransHeaderID")>
    <Required(ErrorMessage:="Trans Header is required")>
    <UIHint("DDLTransHeaders")>
    <RadListFilter(True, 0)>
    Public Property TransHeaderId As Integer
        Get
            ' CInt throws if the column holds DBNull, so reading this property requires the row to
            ' have a value in that column.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property TransHeader As TransHeader
        Get
            ' On first use, a TransHeader is created on the same system arguments and transaction
            ' and put into new-record state before being synced below.
            If _transHeader Is Nothing Then
                _transHeader = New TransHeader(mSysArgs, mDbTransaction)
                _transHeader.AddNew()
            End If
            With _transHeader
                ' The ID is compared on every read, so changing TransHeaderId makes the next read
                ' reload the header. For example, a cached ID of 5 with TransHeaderId 7 causes
                ' OpenRecord(7), while a matching ID causes no database access.
                If CInt(.ID) <> TransHeaderId Then
                    ' -1 is treated as no stored header, so the cached object is reset to a new
                    ' record instead of being opened.
                    If TransHeaderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(TransHeaderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so the next read tries again. The With block
                            ' evaluated its target once at the start, so .ClassNameAsWords on the
                            ' next line still reads the object that failed to open.
                            _transHeader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _transHeader
        End Get
    End Property

End Class
