' Loads shipment, voyage and vessel rows for despatches into a DataSyncDataSet when the registry
' setting UseExportFieldsOnOrder is on. For a single despatch id, FetchData first checks the
' order's GardeLinRequestId, then fills Shipment, then calls PopulateVoyage and PopulateVessel
' with the same transaction and filters. Those two helpers repeat neither check and depend on
' FetchData having made them. With no id, every despatch is read.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

Public Class ShipmentDataFetch
    Implements IDataFetch

#Region "Class wide Variable Declarations"
    'Class Level Variable Declarations
    Private _SysArgs As ISystemArguments
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' FetchData passes this to Registry.AppReg and to the Despatch constructor, so it needs to be
    ''' set first.
    ''' </summary>
    Public Property SysArgs As ISystemArguments
        Get
            Return (_SysArgs)

        End Get
        Set(value As ISystemArguments)
            _SysArgs = value
        End Set
    End Property
#End Region

#Region "Public Methods"
    Public Sub FetchData(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing) Implements IDataFetch.FetchData
        If Registry.AppReg(SysArgs).UseExportFieldsOnOrder Then
            ' Nothing converts to 0, which skips both the GardeLinRequestId check and the WHERE
            ' clause.
            Dim despatchId As Integer = filters
            Dim additionalWhereCriteria As String = ""
            If despatchId > 0 Then
                ' The despatch is built from SysArgs alone, not from tran, and is opened only to
                ' read its order's GardeLinRequestId.
                Dim despatch As New Despatch(SysArgs)
                despatch.OpenRecord(despatchId)
                ' An order that already has a GardeLinRequestId gets no shipment, voyage or
                ' vessel rows.
                If despatch.Order.GardeLinRequestId > 0 Then
                    Exit Sub
                End If
                additionalWhereCriteria = " WHERE Despatch.DespatchID = @DespatchId"
            End If
            ' ShipmentNumber is DespatchRef, an underscore and the order's Voyage; for example,
            ' D100 and V7 give D100_V7. Port is joined twice, once for the load port and as Port_1
            ' for the destination. Every join is inner, so a despatch whose order lacks any of
            ' these links yields no shipment row.
            Dim shipmentAdapter As New SqlDataAdapter("SELECT Despatch.DespatchRef + '_' + Voyage AS ShipmentNumber, Port.PortCode AS LoadPortCode, Port_1.PortCode AS DestinationPortCode," &
                                                      " [Order].CutOff AS CutOffDate, [Order].DocumentCutOff AS DocumentCutOffDate, Despatch.EstimatedArrivalDate, Despatch.EstDepartureDate AS EstimatedDepartureDate," &
                                                      " Despatch.LoadInspectionDate AS LoadStartDate, [Order].Voyage AS VoyageCode, ShippingCompany.ShippingCompanyName, ShipmentType.ShipmentTypeCode FROM Despatch" &
                                                      " INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID INNER JOIN Port ON [Order].LoadPortId = Port.PortId INNER JOIN Port AS Port_1 ON [Order].PortId = Port_1.PortId" &
                                                      " INNER JOIN ShipmentType ON [Order].ShipmentTypeId = ShipmentType.ShipmentTypeId INNER JOIN ShippingCompany ON [Order].ShippingCompanyId = ShippingCompany.ShippingCompanyId" & additionalWhereCriteria, tran.Connection)

            If despatchId > 0 Then
                shipmentAdapter.SelectCommand.Parameters.AddWithValue("@DespatchId", despatchId)
            End If
            ' Columns are already named by the SQL aliases, so no column mappings are added.
            shipmentAdapter.TableMappings.Add("Despatch", "Shipment")
            shipmentAdapter.SelectCommand.Transaction = tran
            shipmentAdapter.Fill(dataSet, "Shipment")
            ' Voyage and vessel rows are filled only after the shipment rows, inside the same
            ' setting check.
            PopulateVoyage(tran, dataSet, filters)
            PopulateVessel(tran, dataSet, filters)

        End If
    End Sub

    Private Sub PopulateVoyage(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing)
        Dim despatchId As Integer = filters
        Dim additionalWhereCriteria As String = ""
        If despatchId > 0 Then
            additionalWhereCriteria = " WHERE Despatch.DespatchID = @DespatchId"
        End If
        ' There is no DISTINCT, so each matching despatch gives one voyage row; VoyageCode and
        ' VoyageDescription both carry the order's Voyage.
        Dim voyageAdapter As New SqlDataAdapter("SELECT [Order].Voyage AS VoyageCode, [Order].Voyage AS VoyageDescription, Vessel.VesselCode" &
                                                " FROM Despatch INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID INNER JOIN Vessel ON [Order].VesselId = Vessel.VesselId" & additionalWhereCriteria, tran.Connection)

        If despatchId > 0 Then
            voyageAdapter.SelectCommand.Parameters.AddWithValue("@DespatchId", despatchId)
        End If
        voyageAdapter.TableMappings.Add("Despatch", "Voyage")
        voyageAdapter.SelectCommand.Transaction = tran
        voyageAdapter.Fill(dataSet, "Voyage")

    End Sub

    Private Sub PopulateVessel(tran As DbTransaction, dataSet As DataSyncDataSet, Optional filters As Object = Nothing)
        Dim despatchId As Integer = filters
        Dim additionalWhereCriteria As String = ""
        If despatchId > 0 Then
            additionalWhereCriteria = " WHERE Despatch.DespatchID = @DespatchId"
        End If
        ' Vessel rows come through the despatch's order, one per matching despatch, and only for
        ' orders that have a vessel.
        Dim vesselAdapter As New SqlDataAdapter("SELECT Vessel.VesselCode, Vessel.VesselDescription FROM [Order] INNER JOIN Vessel ON [Order].VesselId = Vessel.VesselId" & " INNER JOIN Despatch ON [Order].OrderID = Despatch.OrderID" & additionalWhereCriteria, tran.Connection)

        If despatchId > 0 Then
            vesselAdapter.SelectCommand.Parameters.AddWithValue("@DespatchId", despatchId)
        End If
        vesselAdapter.TableMappings.Add("Vessel", "Vessel")
        vesselAdapter.SelectCommand.Transaction = tran
        vesselAdapter.Fill(dataSet, "Vessel")
    End Sub
#End Region
End Class
