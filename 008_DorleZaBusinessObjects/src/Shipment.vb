' Shipment maps one row of the [dbo].[Shipment] table onto typed properties that read and write
' mDataRow by column name, with the column types and defaults laid down in mDataTableInit. The
' four constructors pass optional system arguments and a transaction to TableBusinessClass, and
' NewCommon then sets the readable class name. SetAvailableDate looks up a FacilityDaysToArrive
' record using the same system arguments and transaction, sets AvailableDate from it, then saves.
' The list and count methods both build their filter from DestinationPortId and a deleted date
' through ParentFilterArguments.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A shipment: the vessel, voyage, ports and dates that despatches and receipts travel by.
''' </summary>
Public Class Shipment
    Inherits TableBusinessClass

    ''' <summary>
    ''' Column name returned by DisplayMember.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ShipmentNumber"
    Public Const ClassNameToText As String = "Shipment"
    ''' <summary>
    ''' Schema-qualified and bracketed, and returned as is by TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Shipment]"

#Region " Class Contructors "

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

    ''' <summary>
    ''' Base setup runs first, then ClassNameAsWords is set from the class's text constant.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Property ShipmentNumber As String
        Get
            ' Each property here reads and writes the mDataRow column of the same name, so the
            ' strings in these getters and setters must match the column names added in
            ' mDataTableInit.
            Return CType(mDataRow("ShipmentNumber"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("ShipmentNumber") = value
        End Set
    End Property

    ''' <summary>
    ''' The id columns default to -1 in mDataTableInit, so -1 rather than 0 marks a reference that
    ''' has not been set.
    ''' </summary>
    Public Property ShipmentTypeId As Integer
        Get
            Return CType(mDataRow("ShipmentTypeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ShipmentTypeId") = value
        End Set
    End Property

    Public Property ShippingCompanyId As Integer
        Get
            Return CType(mDataRow("ShippingCompanyId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ShippingCompanyId") = value
        End Set
    End Property

    Public Property VesselId As Integer
        Get
            Return CType(mDataRow("VesselId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("VesselId") = value
        End Set
    End Property

    Public Property LoadPortId As Integer
        Get
            Return CType(mDataRow("LoadPortId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("LoadPortId") = value
        End Set
    End Property

    Public Property DestinationPortId As Integer
        Get
            Return CType(mDataRow("DestinationPortId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("DestinationPortId") = value
        End Set
    End Property

    Public Property BookingRefNo As String
        Get
            Return CType(mDataRow("BookingRefNo"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("BookingRefNo") = value
        End Set
    End Property

    Public Property ContainerReleaseNo As String
        Get
            Return CType(mDataRow("ContainerReleaseNo"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("ContainerReleaseNo") = value
        End Set
    End Property

    Public Property WaybillNumber As String
        Get
            Return CType(mDataRow("WaybillNumber"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("WaybillNumber") = value
        End Set
    End Property

    ''' <summary>
    ''' The date columns default to Constants.EmptyDateValue, so an unset date reads back as that
    ''' constant and should be tested against it.
    ''' </summary>
    Public Property EstimatedDepartureDate As DateTime
        Get
            Return CType(mDataRow("EstimatedDepartureDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            mDataRow("EstimatedDepartureDate") = value
        End Set
    End Property

    Public Property EstimatedArrivalDate As DateTime
        Get
            Return CType(mDataRow("EstimatedArrivalDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            mDataRow("EstimatedArrivalDate") = value
        End Set
    End Property

    Public Property AvailableDate As DateTime
        Get
            Return CType(mDataRow("AvailableDate"), DateTime)
        End Get
        Set(ByVal value As DateTime)
            mDataRow("AvailableDate") = value
        End Set
    End Property

    Public Property Voyage As String
        Get
            Return CType(mDataRow("Voyage"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("Voyage") = value
        End Set
    End Property

    Public Property GardeLinDispatchId As Integer
        Get
            Return CType(mDataRow("GardeLinDispatchId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("GardeLinDispatchId") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns the nested FilterArguments, which adds no members to BaseFilterArguments.
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' The day the goods are available at a facility: the arrival at the destination port plus the
    ''' facility's days to arrive from that port, else the receipt date. The shipment is saved.
    ''' </summary>
    Public Function SetAvailableDate(ByVal facilityId As Integer, ByVal receiptedDate As Date) As IMethodResult
        ' Built with the shipment's own mSysArgs and mDbTransaction, so the lookup runs inside the
        ' same transaction as the later save.
        Dim daysToArrive As New FacilityDaysToArrive(mSysArgs, mDbTransaction)
        ' Any result other than Successful takes the else branch. Example: facility 12 with
        ' destination port 4 has DaysToArrive 3 and the estimated arrival is the 10th, so
        ' AvailableDate becomes the 13th; with no such record it becomes receiptedDate.
        If daysToArrive.OpenRecordByFacilityIdPortId(facilityId, DestinationPortId).Result = IMethodResult.MethodResultStatus.Successful Then
            ' If EstimatedArrivalDate was never set, the days are added to EmptyDateValue itself.
            AvailableDate = EstimatedArrivalDate.AddDays(daysToArrive.DaysToArrive)
        Else
            AvailableDate = receiptedDate
        End If
        ' AvailableDate is already written to the row before the save, so if SaveRecord fails the
        ' row still holds the new date.
        Return SaveRecord()
    End Function

    Public Function ListAsShipmentsByDestinationPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Shipment)
        ' value is the destination port id; deletedDate is passed to ParentFilterArguments
        ' unchanged.
        Return ListAs(Of Shipment)(ParentFilterArguments("DestinationPortId", value, deletedDate))
    End Function

    Public Function RecordCountByDestinationPortId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' Built from the same filter arguments as ListAsShipmentsByDestinationPortId.
        Return RecordCount(ParentFilterArguments("DestinationPortId", value, deletedDate))
    End Function

    ''' <summary>
    ''' Sets the column names, types and defaults that every property getter relies on. The defaults
    ''' fill in fields that are never assigned on a row created from this table.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            ' ShipmentId defaults to 0, not -1 like the reference ids, and no property in this
            ' class exposes it.
            .Columns.Add(New DataColumn("ShipmentId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ShipmentNumber", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("ShipmentTypeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("ShippingCompanyId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("VesselId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("LoadPortId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("DestinationPortId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("BookingRefNo", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("ContainerReleaseNo", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("WaybillNumber", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("EstimatedDepartureDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("EstimatedArrivalDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("AvailableDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("Voyage", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("GardeLinDispatchId", GetType(Integer)) With {.DefaultValue = -1})
            ' DeletedDate has no property here; it defaults to EmptyDateValue like the other
            ' dates.
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            ' CreatedDateTime and ConcurTimeStamp have no default, so a new row holds DBNull in
            ' both.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    ''' <summary>
    ''' Empty subclass returned by CreateInstanceOfFilterArguments, giving Shipment its own filter
    ''' type.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

    End Class

#End Region

End Class
