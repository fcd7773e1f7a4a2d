' Represents one despatch record as typed properties over the shared data row `mDataRow`, so every
' getter and setter reads or writes a column of `[dbo].[Despatch]` directly. Related single
' records (truck load, freight charge, destination port, destination planting) load lazily and are
' cached in fields. Child collections are queried again on every access. The shared query
' `GetDespatchIdsAvailableForReceipting` lists despatches that can be receipted at a destination
' facility. The overrides set up new or cloned rows, check existence and open records by Id.
' `AddNew` or `OpenRecord` must have filled `mDataRow` before any property is used.
Option Strict On
Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class Despatch

    Inherits BaseBusinessClass
    Implements ICustomFileExportObject
    Implements IOperationalCostClass

#Region "Fields"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Reads and writes the `TruckLoadId` column with no checks of its own; the `Required` and
    ''' `UIHint` attributes only take effect where a validator or view reads them. `CInt` fails with
    ''' an `InvalidCastException` if the column holds `DBNull`.
    ''' </summary>
    <RadPropertyKey("[dbo].[Despatch]", "TruckLoadId")>
    <RadListFilterAttribute(True)>
    <DisplayName("Truck Load")>
    <Required(ErrorMessage:="Truck Load is required")>
    <UIHint("DDLTruckLoads")>
    Public Property TruckLoadId() As Integer
        Get
            Return CInt(mDataRow("TruckLoadId"))
        End Get
        Set(value As Integer)
            mDataRow("TruckLoadId") = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the truck load matching `TruckLoadId` and caches it in `_truckLoad`, so repeated
    ''' reads with an unchanged Id cost no database call. The first read creates a blank record with
    ''' `AddNew`. Later reads reload only when the cached `ID` differs from `TruckLoadId`. For
    ''' example, if the Id changes from 42 to 57, the next read calls `OpenRecord(57)`.
    ''' </summary>
    Public ReadOnly Property TruckLoad() As TruckLoad
        Get
            Dim iMethodResult As IMethodResult

            If _truckLoad Is Nothing Then
                _truckLoad = New TruckLoad(mSysArgs, mDbTransaction)
                _truckLoad.AddNew()
            End If

            With _truckLoad
                ' Comparing the cached `ID` with the current foreign key means any change to
                ' `TruckLoadId` since the last read is picked up here.
                If CInt(.ID) <> TruckLoadId Then
                    ' An Id of -1 resets the cached object to a blank new record instead of
                    ' querying the database.
                    If TruckLoadId = -1 Then
                        .AddNew()
                    Else
                        iMethodResult = .OpenRecord(TruckLoadId)
                        If iMethodResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                            ' The cache is cleared before throwing so the next read starts over.
                            ' It will not return an object left in a failed state. The `With`
                            ' block already holds its reference, so `.ClassNameAsWords` still
                            ' works after the field is set to `Nothing`.
                            _truckLoad = Nothing
                            Throw New ApplicationException($"Unable to open {.ClassNameAsWords} record. {iMethodResult.ErrorMessage}")
                        End If
                    End If
                End If
            End With

            Return _truckLoad
        End Get
    End Property

    ''' <summary>
    ''' String setters pass the value through VB `Trim`, so leading and trailing spaces are never
    ''' stored. `Nothing` is stored as an empty string, not `DBNull`.
    ''' </summary>
    <RadPropertyKey("[dbo].[Despatch]", "Docket2")>
    <DisplayName("Docket 2")>
    <StringLength(20)>
    <Required(ErrorMessage:="Docket 2 is required")>
    Public Property Docket2() As String
        Get
            ' `CStr` fails on a `DBNull` column, so this getter assumes the row was created or
            ' loaded with a value in `Docket2`.
            Return CStr(mDataRow("Docket2"))
        End Get
        Set(value As String)
            mDataRow("Docket2") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "Docket3")>
    <DisplayName("Docket 3")>
    <StringLength(20)>
    <Required(ErrorMessage:="Docket 3 is required")>
    Public Property Docket3() As String
        Get
            Return CStr(mDataRow("Docket3"))
        End Get
        Set(value As String)
            mDataRow("Docket3") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Boolean flag columns are converted with `CBool`, which also fails if the column is `DBNull`.
    ''' </summary>
    <RadPropertyKey("[dbo].[Despatch]", "EdiSent")>
    <DisplayName("Edi Sent")>
    <UIHint("CheckBox")>
    Public Property EdiSent() As Boolean
        Get
            Return CBool(mDataRow("EdiSent"))
        End Get
        Set(value As Boolean)
            mDataRow("EdiSent") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "BillofLadingComments")>
    <DisplayName("Billof Lading Comments")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Billof Lading Comments is required")>
    Public Property BillofLadingComments() As String
        Get
            Return CStr(mDataRow("BillofLadingComments"))
        End Get
        Set(value As String)
            mDataRow("BillofLadingComments") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "CarrierConfirmationComments")>
    <DisplayName("Carrier Confirmation Comments")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Carrier Confirmation Comments is required")>
    Public Property CarrierConfirmationComments() As String
        Get
            Return CStr(mDataRow("CarrierConfirmationComments"))
        End Get
        Set(value As String)
            mDataRow("CarrierConfirmationComments") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "PickTicketComments")>
    <DisplayName("Pick Ticket Comments")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Pick Ticket Comments is required")>
    Public Property PickTicketComments() As String
        Get
            Return CStr(mDataRow("PickTicketComments"))
        End Get
        Set(value As String)
            mDataRow("PickTicketComments") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "TransportTemp")>
    <DisplayName("Transport Temp")>
    <StringLength(20)>
    <Required(ErrorMessage:="Transport Temp is required")>
    Public Property TransportTemp() As String
        Get
            Return CStr(mDataRow("TransportTemp"))
        End Get
        Set(value As String)
            mDataRow("TransportTemp") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "Revised")>
    <DisplayName("Revised")>
    <UIHint("CheckBox")>
    Public Property Revised() As Boolean
        Get
            Return CBool(mDataRow("Revised"))
        End Get
        Set(value As Boolean)
            mDataRow("Revised") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "USDASealNumber")>
    <DisplayName("USDASeal Number")>
    <StringLength(50)>
    <Required(ErrorMessage:="USDASeal Number is required")>
    Public Property UsdaSealNumber() As String
        Get
            Return CStr(mDataRow("USDASealNumber"))
        End Get
        Set(value As String)
            mDataRow("USDASealNumber") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "USDACertNumber")>
    <DisplayName("USDACert Number")>
    <StringLength(50)>
    <Required(ErrorMessage:="USDACert Number is required")>
    Public Property UsdaCertNumber() As String
        Get
            Return CStr(mDataRow("USDACertNumber"))
        End Get
        Set(value As String)
            mDataRow("USDACertNumber") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "SolicitationItem")>
    <DisplayName("Solicitation Item")>
    <StringLength(50)>
    <Required(ErrorMessage:="Solicitation Item is required")>
    Public Property SolicitationItem() As String
        Get
            Return CStr(mDataRow("SolicitationItem"))
        End Get
        Set(value As String)
            mDataRow("SolicitationItem") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "SolicitationNumber")>
    <DisplayName("Solicitation Number")>
    <StringLength(50)>
    <Required(ErrorMessage:="Solicitation Number is required")>
    Public Property SolicitationNumber() As String
        Get
            Return CStr(mDataRow("SolicitationNumber"))
        End Get
        Set(value As String)
            mDataRow("SolicitationNumber") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "SolicitationDescription")>
    <DisplayName("Solicitation Description")>
    <StringLength(50)>
    <Required(ErrorMessage:="Solicitation Description is required")>
    Public Property SolicitationDescription() As String
        Get
            Return CStr(mDataRow("SolicitationDescription"))
        End Get
        Set(value As String)
            mDataRow("SolicitationDescription") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Stored and returned as `Decimal` through `CDec`. The attributes describe it for the UI, but
    ''' the setter does not apply them.
    ''' </summary>
    <RadPropertyKey("[dbo].[Despatch]", "MinTemp")>
    <DisplayName("Min Temp")>
    <StringLength(12)>
    <Required(ErrorMessage:="Min Temp is required")>
    Public Property MinTemp() As Decimal
        Get
            Return CDec(mDataRow("MinTemp"))
        End Get
        Set(value As Decimal)
            mDataRow("MinTemp") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "MaxTemp")>
    <DisplayName("Max Temp")>
    <StringLength(12)>
    <Required(ErrorMessage:="Max Temp is required")>
    Public Property MaxTemp() As Decimal
        Get
            Return CDec(mDataRow("MaxTemp"))
        End Get
        Set(value As Decimal)
            mDataRow("MaxTemp") = value
        End Set
    End Property

    ''' <summary>
    ''' The display format shows only day, month and two-digit year, so any time part of
    ''' `LoadingTime` is kept in the row but not displayed.
    ''' </summary>
    <RadPropertyKey("[dbo].[Despatch]", "LoadingTime")>
    <DisplayName("Loading Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Loading Time is required")>
    Public Property LoadingTime() As Date
        Get
            Return CDate(mDataRow("LoadingTime"))
        End Get
        Set(value As Date)
            mDataRow("LoadingTime") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "FreightChargeId")>
    <RadListFilterAttribute(True)>
    <DisplayName("Freight Charge")>
    <Required(ErrorMessage:="Freight Charge is required")>
    <UIHint("DDLFreightCharges")>
    Public Property FreightChargeId() As Integer
        Get
            Return CInt(mDataRow("FreightChargeId"))
        End Get
        Set(value As Integer)
            mDataRow("FreightChargeId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy, cached pattern as `TruckLoad`, keyed on `FreightChargeId` and cached in
    ''' `_freightCharge`. A value of -1 gives a blank record, and a failed open clears the cache and
    ''' throws `ApplicationException`.
    ''' </summary>
    Public ReadOnly Property FreightCharge() As FreightCharge
        Get
            Dim iMethodResult As IMethodResult

            If _freightCharge Is Nothing Then
                _freightCharge = New FreightCharge(mSysArgs, mDbTransaction)
                _freightCharge.AddNew()
            End If

            With _freightCharge
                If CInt(.ID) <> FreightChargeId Then
                    If FreightChargeId = -1 Then
                        .AddNew()
                    Else
                        iMethodResult = .OpenRecord(FreightChargeId)
                        If iMethodResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                            _freightCharge = Nothing
                            Throw New ApplicationException($"Unable to open {.ClassNameAsWords} record. {iMethodResult.ErrorMessage}")
                        End If
                    End If
                End If
            End With

            Return _freightCharge
        End Get
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "AccountPartPaid")>
    <DisplayName("Account Part Paid")>
    <UIHint("CheckBox")>
    Public Property AccountPartPaid() As Boolean
        Get
            Return CBool(mDataRow("AccountPartPaid"))
        End Get
        Set(value As Boolean)
            mDataRow("AccountPartPaid") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "AmountPaid")>
    <DisplayName("Amount Paid")>
    <StringLength(12)>
    <Required(ErrorMessage:="Amount Paid is required")>
    Public Property AmountPaid() As Decimal
        Get
            Return CDec(mDataRow("AmountPaid"))
        End Get
        Set(value As Decimal)
            mDataRow("AmountPaid") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "FreightCustomerNumber")>
    <DisplayName("Freight Customer Number")>
    <StringLength(20)>
    <Required(ErrorMessage:="Freight Customer Number is required")>
    Public Property FreightCustomerNumber() As String
        Get
            Return CStr(mDataRow("FreightCustomerNumber"))
        End Get
        Set(value As String)
            mDataRow("FreightCustomerNumber") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "ASNSent")>
    <DisplayName("ASNSent")>
    <UIHint("CheckBox")>
    Public Property AsnSent() As Boolean
        Get
            Return CBool(mDataRow("ASNSent"))
        End Get
        Set(value As Boolean)
            mDataRow("ASNSent") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "PackagingExported")>
    <DisplayName("Packaging Exported")>
    <UIHint("CheckBox")>
    Public Property PackagingExported() As Boolean
        Get
            Return CBool(mDataRow("PackagingExported"))
        End Get
        Set(value As Boolean)
            mDataRow("PackagingExported") = value
        End Set
    End Property

    ''' <summary>
    ''' Declared `Overloads`, so it hides any base member of the same name and signature. Callers
    ''' that go through a base-class reference reach that member instead.
    ''' </summary>
    <RadPropertyKey("[dbo].[Despatch]", "DestinationPortId")>
    <DisplayName("Destination Port")>
    <Required(ErrorMessage:="Destination Port is required")>
    <UIHint("DDLPorts")>
    Public Overloads Property DestinationPortId() As Integer
        Get
            Return CInt(mDataRow("DestinationPortId"))
        End Get
        Set(value As Integer)
            mDataRow("DestinationPortId") = value
        End Set
    End Property
    ''' <summary>
    ''' Lazy, cached port lookup keyed on `DestinationPortId`, following the same reload-on-change
    ''' and throw-on-failure rules as `TruckLoad`.
    ''' </summary>
    Public Overloads ReadOnly Property DestinationPort() As Port
        Get
            Dim iMethodResult As IMethodResult

            If _destinationPort Is Nothing Then
                _destinationPort = New Port(mSysArgs, mDbTransaction)
                _destinationPort.AddNew()
            End If

            With _destinationPort
                If CInt(.ID) <> DestinationPortId Then
                    If DestinationPortId = -1 Then
                        .AddNew()
                    Else
                        iMethodResult = .OpenRecord(DestinationPortId)
                        If iMethodResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                            _destinationPort = Nothing
                            Throw New ApplicationException($"Unable to open {.ClassNameAsWords} record. {iMethodResult.ErrorMessage}")
                        End If
                    End If
                End If
            End With

            Return _destinationPort
        End Get
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "BookingRefNo")>
    <DisplayName("Booking Ref No")>
    <StringLength(50)>
    <Required(ErrorMessage:="Booking Ref No is required")>
    Public Property BookingRefNo() As String
        Get
            Return CStr(mDataRow("BookingRefNo"))
        End Get
        Set(value As String)
            mDataRow("BookingRefNo") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Despatch]", "DestinationPlantingId")>
    <DisplayName("Destination Planting")>
    <Required(ErrorMessage:="Destination Planting is required")>
    <UIHint("DDLPlantings")>
    Public Overloads Property DestinationPlantingId() As Integer
        Get
            Return CInt(mDataRow("DestinationPlantingId"))
        End Get
        Set(value As Integer)
            mDataRow("DestinationPlantingId") = value
        End Set
    End Property
    ''' <summary>
    ''' Lazy, cached planting lookup keyed on `DestinationPlantingId`. It uses the same -1 reset and
    ''' clears `_destinationPlanting` before throwing.
    ''' </summary>
    Public Overloads ReadOnly Property DestinationPlanting() As Planting
        Get
            Dim iMethodResult As IMethodResult

            If _destinationPlanting Is Nothing Then
                _destinationPlanting = New Planting(mSysArgs, mDbTransaction)
                _destinationPlanting.AddNew()
            End If

            With _destinationPlanting
                If CInt(.ID) <> DestinationPlantingId Then
                    If DestinationPlantingId = -1 Then
                        .AddNew()
                    Else
                        iMethodResult = .OpenRecord(DestinationPlantingId)
                        If iMethodResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                            _destinationPlanting = Nothing
                            Throw New ApplicationException($"Unable to open {.ClassNameAsWords} record. {iMethodResult.ErrorMessage}")
                        End If
                    End If
                End If
            End With

            Return _destinationPlanting
        End Get
    End Property

    ''' <summary>
    ''' Child lists are not cached. Each read builds a fresh helper object and runs its query again,
    ''' so a caller looping over the result should keep it in a local variable. This list is
    ''' filtered by this despatch's `ID` and its `CreatedDateTime`.
    ''' </summary>
    Public ReadOnly Property DespatchAllocatePacks() As List(Of DespatchAllocatePack)
        Get
            Dim despatchAllocatePack As New DespatchAllocatePack(mSysArgs, mDbTransaction)
            Return despatchAllocatePack.ListAsDespatchAllocatePacksByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Unlike most sibling lists, this one passes the server's current date from
    ''' `mSysArgs.GetServerDate` as the second argument, not `CreatedDateTime`. The result can
    ''' therefore depend on when it is read.
    ''' </summary>
    Public ReadOnly Property DespatchAllocatePallets() As List(Of DespatchAllocatePallet)
        Get
            Dim despatchAllocatePallet As New DespatchAllocatePallet(mSysArgs, mDbTransaction)
            Return despatchAllocatePallet.ListAsDespatchAllocatePalletsByDespatchId(CInt(ID), mSysArgs.GetServerDate)
        End Get
    End Property
    ''' <summary>
    ''' Reads part-pallet allocations for this `ID`, passing `CreatedDateTime` like most other
    ''' lists.
    ''' </summary>
    Public ReadOnly Property DespatchAllocatePartPallets() As List(Of DespatchAllocatePartPallet)
        Get
            Dim despatchAllocatePartPallet As New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
            Return despatchAllocatePartPallet.ListAsDespatchAllocatePartPalletsByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' The cost, summary, freight-leg, invoice and recorder lists below all use the same `(ID,
    ''' CreatedDateTime)` call shape and return a new list on every read.
    ''' </summary>
    Public ReadOnly Property DespatchCosts() As List(Of DespatchCost)
        Get
            Dim despatchCost As New DespatchCost(mSysArgs, mDbTransaction)
            Return despatchCost.ListAsDespatchCostsByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchHandlingUnitSummarys() As List(Of DespatchHandlingUnitSummary)
        Get
            Dim despatchHandlingUnitSummary As New DespatchHandlingUnitSummary(mSysArgs, mDbTransaction)
            Return despatchHandlingUnitSummary.ListAsDespatchHandlingUnitSummarysByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchPackagingMaterialSummarys() As List(Of DespatchPackagingMaterialSummary)
        Get
            Dim despatchPackagingMaterialSummary As New DespatchPackagingMaterialSummary(mSysArgs, mDbTransaction)
            Return despatchPackagingMaterialSummary.ListAsDespatchPackagingMaterialSummarysByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchPalletsAtFronts() As List(Of DespatchPalletsAtFront)
        Get
            Dim despatchPalletsAtFront As New DespatchPalletsAtFront(mSysArgs, mDbTransaction)
            Return despatchPalletsAtFront.ListAsDespatchPalletsAtFrontsByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchPalletSummarys() As List(Of DespatchPalletSummary)
        Get
            Dim despatchPalletSummary As New DespatchPalletSummary(mSysArgs, mDbTransaction)
            Return despatchPalletSummary.ListAsDespatchPalletSummarysByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchProductSummarys() As List(Of DespatchProductSummary)
        Get
            Dim despatchProductSummary As New DespatchProductSummary(mSysArgs, mDbTransaction)
            Return despatchProductSummary.ListAsDespatchProductSummarysByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property DespatchSundryCosts() As List(Of DespatchSundryCost)
        Get
            Dim despatchSundryCost As New DespatchSundryCost(mSysArgs, mDbTransaction)
            Return despatchSundryCost.ListAsDespatchSundryCostsByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property FreightLegs() As List(Of FreightLeg)
        Get
            Dim freightLeg As New FreightLeg(mSysArgs, mDbTransaction)
            Return freightLeg.ListAsFreightLegsByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property SalesInvoices() As List(Of SalesInvoice)
        Get
            Dim salesInvoice As New SalesInvoice(mSysArgs, mDbTransaction)
            Return salesInvoice.ListAsSalesInvoicesByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    Public ReadOnly Property TempRecorderPallets() As List(Of TempRecorderPallet)
        Get
            Dim tempRecorderPallet As New TempRecorderPallet(mSysArgs, mDbTransaction)
            Return tempRecorderPallet.ListAsTempRecorderPalletsByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Only the despatch `ID` is passed here; no date argument is supplied for trans packs.
    ''' </summary>
    Public ReadOnly Property TransPacks() As List(Of TransPack)
        Get
            Dim transPack As New TransPack(mSysArgs, mDbTransaction)
            Return transPack.ListAsTransPacksByDespatchId(CInt(ID))
        End Get
    End Property
    ''' <summary>
    ''' Like `TransPacks`, this list is filtered by `ID` alone.
    ''' </summary>
    Public ReadOnly Property TransPallets() As List(Of TransPallet)
        Get
            Dim transPallet As New TransPallet(mSysArgs, mDbTransaction)
            Return transPallet.ListAsTransPalletsByDespatchId(CInt(ID))
        End Get
    End Property
    ''' <summary>
    ''' Truck load pallets follow the `(ID, CreatedDateTime)` shape again.
    ''' </summary>
    Public ReadOnly Property TruckLoadPallets() As List(Of TruckLoadPallet)
        Get
            Dim truckLoadPallet As New TruckLoadPallet(mSysArgs, mDbTransaction)
            Return truckLoadPallet.ListAsTruckLoadPalletsByDespatchId(CInt(ID), CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns a `DataTable` of `DespatchID` and `DespatchRef` rows. The first query joins pallets
    ''' to their latest despatch through `vw_LatestPalletDespatchV2`. It keeps rows where the order
    ''' is a transfer, the pallet is in transit, the despatch left `sourceFacilityId`, and the order
    ''' belongs to `destinationFacilityId`.
    ''' </summary>
    Public Shared Function GetDespatchIdsAvailableForReceipting(sysArgs As ISystemArguments, sourceFacilityId As Integer, destinationFacilityId As Integer) As DataTable
        Dim db As Database
        Dim dbCommand As DbCommand
        Dim sql As String

        sql = "SELECT DISTINCT Despatch.DespatchID
			, Despatch.DespatchRef
			FROM Pallet INNER JOIN
			 vw_LatestPalletDespatchV2 INNER JOIN
			 [Order] ON vw_LatestPalletDespatchV2.OrderID = [Order].OrderID ON Pallet.PalletId = vw_LatestPalletDespatchV2.PalletId INNER JOIN
			 Despatch ON vw_LatestPalletDespatchV2.DespatchId = Despatch.DespatchID"

        ' The `WHERE` clause is appended separately so it applies only to the first `SELECT`. The
        ' optional second branch carries its own filter.
        Dim where As String = " WHERE ([Order].OrderTypeID = @OrderTypeId) AND (Pallet.PalletStatusId = @PalletStatusId) AND (Despatch.SourceFacilityId = @SourceFacilityId) AND ([Order].FacilityId = @DestinationFacilityId)"

        sql &= where

        If Registry.AppReg(sysArgs).AllowPackagingOnlyTransfers Then
            ' When the registry allows packaging-only transfers, a second query adds
            ' packaging-transfer despatches with `Exported = 0` between the same two facilities.
            ' `DISTINCT` removes duplicates within each branch, but `UNION ALL` does not remove
            ' them across branches.
            sql &= " UNION ALL
SELECT DISTINCT Despatch.DespatchID
			, Despatch.DespatchRef
			FROM Despatch INNER JOIN
			[Order] ON Despatch.OrderID = [Order].OrderID
			WHERE ([Order].OrderTypeID = @OrderTypeId2) AND Despatch.Exported = 0 AND (Despatch.SourceFacilityId = @SourceFacilityId) AND ([Order].FacilityId = @DestinationFacilityId)"
        End If


        ' The cast to the concrete `SystemArguments` type is needed to reach `Db`. Any other
        ' `ISystemArguments` implementation raises `InvalidCastException` here.
        db = CType(sysArgs, SystemArguments).Db
        Try
            dbCommand = db.GetSqlStringCommand(sql)
            ' Enum values are bound as `Int32` parameters rather than written into the SQL text,
            ' and every placeholder is bound by name.
            db.AddInParameter(dbCommand, "OrderTypeId", DbType.Int32, OrderType.OrderTypeIndex.Transfer)
            ' `OrderTypeId2` is added whether or not the `UNION ALL` branch was appended. When it
            ' was not, the SQL text never references this parameter.
            db.AddInParameter(dbCommand, "OrderTypeId2", DbType.Int32, OrderType.OrderTypeIndex.PackagingTransfer)
            db.AddInParameter(dbCommand, "PalletStatusId", DbType.Int32, PalletStatus.PalletStatusIndex.InTransit)
            db.AddInParameter(dbCommand, "SourceFacilityId", DbType.Int32, sourceFacilityId)
            db.AddInParameter(dbCommand, "DestinationFacilityId", DbType.Int32, destinationFacilityId)
            ' Passes `Nothing` for the transaction argument, since this shared method has no
            ' instance transaction to join.
            Return Data.ExecuteDataTable(sysArgs, Nothing, dbCommand)

        Catch ex As Exception
            ' Any failure from building or running the command is raised again to the caller.
            ' Nothing is swallowed, and no empty table is returned.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Resets the object to an unsaved record: it is flagged new with `OldId` 0 and not deleted,
    ''' then gets a fresh row from `CreateDataRow`. The row must exist before the defaults below,
    ''' because every property setter writes into `mDataRow`.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = CType(0, Object)
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' `CreatedDateTime` comes from the local clock here. Most child lists later filter on this
        ' value.
        mDataRow("CreatedDateTime") = Date.Now
        ' Uses the shared empty-date constant rather than `DBNull`, so date reads of `DeletedDate`
        ' on a new record do not fail on conversion.
        mDataRow("DeletedDate") = Constants.EmptyDateValue

        ' `EstimatedArrivalDate` is copied from `DespatchDate` after it is set, so both start as
        ' the same instant. Both transport companies default to the registry's
        ' `DefaultTransportCompany`.
        DespatchDate = DateTime.Now
        OutofTownTransportCompanyId = Registry.AppReg(mSysArgs, mDbTransaction).DefaultTransportCompany
        LocalTransportCompanyId = Registry.AppReg(mSysArgs, mDbTransaction).DefaultTransportCompany
        ChargeableFreight = True
        EstimatedArrivalDate = DespatchDate

        ' The container type is copied from the order only when the new row already carries a
        ' positive `OrderId`. Otherwise the `Order` lookup is skipped entirely.
        If OrderId > 0 Then
            ContainerTypeId = Order.ContainerTypeId
        End If

    End Sub

    ''' <summary>
    ''' Keeps every column of the current row but marks it new and sets `OldId` and `DespatchID` to
    ''' 0, so the copy is detached from the original's key. Fields such as `CreatedDateTime` keep
    ''' the source record's values.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = CType(0, Object)
        mDataRow("DespatchID") = 0

    End Sub

    ''' <summary>
    ''' Delegates filter-based existence checks to the base class. The value overload below routes
    ''' into this method.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Treats `DBNull` as "does not exist" without querying. Any other value is converted with
    ''' `CInt`, which throws for non-numeric input, and checked through an Id-equals filter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean

        Dim iFilterArgs As IFilterArguments

        If IsDBNull(value) Then
            Return False

        Else
            iFilterArgs = New FilterArguments
            With CType(iFilterArgs, FilterArguments)
                ' Clears the filter before setting the Id, so the check runs on a single `Id =
                ' value` condition.
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            Return RecordExists(iFilterArgs)

        End If

    End Function

    ''' <summary>
    ''' A throwaway `Despatch` is built only to take an empty row from its data table as a template.
    ''' The base overload then initialises `dataRow` from that blank for each name in `FieldNames`.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim blank As DataRow = New Despatch(mSysArgs, mDbTransaction).mDataTable.NewRow

        Me.InitDataRow(dataRow, blank, Despatch.FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Resolves a code to an Integer Id by calling the base generic lookup with `Integer` as the
    ''' key type.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    ''' <summary>
    ''' Exposes the same `FieldNames` list that `InitDataRow` uses, so both work from the same
    ''' column set.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return Despatch.FieldNames.ToArray

    End Function

    ''' <summary>
    ''' An Id of 0 returns a `Failed` result without querying, rather than throwing. Any other
    ''' value, including -1, is converted with `CInt` and opened through an Id-equals filter. The
    ''' lazy getters above check the result status and turn a failure into an
    ''' `ApplicationException`.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        Dim iFilterArgs As IFilterArguments

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        Else
            iFilterArgs = New FilterArguments
            With CType(iFilterArgs, FilterArguments)
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            Return OpenRecordByFilterArguments(iFilterArgs)

        End If

    End Function

    ''' <summary>
    ''' Delegates filter-based loading to the base class unchanged.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

End Class
