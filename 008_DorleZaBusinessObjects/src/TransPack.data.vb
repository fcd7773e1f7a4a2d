' Maps one row of the [dbo].[TransPack] table onto a business object and supplies its reads,
' validation and inventory queries. mDataTableInit builds the in-memory column layout with a
' default for each column. GetOpenRecordSelect and ListAsDataTable fetch rows, while RecordData,
' ID, LookupField and ConcurTimeStamp read and write the single current row held in mDataRow.
' ValidateRecord checks a record against the fields its transaction type needs.
' SetRequiredPropertiesFromPack fills those fields from a Pack and, when a despatch is already
' set, from that Despatch. Helper objects are built with the same mSysArgs and mDbTransaction, so
' their reads run inside any transaction this object was given.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class TransPack
    Inherits BaseBusinessClass



#Region "Constructors"
    Public Sub New()
        ' Used by data access layer'
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Each constructor only passes its arguments to the base class; the settings specific to this
    ''' class are made in NewCommon.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, so the class-specific settings below are applied on top of it
    ''' rather than overwritten by it.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' Registry'
        Me.ClassNameAsWords = ClassNameToText
        ' Deleted-date handling is turned off to match the table layout in mDataTableInit, which
        ' has no deleted-date column.
        Me.UsesDeletedDate = False
    End Sub
#End Region

#Region "Data methods"
    ''' <summary>
    ''' Returns the unfiltered select over the TransPack columns. Every name here also has a column
    ''' of the same name in mDataTableInit, so keep both lists in step when adding or renaming a
    ''' field.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  TransPackID, TransHeaderID, PackID, PackNumber, PlantingID, PackrunID, PackedOnDate, BestBeforeDate, ProductID, PalletID, PackStatusID, PackedOrderLineID, ReTippedPackrunID, PackJobID, DespatchDate, CreatedDateTime, ConcurTimeStamp, DespatchRef, OrderID, DespatchStatusID, Truck, Driver, EntityAddressID, DeliveryNote, DespatchID, DespatchOrderLineID, ReasonForLossID, WriteOffValue, ConsignmentID, SupplierID, Exported, LocalTransportCompanyID, OutofTownTransportCompanyID, CharageableFreight, Reprint, Contract, BatchId, FacilityId, InwardsReceiptId, Weight, DespatchPackId, CreditNoteId, CreditRate, DebitRate, ReworkRunPackId, ReworkResultId, ReworkRunId, CustomerId, PackrunQcLotId, CustomerPackingNumber, GSTApplicable, DisplayUntilDate, HarvestDate, FirstPackAdded, LastPackRemoved, PalletSpaces, ChepDocketNumber, PackrunChargeTypeId, LoadingComplete, InProgress, PackagingTransTypeId, ExternalPackNumber, PickerID, OldPickerId, PayrollExported, FieldPackQualityId, OldFieldPackQualityId, OldPickRateId, PickRateId, TempPalletId, DebitNoteId, SequenceNumber, FairTrade, PrintingStationAreaId FROM [dbo].[TransPack]"
    End Function

    ''' <summary>
    ''' Exposes the current row as a field-to-value dictionary and loads such a dictionary back into
    ''' the row.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row must exist before values can be copied into it, so a fresh one is created on
            ' first use.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId records the key just loaded, and the record is flagged new only when its
            ' TransPackID is 0. Loading a dictionary with TransPackID 0 marks the record new;
            ' loading one with TransPackID 57 marks an existing record, with OldId 57.
            OldId = ID
            mbIsNew = (CInt(mDataRow("TransPackID")) = 0)
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Builds the empty table that holds this record's row. The defaults give a new row usable
    ''' values before any load: strings start empty, flags start False, amounts start at 0, dates
    ''' start as Constants.EmptyDateValue, and most reference ids start at -1 or 0.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        '   Initialise the table structure
        mDataTable = New DataTable

        With mDataTable
            ' TransPackID starts at 0, which the RecordData setter reads as a new record.
            .Columns.Add(New DataColumn("TransPackID", GetType(Integer)) With {.DefaultValue = 0})
            ' ValidateRecord reports a missing Trans Header against the column named by
            ' DISPLAY_FIELDNAME, and the filter's TransHeaderId property targets that same name.
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackID", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackNumber", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("PlantingID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PackrunID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PackedOnDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("BestBeforeDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("ProductID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PalletID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PackStatusID", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackedOrderLineID", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ReTippedPackrunID", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackJobID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("DespatchDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            ' CreatedDateTime is the only column without a default, so it stays DBNull on a new
            ' row until a value is loaded.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
            ' Holds the bytes that ConcurTimeStamp returns; that property turns a DBNull stored
            ' here into Nothing.
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn("DespatchRef", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("OrderID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("DespatchStatusID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("Truck", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("Driver", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("EntityAddressID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("DeliveryNote", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("DespatchID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("DespatchOrderLineID", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ReasonForLossID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("WriteOffValue", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ConsignmentID", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("SupplierID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("Exported", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("LocalTransportCompanyID", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("OutofTownTransportCompanyID", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("CharageableFreight", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("Reprint", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("Contract", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("BatchId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("FacilityId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("InwardsReceiptId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("Weight", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("DespatchPackId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("CreditNoteId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("CreditRate", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("DebitRate", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ReworkRunPackId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ReworkResultId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("ReworkRunId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("CustomerId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PackrunQcLotId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("CustomerPackingNumber", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("GSTApplicable", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("DisplayUntilDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("HarvestDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("FirstPackAdded", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("LastPackRemoved", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("PalletSpaces", GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ChepDocketNumber", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("PackrunChargeTypeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("LoadingComplete", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("InProgress", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("PackagingTransTypeId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ExternalPackNumber", GetType(String)) With {.DefaultValue = ""})

            .Columns.Add(New DataColumn("PayrollExported", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("PickerID", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("OldPickerId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("FieldPackQualityId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("OldFieldPackQualityId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PickRateId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("OldPickRateId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("TempPalletId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("DebitNoteId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("SequenceNumber", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("FairTrade", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("PrintingStationAreaId", GetType(Integer)) With {.DefaultValue = -1})
        End With
    End Sub

    ''' <summary>
    ''' Names the same column that the ID property reads and writes.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "TransPackID"
        End Get
    End Property

    ''' <summary>
    ''' TABLE_NAME is also the table that the FilterArguments properties attach their conditions to.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the key through the current row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value that RecordData treats as a new record.
            If IsDBNull(mDataRow("TransPackID")) Then
                Return 0
            Else
                Return mDataRow("TransPackID")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so callers may clear the key with
            ' either one.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("TransPackID") = DBNull.Value
            Else
                mDataRow("TransPackID") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lists the records for one printing station area whose deleted date is on or after the given
    ''' date. RecordCountByPrintingStationAreaId below builds the same filter and returns a count
    ''' instead of the list.
    ''' </summary>
    Public Function ListAsTransPacksByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TransPack)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId = value
        Return ListAsTransPacks(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same two conditions as the list method above, so the count matches the length of
    ''' that list for the same arguments.
    ''' </summary>
    Public Function RecordCountByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' The pack number as seen through IBulkTransactionClass. The attributes limit it to 8
    ''' characters and mark it required.
    ''' </summary>
    <System.ComponentModel.DisplayName("Pack Number"), RadPropertyKey("[dbo].[TransPack]", "PackNumber"), System.ComponentModel.DataAnnotations.StringLength(8), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pack Number is required")> _
   Public Property LookupField() As String Implements DorleZa.Interfaces.IBulkTransactionClass.LookupField
        Get
            Return mDataRow("PackNumber")
        End Get
        Set(ByVal value As String)
            ' Surrounding spaces are trimmed before storing, so "  AB12 " is stored as "AB12" and
            ' counts against the 8-character limit as four characters.
            mDataRow("PackNumber") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The pack number, as callers name it: the same value as LookupField.
    ''' </summary>
    Public ReadOnly Property PackNum() As String
        Get
            Return LookupField
        End Get
    End Property


    ''' <summary>
    ''' A DBNull stamp reads as Nothing, so callers test for Nothing rather than DBNull.
    ''' </summary>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Passes the base class value through, so that one flag also satisfies IBulkTransactionClass.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean Implements DorleZa.Interfaces.IBulkTransactionClass.HasChanges
        Get
            Return MyBase.HasChanges
        End Get
    End Property


#Region "Convenient methods"

    ''' <summary>
    ''' Returns the rows matching filterArgs as a DataTable; the client type decides whether the
    ''' query goes through the provider or runs here.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        With mSysArgs
            ' Web clients and web services read through DalvaVanProvider. All other clients build
            ' and run the SQL directly.
            Select Case .ClientType
                Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                    Return .DalvaVanProvider.ListAsDataTable(Me, filterArgs)

                Case Else
                    Dim sBaseSQL As String
                    Dim sBaseSQLOrderBy As String
                    Dim sBaseSQLWhere As String
                    ' Only an empty OptionalStringArgument selects a query: LIST_SQL with its
                    ' order clause and no base where clause. Any other value throws
                    ' SystemException, so non-web callers must leave it empty.
                    Select Case filterArgs.OptionalStringArgument
                        Case ""
                            sBaseSQL = TransPack.LIST_SQL
                            sBaseSQLOrderBy = TransPack.LIST_SQL_ORDER_BY
                            sBaseSQLWhere = ""
                        Case Else
                            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                    End Select

                    ' The conditions gathered in filterArgs become the where text, which is handed
                    ' to CreateCommand together with filterArgs itself.
                    Dim sWhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                    ' The Using block disposes the command once ExecuteDataTable has returned,
                    ' while the filled DataTable it returns stays usable by the caller.
                    Using dbcmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sBaseSQL, sWhereClause, sBaseSQLOrderBy, sBaseSQLWhere)
                        Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
                    End Using
            End Select
        End With
    End Function
#End Region


#Region "External methods"
#End Region


#Region "Comparison methods"
#End Region

    ''' <summary>
    ''' Fills packTransactions and runPackTransactions with packaging usage recorded after the given
    ''' dates, replacing whatever tables the caller passed in. Pack-level usage is cut off by
    ''' palletisePackTransDate and packrun-level usage by bulkTransDate. The strict "&gt;" drops
    ''' rows dated exactly at the cutoff.
    ''' </summary>
    Public Sub ListForInventoryCalculation(ByVal palletisePackTransDate As DateTime, ByVal bulkTransDate As DateTime, _
                                           ByRef packTransactions As DataTable, ByRef runPackTransactions As DataTable, _
                                           ByVal packrunId As Integer)

        ' PACKING PACKAGING
        '------------------
        ' Packer Manager
        Dim packTransactionArgs As New vw_TransPackPackagingUsage.FilterArguments
        ' Both lists are narrowed to a single packrun only when packrunId is above 0; a value of 0
        ' or less leaves them covering every packrun.
        packTransactionArgs.TransactionDate(">") = palletisePackTransDate
        If packrunId > 0 Then
            packTransactionArgs.PackrunId("=") = packrunId
        End If
        ' The second argument is True only when one packrun is requested and the registry flag
        ' TrackPackagingByBatchAndLocation is set. For packrunId 0 it is always False.
        packTransactions = (New vw_TransPackPackagingUsage(mSysArgs, mDbTransaction)).ListAsDataTable(packTransactionArgs, packrunId > 0 AndAlso Registry.AppReg(mSysArgs).TrackPackagingByBatchAndLocation)

        ' Packrun Manager
        Dim runPackTransactionArgs As New vw_TransPackPackrunPackagingUsage.FilterArguments
        ' Packrun-level usage uses its own cutoff, so the two tables can start from different
        ' dates.
        runPackTransactionArgs.TransactionDate(">") = bulkTransDate
        If packrunId > 0 Then
            runPackTransactionArgs.PackrunId("=") = packrunId
        End If
        ' The packrun list gets the same True-or-False argument as the pack list above, built from
        ' the same two conditions.
        runPackTransactions = (New vw_TransPackPackrunPackagingUsage(mSysArgs, mDbTransaction)).ListAsDataTable(runPackTransactionArgs, packrunId > 0 AndAlso Registry.AppReg(mSysArgs).TrackPackagingByBatchAndLocation)

        ' Tipped usage is added only when all packruns are requested. With packrunId 15, the two
        ' tables hold just that packrun's packaging rows; with packrunId 0, they also receive the
        ' three tipped sets below.
        If packrunId <= 0 Then

            ' PACKING TIPPED
            '----------------------
            ' 1. Tipped from Pack to Pack
            ' Packer Manager
            Dim packTippedTransactionArgs As New vw_TransPackTippedUsage.FilterArguments
            packTippedTransactionArgs.TransactionDate(">") = palletisePackTransDate
            ' The tipped lists take no packrun filter, which is why they are only fetched when no
            ' single packrun was asked for.
            Dim packPackTippedPackingTransactions As DataTable = (New vw_TransPackTippedUsage(mSysArgs, mDbTransaction)).ListAsDataTable(packTippedTransactionArgs)
            ' DataTable.Merge appends the tipped rows to the pack list. It merges rows that share
            ' a primary key if the table has one, and it adds any columns the target lacks.
            packTransactions.Merge(packPackTippedPackingTransactions)

            ' 2. Tipped from Pack to Pallet
            ' Packer Manager
            Dim palletTippedTransactionArgs As New vw_TransPalletTippedUsage.FilterArguments
            palletTippedTransactionArgs.TransactionDate(">") = palletisePackTransDate
            Dim palletPackTippedPackingTransactions As DataTable = (New vw_TransPalletTippedUsage(mSysArgs, mDbTransaction)).ListAsDataTable(palletTippedTransactionArgs)
            ' Pallet-tipped rows go into the same pack-level table as the pack-to-pack rows above.
            packTransactions.Merge(palletPackTippedPackingTransactions)

            ' 3. Tipped to Packrun
            ' Packing Manager add-back of packrun packing
            Dim packRunPackTippedPackingTransactionArgs As New vw_TransPackTippedPackrunUsage.FilterArguments
            ' This set also uses palletisePackTransDate rather than bulkTransDate, even though its
            ' rows are merged into runPackTransactions.
            packRunPackTippedPackingTransactionArgs.TransactionDate(">") = palletisePackTransDate
            Dim packrunPackTippedPackingTransactions As DataTable = (New vw_TransPackTippedPackrunUsage(mSysArgs, mDbTransaction)).ListAsDataTable(packRunPackTippedPackingTransactionArgs)
            runPackTransactions.Merge(packrunPackTippedPackingTransactions)
     End If
    End Sub

    ''' <summary>
    ''' Collects every failed rule instead of stopping at the first one, and saves nothing; an empty
    ''' list means the record passed. Ids count as missing only when they equal 0, and dates only
    ''' when they equal Constants.EmptyDateValue.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim validationErrors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If TransHeaderId = 0 Then
            validationErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Trans Header must be specified."))
        End If
        ' Pack id and pack number are required for every transaction type except Despatch and
        ' DespatchReversed. DespatchVoucher, ChangeDespatchStatus and DespatchChanged records
        ' therefore still need both.
        If PackId = 0 AndAlso _
           TransTypeId <> DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.Despatch AndAlso _
           TransTypeId <> DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.DespatchReversed Then

            validationErrors.Add(New ValidateRecordResult("PackID", "Pack must be specified."))
        End If
        If String.IsNullOrEmpty(LookupField) AndAlso _
           TransTypeId <> DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.Despatch AndAlso _
           TransTypeId <> DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.DespatchReversed Then

            validationErrors.Add(New ValidateRecordResult("PackNumber", "Pack Number must be specified."))
        End If

        ' Each transaction type adds its own required fields on top of the common checks above.
        Select Case TransTypeId

            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackPack
                If PackStatusId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("PackStatusID", "Status must be specified."))
                End If

            ' Pick, deselect, rework-removal and direct-to-stock records must carry the full pack
            ' identity: planting, packrun, both dates, product, status, job, batch and facility.
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.Pick, _
                 DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PickReversed, _
                 DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.Deselect, _
                 DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ReworkRemoveFromPackrun, _
                 DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PickDiscarded, _
                 DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ReworkRemoveFromPackrunDiscarded, _
                 DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ReworkRemoveFromPackrunLeftInField, _
                 DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.DirectToStock, _
                 DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.DirectToStockReversed

                If PlantingId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("PlantingID", "Planting must be specified."))
                End If
                If PackrunId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("PackrunID", "Packrun must be specified."))
                End If
                If PackedOnDate = Constants.EmptyDateValue Then
                    validationErrors.Add(New ValidateRecordResult("PackedOnDate", "Packed On Date must be specified."))
                End If
                If BestBeforeDate = Constants.EmptyDateValue Then
                    validationErrors.Add(New ValidateRecordResult("BestBeforeDate", "Best Before Date must be specified."))
                End If
                If ProductId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("ProductID", "Product must be specified."))
                End If
                If PackStatusId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("PackStatusID", "Pack Status must be specified."))
                End If
                If PackJobId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("PackJobID", "Pack Job must be specified."))
                End If
                ' Within this group, only PickDiscarded also needs a loss reason; the other
                ' discarded and left-in-field types do not.
                If TransTypeId = DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PickDiscarded AndAlso ReasonForLossId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("ReasonForLossID", "Reason for Loss must be specified."))
                End If
                If BatchId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("BatchId", "Batch must be specified."))
                End If
                If FacilityId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
                End If

            ' Despatch-type records must name the despatch reference, order, facility, despatch,
            ' despatch date and customer.
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.Despatch, _
                DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.DespatchReversed, _
                DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.DespatchVoucher, _
                DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ChangeDespatchStatus, _
                DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.DespatchChanged
                ' An empty or Nothing reference both count as missing here.
                If String.IsNullOrEmpty(DespatchRef) Then
                    validationErrors.Add(New ValidateRecordResult("DespatchRef", "Despatch Ref must be specified."))
                End If
                If OrderId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("OrderID", "Order must be specified."))
                End If
                If FacilityId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
                End If
                If DespatchId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("DespatchID", "Despatch must be specified."))
                End If
                If DespatchDate = Constants.EmptyDateValue Then
                    validationErrors.Add(New ValidateRecordResult("DespatchDate", "Despatch Date must be specified."))
                End If
                If CustomerId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("CustomerId", "Customer must be specified."))
                End If

            ' Receipts from purchases only need their inwards receipt in addition to the common
            ' checks.
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.FromPurchases
                If InwardsReceiptId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("InwardsReceiptId", "Inwards Receipt must be specified."))
                End If

            ' Both a credit and its reversal must point at a credit note.
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.CreditReceived, _
                DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.CreditReceivedReversed
                If CreditNoteId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("CreditNoteId", "Credit Note must be specified."))
                End If

            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ReworkRunPackCreatedPositive, _
                 DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ReworkRunPackCreatedNegative
                ' Rework-created packs must name the rework run pack, result, run and charge type,
                ' whether the rework result was positive or negative.
                If ReworkRunPackId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("ReworkRunPackId", "Rework Run Pack must be specified."))
                End If
                If ReworkResultId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("ReworkResultId", "Rework Result must be specified."))
                End If
                If ReworkRunId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("ReworkRunId", "Rework Run must be specified."))
                End If
                ' The QC lot is required only when the registry turns on UseMarketRequirements.
                If Registry.AppReg(mSysArgs).UseMarketRequirements AndAlso PackrunQcLotId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("PackrunQcLotId", "Packrun Qc Lot must be specified."))
                End If
                If PackrunChargeTypeId = 0 Then
                    validationErrors.Add(New ValidateRecordResult("PackrunChargeTypeId", "Packrun Charge Type must be specified."))
                End If

            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PackagingAdjusted
                ' Weight must be positive: 0 and -1.5 fail, while 0.01 passes.
                If Me.Weight <= 0 Then
                    validationErrors.Add(New ValidateRecordResult("Weight", "Pack weight must be greater than zero."))
                End If

            ' These types need nothing beyond the common checks. Listing them has the same effect
            ' as leaving them out, because unlisted types also end with only those checks.
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.TransPack1to1
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.Tip1to1Adjustment
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.TippedOut
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.FromFilling
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.FromFillingReversed
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ToWashing
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.ToWashingReversed
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.FromWashing
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.FromWashingReversed
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.CreditAdjustment
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.CreditAdjustmentReversed
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.AdjustToBatch
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.AdjustToInwards
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.AdjustToPricing
            Case DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.AdjustToFromContract
        End Select

        Return validationErrors
    End Function

    ''' <summary>
    ''' Copies the pack's identifying fields onto this transaction. Then, if DespatchId is already
    ''' above 0, it copies the despatch details from that Despatch. DespatchId must be set before
    ''' calling, or the despatch fields are left untouched; myPack is only read, never replaced.
    ''' </summary>
    Public Sub SetRequiredPropertiesFromPack(ByRef myPack As Pack)
        PlantingId = myPack.PlantingId
        PackedOnDate = myPack.PackedOnDate
        BestBeforeDate = myPack.BestBeforeDate
        ProductId = myPack.ProductId
        PalletId = myPack.PalletId
        PackStatusId = myPack.PackStatusId
        PackedOrderLineId = myPack.PackedOrderLineId
        PackJobId = myPack.PackJobId
        ' The pack's key is converted with CInt because ID is typed Object.
        PackId = CInt(myPack.ID)
        ' Going through LookupField means the pack number is trimmed on the way in.
        LookupField = myPack.LookupField
        DisplayUntilDate = myPack.DisplayUntilDate
        HarvestDate = myPack.HarvestDate

        ' Find the despatch's despatch ref using the DespatchId'
        If DespatchId > 0 Then
            Dim myDespatch As New Despatch(mSysArgs, mDbTransaction)

            ' Opens the despatch inside the same transaction. If the open does not succeed, the
            ' despatch fields keep their earlier values and no error is reported.
            If myDespatch.OpenRecord(DespatchId).Result = IMethodResult.MethodResultStatus.Success Then
                DespatchRef = myDespatch.DespatchRef
                DespatchDate = myDespatch.DespatchDate
                Truck = myDespatch.Truck
                Driver = myDespatch.Driver
                DespatchStatusId = myDespatch.DespatchStatusId
            End If
        End If
    End Sub


End Class
