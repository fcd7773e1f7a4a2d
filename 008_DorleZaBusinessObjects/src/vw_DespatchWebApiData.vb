Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Provides CRUD type routines for the vw_DespatchWebApiData View
''' </summary>
''' <remarks>A Recordset cursor class</remarks>
<System.Runtime.Serialization.DataContract()>
Public Class vw_DespatchWebApiData
    ''' <summary>
    ''' This supplies the connection for every query and the registry read that decides the
    ''' BookingRefNo source.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' This is held only to pass on to CreateCommand and ExecuteDataTable. This class never
    ''' ends or disposes it, so the caller keeps ownership and must keep it open until
    ''' ListAsDataTable returns.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' This name qualifies every filter set through FilterArguments. The SQL strings spell out
    ''' dbo.vw_DespatchWebApiData themselves, so renaming the view means changing this constant
    ''' and those literals together.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchWebApiData"
    ''' <summary>
    ''' Get the database fieldname that is bound to the specified Property
    ''' </summary>
    ''' <param name="m">The MemberInfo object represents a property of this class</param>
    ''' <returns>The datatable field name or an empty string if the property has no RadPropertyKey attribute or isn't one of this objects properties</returns>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' This maps a property name to the view column it filters. Most map to the identical
        ' name. The exceptions are DespatchId, OrderId and PackrunTypeId, which map to
        ' DespatchID, OrderID and PackrunTypeID. A new filter property needs a case here, or
        ' any code resolving it through this function throws.
        Select Case m.Name
            Case "DespatchId"
                ' The column keeps the capital "ID" spelling used in the SQL and in
                ' FieldNames.DespatchId. The property name uses "Id".
                Return "DespatchID"
            Case "OrderId"
                Return "OrderID"
            Case "DespatchRef"
                Return "DespatchRef"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "OrderTypeDescription"
                Return "OrderTypeDescription"
            Case "CustomerRef"
                Return "CustomerRef"
            Case "GardeLinRequestId"
                Return "GardeLinRequestId"
            Case "CustomerCode"
                Return "CustomerCode"
            Case "MarketCode"
                Return "MarketCode"
            Case "TransportCompanyCode"
                Return "TransportCompanyCode"
            Case "DeliveryAddressCode"
                Return "DeliveryAddressCode"
            Case "MarketerCode"
                Return "MarketerCode"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "ContainerNumber"
                Return "ContainerNumber"
            Case "ContainerTypeCode"
                Return "ContainerTypeCode"
            Case "SealNumber"
                Return "SealNumber"
            Case "TempRecorder"
                Return "TempRecorder"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "PalletTypeCode"
                Return "PalletTypeCode"
            Case "SourceFacility"
                Return "SourceFacility"
            Case "PackrunCode"
                Return "PackrunCode"
            Case "StartDateTime"
                Return "StartDateTime"
            Case "PackrunTypeDescription"
                Return "PackrunTypeDescription"
            Case "PlantingCode"
                Return "PlantingCode"
            Case "GrowerCode"
                Return "GrowerCode"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "ProductLineCode"
                Return "ProductLineCode"
            Case "ProductCode"
                Return "ProductCode"
            Case "PackedOnDate"
                Return "PackedOnDate"
            Case "BestBeforeDate"
                Return "BestBeforeDate"
            Case "Quantity"
                Return "Quantity"
            Case "Weight"
                Return "Weight"
            Case "CountUnitsAtPalletLevel"
                Return "CountUnitsAtPalletLevel"
            Case "SendToGardeLinAsKg"
                Return "SendToGardeLinAsKg"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "ShippingCompanyName"
                Return "ShippingCompanyName"
            Case "ShipmentTypeCode"
                Return "ShipmentTypeCode"
            Case "LoadPortCode"
                Return "LoadPortCode"
            Case "DestinationPortCode"
                Return "DestinationPortCode"
            Case "EstDepartureDate"
                Return "EstDepartureDate"
            Case "EstimatedArrivalDate"
                Return "EstimatedArrivalDate"
            Case "VesselCode"
                Return "VesselCode"
            Case "VesselDescription"
                Return "VesselDescription"
            Case "Voyage"
                Return "Voyage"
            Case "GardeLinConnectionId"
                Return "GardeLinConnectionId"
            Case "PackerCode"
                Return "PackerCode"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "CustomOrderNumber"
                ' CustomOrderNumber is a column that ListAsDataTable also selects under its
                ' own name.
                Return "CustomOrderNumber"
            Case "ProductId"
                Return "ProductId"
            Case "PlantingId"
                Return "PlantingId"
            Case "PalletId"
                Return "PalletId"
            Case "PackrunId"
                Return "PackrunId"
            Case "OriginalPalletNumber"
                Return "OriginalPalletNumber"
            Case "CurrencyCode"
                Return "CurrencyCode"
            Case "PricePerUnit"
                Return "PricePerUnit"
            Case "ExchangeRate"
                Return "ExchangeRate"
            Case "DocumentCutOff"
                Return "DocumentCutOff"
            Case "WaybillNumber"
                Return "WaybillNumber"
            Case "CutOff"
                Return "CutOff"
            Case "ContainerReleaseNo"
                Return "ContainerReleaseNo"
            Case "TemperatureSetting"
                Return "TemperatureSetting"
            Case "VentSetting"
                Return "VentSetting"
            Case "BookingRefNo"
                Return "BookingRefNo"
            Case "ExportPermitNumber"
                Return "ExportPermitNumber"
            Case "HumiditySetting"
                Return "HumiditySetting"
            Case "TempRecorderSeperated"
                ' "Seperated" is the spelling of the view column itself. Correcting it here
                ' alone would point filters at a column the view does not have.
                Return "TempRecorderSeperated"
            Case "GardeLinRequestLineId"
                Return "GardeLinRequestLineId"
            Case "PackingAttributeCode"
                Return "PackingAttributeCode"
            Case "PackrunTypeId"
                ' The column is spelled PackrunTypeID, unlike PackrunId and ProductId in the
                ' same view. Keep this, FieldNames.PackrunTypeId and the filter property's
                ' field name in step.
                Return "PackrunTypeID"
            Case "AlternatePalletNumber"
                Return "AlternatePalletNumber"
            Case Else
                ' Unknown names throw NotSupportedException here; no empty string is returned.
                ' That includes the write-only list properties such as DespatchIds and
                ' PalletIds, which have no case of their own.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Returns the class name which is useful when you want to know what object's you are working with.
    ''' </summary>
    ''' <returns>The class name</returns>
    ''' <remarks>MusEnsure that the class name is cosistent with the table name</remarks>
    Public Overrides Function ToString() As String
        ' GetType is a Visual Basic keyword, so it is bracketed to call Object.GetType. This
        ' returns the runtime type name, so a derived class reports its own name and not
        ' TABLE_NAME.
        Return [GetType]().Name
    End Function
    ''' <summary>
    ''' Get the source table name of this object
    ''' </summary>
    ''' <value></value>
    ''' <returns>The table name</returns>
    ''' <remarks>You can use this to get the table that this object is based upon and access it directly</remarks>
    Public ReadOnly Property TableName() As String
        Get
            ' This always returns the constant, even for a derived type, unlike ToString.
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Create a new instance of the vw_DespatchWebApiData class
    ''' </summary>
    ''' <param name="sysArgs">The system arguments. These provide the database connection and current user id for logging</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Both arguments are stored as given with no check. Any problem with them shows up
        ' only when ListAsDataTable runs.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' List all database records that match the filter.
    ''' </summary>
    ''' <returns>A DataTable holding all records matching the filter criteria</returns>
    ''' <param name="filterArgs">Use this to filter the returned records</param>
    ''' <remarks>This could return huge amounts of data if the filterArgs argument is not appropriately used</remarks>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' OrderBy and GroupBy are passed to CreateCommand as empty strings, so this method
        ' adds no ordering or grouping itself. Callers that need a stable row order must sort
        ' the returned table.
        Dim OrderBy As String = ""
        Dim GroupBy As String = ""

        ' This text takes the BookingRefNo place in the SELECT list, between VentSetting and
        ' ExportPermitNumber, so column positions do not depend on the setting.
        Dim bookingRefNo = "dbo.vw_DespatchWebApiData.BookingRefNo"
        ' This registry setting is read on every call, so a change takes effect on the next
        ' call without rebuilding this object. It changes only which column is returned under
        ' the name BookingRefNo. The WHERE clause built from filterArgs still sees the view's
        ' own columns.
        If Registry.AppReg(mSysArgs).SendCustomOrderNumberAsBookingRef Then
            ' SQL does not let WHERE refer to a SELECT alias. So a BookingRefNo filter still
            ' matches the view's BookingRefNo column even when this alias makes the returned
            ' BookingRefNo hold the custom order number. To select rows by the value a caller
            ' actually sees here, filter on CustomOrderNumber instead.
            bookingRefNo = "dbo.vw_DespatchWebApiData.CustomOrderNumber AS BookingRefNo"
        End If

        ' With the SendCustomOrderNumberAsBookingRef setting on, the BookingRefNo column holds
        ' CustomOrderNumber aliased as BookingRefNo. CustomOrderNumber is also selected under
        ' its own name. Column positions here are built separately from FieldNames.ToArray and
        ' ListAsDataTableColumnIndex, so check them by hand after any edit.
        Dim SqlQuery As String = "SELECT  dbo.vw_DespatchWebApiData.DespatchID, " & _
                                                    "dbo.vw_DespatchWebApiData.OrderID, " & _
                                                    "dbo.vw_DespatchWebApiData.DespatchRef, " & _
                                                    "dbo.vw_DespatchWebApiData.DespatchDate, " & _
                                                    "dbo.vw_DespatchWebApiData.OrderTypeDescription, " & _
                                                    "dbo.vw_DespatchWebApiData.CustomerRef, " & _
                                                    "dbo.vw_DespatchWebApiData.GardeLinRequestId, " & _
                                                    "dbo.vw_DespatchWebApiData.CustomerCode, " & _
                                                    "dbo.vw_DespatchWebApiData.MarketCode, " & _
                                                    "dbo.vw_DespatchWebApiData.TransportCompanyCode, " & _
                                                    "dbo.vw_DespatchWebApiData.DeliveryAddressCode, " & _
                                                    "dbo.vw_DespatchWebApiData.MarketerCode, " & _
                                                    "dbo.vw_DespatchWebApiData.FacilityCode, " & _
                                                    "dbo.vw_DespatchWebApiData.ContainerNumber, " & _
                                                    "dbo.vw_DespatchWebApiData.ContainerTypeCode, " & _
                                                    "dbo.vw_DespatchWebApiData.SealNumber, " & _
                                                    "dbo.vw_DespatchWebApiData.TempRecorder, " & _
                                                    "dbo.vw_DespatchWebApiData.PalletNumber, " & _
                                                    "dbo.vw_DespatchWebApiData.PalletTypeCode, " & _
                                                    "dbo.vw_DespatchWebApiData.SourceFacility, " & _
                                                    "dbo.vw_DespatchWebApiData.PackrunCode, " & _
                                                    "dbo.vw_DespatchWebApiData.StartDateTime, " & _
                                                    "dbo.vw_DespatchWebApiData.PackrunTypeDescription, " & _
                                                    "dbo.vw_DespatchWebApiData.PlantingCode, " & _
                                                    "dbo.vw_DespatchWebApiData.GrowerCode, " & _
                                                    "dbo.vw_DespatchWebApiData.SupplierCode, " & _
                                                    "dbo.vw_DespatchWebApiData.VarietyCode, " & _
                                                    "dbo.vw_DespatchWebApiData.ProductLineCode, " & _
                                                    "dbo.vw_DespatchWebApiData.ProductCode, " & _
                                                    "dbo.vw_DespatchWebApiData.PackedOnDate, " & _
                                                    "dbo.vw_DespatchWebApiData.BestBeforeDate, " & _
                                                    "dbo.vw_DespatchWebApiData.Quantity, " & _
                                                    "dbo.vw_DespatchWebApiData.Weight, " & _
                                                    "dbo.vw_DespatchWebApiData.CountUnitsAtPalletLevel, " & _
                                                    "dbo.vw_DespatchWebApiData.SendToGardeLinAsKg, " & _
                                                    "dbo.vw_DespatchWebApiData.DeletedDate, " & _
                                                    "dbo.vw_DespatchWebApiData.ShippingCompanyName, " & _
                                                    "dbo.vw_DespatchWebApiData.ShipmentTypeCode, " & _
                                                    "dbo.vw_DespatchWebApiData.LoadPortCode, " & _
                                                    "dbo.vw_DespatchWebApiData.DestinationPortCode, " & _
                                                    "dbo.vw_DespatchWebApiData.EstDepartureDate, " & _
                                                    "dbo.vw_DespatchWebApiData.EstimatedArrivalDate, " & _
                                                    "dbo.vw_DespatchWebApiData.VesselCode, " & _
                                                    "dbo.vw_DespatchWebApiData.VesselDescription, " & _
                                                    "dbo.vw_DespatchWebApiData.Voyage, " & _
                                                    "dbo.vw_DespatchWebApiData.GardeLinConnectionId, " & _
                                                    "dbo.vw_DespatchWebApiData.PackerCode, " & _
                                                    "dbo.vw_DespatchWebApiData.HarvestDate, " & _
                                                    "dbo.vw_DespatchWebApiData.CustomOrderNumber, " & _
                                                    "dbo.vw_DespatchWebApiData.ProductId, " & _
                                                    "dbo.vw_DespatchWebApiData.PlantingId, " & _
                                                    "dbo.vw_DespatchWebApiData.PalletId, " & _
                                                    "dbo.vw_DespatchWebApiData.PackrunId, " & _
                                                    "dbo.vw_DespatchWebApiData.OriginalPalletNumber, " & _
                                                    "dbo.vw_DespatchWebApiData.CurrencyCode, " & _
                                                    "dbo.vw_DespatchWebApiData.PricePerUnit, " & _
                                                    "dbo.vw_DespatchWebApiData.ExchangeRate, " & _
                                                    "dbo.vw_DespatchWebApiData.DocumentCutOff, " & _
                                                    "dbo.vw_DespatchWebApiData.WaybillNumber, " & _
                                                    "dbo.vw_DespatchWebApiData.CutOff, " & _
                                                    "dbo.vw_DespatchWebApiData.ContainerReleaseNo, " & _
                                                    "dbo.vw_DespatchWebApiData.TemperatureSetting, " & _
                                                    "dbo.vw_DespatchWebApiData.VentSetting, " & _
                                                    bookingRefNo & ", " & _
                                                    "dbo.vw_DespatchWebApiData.ExportPermitNumber, " & _
                                                    "dbo.vw_DespatchWebApiData.HumiditySetting, " & _
                                                    "dbo.vw_DespatchWebApiData.TempRecorderSeperated, " & _
                                                    "dbo.vw_DespatchWebApiData.GardeLinRequestLineId, " & _
                                                    "dbo.vw_DespatchWebApiData.PackingAttributeCode, " & _
                                                    "dbo.vw_DespatchWebApiData.PackrunTypeID, " & _
                                                    "dbo.vw_DespatchWebApiData.AlternatePalletNumber " & _
                                            "FROM dbo.vw_DespatchWebApiData"

        ' The clause is built from the same filterArgs that CreateCommand also receives. Every
        ' filter set through FilterArguments therefore ends up in this statement.
        ' ListAsDataTable adds no condition of its own.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            ' The command is disposed when the block ends. dt is a DataTable and keeps its
            ' rows after the command is gone, which is why it is filled inside the block and
            ' used after it. The caller's transaction is passed in so the read takes part in
            ' it; this class never commits, rolls it back or disposes it.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlQuery, whereClause, GroupBy, OrderBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' Markets are added inside the same Try as the query. A failure here therefore
            ' discards the rows already read, and the caller gets an exception, never a table
            ' without markets. PalletMarket receives mSysArgs but not mdbTransaction.
            Dim palletMarket As New PalletMarket(mSysArgs)
            ' This changes dt in place before it is returned. The returned table can therefore
            ' hold a column beyond those in the SELECT, named by FieldNames.AvailableMarkets,
            ' and code indexing columns by position must allow for it.
            palletMarket.AddAvailableMarkets(dt)
            Return dt
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the message text. The
            ' original exception type, inner exception and stack trace are not passed on, so
            ' callers can only catch Exception here and cannot tell a database failure from a
            ' failure while adding markets.
            Throw New Exception(ex.Message)
        End Try


    End Function
    ''' <summary>
    ''' Provides a property that can be set when you want to list vw_DespatchWebApiData records
    ''' </summary>
    ''' <remarks>These properties your filtering against the database vw_DespatchWebApiData fields</remarks>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.DespatchID database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_DespatchWebApiData", "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' This is the class's default property, so indexing a filter object with an
                ' operator sets a DespatchID filter. For example, args(">=") = 100 sets
                ' DespatchID >= 100, and args() = 5 sets DespatchID = 5.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The arithOperator text is passed through unchanged. Whatever SetFilter
                ' accepts decides which operators are valid.
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.DespatchID database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' This is write-only because a list filter has no single value to read back.
                ' It targets the same DespatchID column as the DespatchId property. The two
                ' extra name arguments are passed as "DespatchIds" for this property only.
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.OrderID database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.OrderID database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' This targets the same OrderID column as OrderId, with its own "OrderIds"
                ' names.
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.DespatchRef database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal value As String)
                ' Strings go to the database as AnsiString, which is non-Unicode. Characters
                ' outside the database code page may not survive, so such values may not
                ' match. Every String filter in this class uses the same type.
                SetFilter(TABLE_NAME, "DespatchRef", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.DespatchDate database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' The filter is sent as DbType.DateTime and includes the time of day. If the
                ' column holds times, "=" with a date alone matches only rows at midnight, so
                ' use DespatchDateRangeSet to cover a whole day.
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both bounds go to SetDateRange in one call. Nothing here checks that fromDate is
            ' not after toDate, so reversed dates are passed on unchanged.
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.OrderTypeDescription database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property OrderTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "OrderTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderTypeDescription", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.CustomerRef database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property CustomerRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "CustomerRef", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerRef", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.GardeLinRequestId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property GardeLinRequestId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GardeLinRequestId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GardeLinRequestId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.GardeLinRequestId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property GardeLinRequestIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "GardeLinRequestId", DbType.Int32, value, arithOperator, "GardeLinRequestIds", "GardeLinRequestIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.CustomerCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.MarketCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property MarketCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "MarketCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MarketCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.TransportCompanyCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportCompanyCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.DeliveryAddressCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property DeliveryAddressCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "DeliveryAddressCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DeliveryAddressCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.MarketerCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "MarketerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MarketerCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.FacilityCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ContainerNumber database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ContainerNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ContainerNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ContainerNumber", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ContainerTypeCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ContainerTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ContainerTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ContainerTypeCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.SealNumber database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property SealNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SealNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SealNumber", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.TempRecorder database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property TempRecorder(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "TempRecorder", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TempRecorder", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PalletNumber database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PalletTypeCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletTypeCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.SourceFacility database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property SourceFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SourceFacility", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceFacility", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PackrunCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.StartDateTime database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "StartDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "StartDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' This works like DespatchDateRangeSet but on StartDateTime. There is no check on
            ' the order of the bounds here either.
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PackrunTypeDescription database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackrunTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunTypeDescription", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PlantingCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PlantingCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.GrowerCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property GrowerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GrowerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GrowerCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.SupplierCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.VarietyCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ProductLineCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ProductLineCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductLineCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductLineCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ProductCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PackedOnDate database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackedOnDate", "")
            End Get
            Set(ByVal value As String)
                ' PackedOnDate is filtered as AnsiString text, not as a date, and there is no
                ' range method for it. "<" and ">" therefore compare characters, so "2" sorts
                ' after "10". The value must match the view column's text form exactly.
                SetFilter(TABLE_NAME, "PackedOnDate", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.BestBeforeDate database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "BestBeforeDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' BestBeforeDate is a real DateTime filter, unlike PackedOnDate. It has a
                ' range method, BestBeforeDateRangeSet.
                SetFilter(TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub BestBeforeDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' No check on the order of the bounds is made here.
            SetDateRange(TABLE_NAME, "BestBeforeDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.Quantity database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Quantity is sent as Decimal. "=" therefore needs the exact stored value,
                ' including any fraction.
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.Weight database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Weight is a Decimal like Quantity. Use a comparison operator or two filters
                ' to match a band of weights.
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.CountUnitsAtPalletLevel database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "CountUnitsAtPalletLevel", False)
            End Get
            Set(ByVal value As Boolean)
                ' Filtering on a Boolean column means a caller setting False asks for rows
                ' where the flag is false. SetFilter is called with False the same as with
                ' True.
                SetFilter(TABLE_NAME, "CountUnitsAtPalletLevel", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.SendToGardeLinAsKg database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property SendToGardeLinAsKg(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "SendToGardeLinAsKg", False)
            End Get
            Set(ByVal value As Boolean)
                ' This is the same Boolean handling as CountUnitsAtPalletLevel.
                SetFilter(TABLE_NAME, "SendToGardeLinAsKg", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.DeletedDate database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' ListAsDataTable adds no condition on DeletedDate of its own. Restricting
                ' rows by deletion comes from this filter, DeletedDateRangeSet or the view.
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The same range handling applies as for the other date columns, with no check on
            ' bound order.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ShippingCompanyName database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ShippingCompanyName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ShippingCompanyName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ShippingCompanyName", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ShipmentTypeCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ShipmentTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ShipmentTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ShipmentTypeCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.LoadPortCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property LoadPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "LoadPortCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LoadPortCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.DestinationPortCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property DestinationPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "DestinationPortCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationPortCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.EstDepartureDate database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property EstDepartureDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "EstDepartureDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' EstDepartureDate keeps the "Est" spelling while the arrival column is
                ' EstimatedArrivalDate. Both names must match the view.
                SetFilter(TABLE_NAME, "EstDepartureDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EstDepartureDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' This works like the other range methods, with no check on bound order.
            SetDateRange(TABLE_NAME, "EstDepartureDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.EstimatedArrivalDate database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' This works like the other range methods, with no check on bound order.
            SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.VesselCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property VesselCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VesselCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VesselCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.VesselDescription database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property VesselDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VesselDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VesselDescription", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.Voyage database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property Voyage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "Voyage", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Voyage", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.GardeLinConnectionId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property GardeLinConnectionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GardeLinConnectionId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GardeLinConnectionId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.GardeLinConnectionId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property GardeLinConnectionIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' This targets the same GardeLinConnectionId column as the single-value
                ' property, under its own list names.
                SetFilter(TABLE_NAME, "GardeLinConnectionId", DbType.Int32, value, arithOperator, "GardeLinConnectionIds", "GardeLinConnectionIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PackerCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PackerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackerCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.HarvestDate database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HarvestDate", "")
            End Get
            Set(ByVal value As String)
                ' HarvestDate is also filtered as text, like PackedOnDate. Date comparisons or
                ' ranges on it compare strings, not dates.
                SetFilter(TABLE_NAME, "HarvestDate", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.CustomOrderNumber database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "CustomOrderNumber", "")
            End Get
            Set(ByVal value As String)
                ' ListAsDataTable selects CustomOrderNumber under its own name. With
                ' SendCustomOrderNumberAsBookingRef on, its value also comes back in the
                ' BookingRefNo column. This is the filter that matches
                ' that returned value.
                SetFilter(TABLE_NAME, "CustomOrderNumber", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ProductId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ProductId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' This targets the ProductId column with the names "ProductIds".
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PlantingId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PlantingId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' This targets the PlantingId column with the names "PlantingIds".
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PalletId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PalletId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' This targets the PalletId column with the names "PalletIds". Pallet numbers
                ' are a separate String column.
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PackrunId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PackrunId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' This targets the PackrunId column with the names "PackrunIds".
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.OriginalPalletNumber database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property OriginalPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "OriginalPalletNumber", "")
            End Get
            Set(ByVal value As String)
                ' This matches OriginalPalletNumber as text. PalletNumber and
                ' AlternatePalletNumber are separate columns with their own filters.
                SetFilter(TABLE_NAME, "OriginalPalletNumber", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.CurrencyCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "CurrencyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CurrencyCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PricePerUnit database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerUnit", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' PricePerUnit is a Decimal equality by default. Check against CurrencyCode
                ' when comparing values across rows.
                SetFilter(TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ExchangeRate database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "ExchangeRate", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' ExchangeRate is sent as Decimal, so "=" needs the exact stored rate.
                SetFilter(TABLE_NAME, "ExchangeRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.DocumentCutOff database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property DocumentCutOff(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DocumentCutOff", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DocumentCutOff", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DocumentCutOffRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' This works like the other range methods, with no check on bound order.
            SetDateRange(TABLE_NAME, "DocumentCutOff", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.WaybillNumber database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property WaybillNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "WaybillNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "WaybillNumber", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.CutOff database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property CutOff(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CutOff", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CutOff", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CutOffRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' This uses the CutOff column, which is separate from DocumentCutOff. There is no
            ' check on bound order.
            SetDateRange(TABLE_NAME, "CutOff", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ContainerReleaseNo database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ContainerReleaseNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ContainerReleaseNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ContainerReleaseNo", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.TemperatureSetting database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property TemperatureSetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "TemperatureSetting", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' TemperatureSetting is a Decimal and may hold fractions, unlike VentSetting,
                ' which is an Integer.
                SetFilter(TABLE_NAME, "TemperatureSetting", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.VentSetting database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property VentSetting(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VentSetting", 0)
            End Get
            Set(ByVal value As Integer)
                ' VentSetting is an Integer, so a fractional vent value cannot be set as a
                ' filter.
                SetFilter(TABLE_NAME, "VentSetting", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.BookingRefNo database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property BookingRefNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "BookingRefNo", "")
            End Get
            Set(ByVal value As String)
                ' This matches the view's BookingRefNo column, not the aliased value
                ' ListAsDataTable may return under that name. When
                ' SendCustomOrderNumberAsBookingRef is on, a caller filtering by the booking
                ' reference it received must set CustomOrderNumber instead.
                SetFilter(TABLE_NAME, "BookingRefNo", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.ExportPermitNumber database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property ExportPermitNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ExportPermitNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExportPermitNumber", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.HumiditySetting database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property HumiditySetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "HumiditySetting", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' HumiditySetting is sent as Decimal, like TemperatureSetting.
                SetFilter(TABLE_NAME, "HumiditySetting", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.TempRecorderSeperated database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property TempRecorderSeperated(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "TempRecorderSeperated", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TempRecorderSeperated", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.GardeLinRequestLineId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property GardeLinRequestLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GardeLinRequestLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GardeLinRequestLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.GardeLinRequestLineId database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property GardeLinRequestLineIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' This targets the GardeLinRequestLineId column with the names
                ' "GardeLinRequestLineIds". GardeLinRequestIds filters the parent request
                ' column instead.
                SetFilter(TABLE_NAME, "GardeLinRequestLineId", DbType.Int32, value, arithOperator, "GardeLinRequestLineIds", "GardeLinRequestLineIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PackingAttributeCode database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PackingAttributeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackingAttributeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackingAttributeCode", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PackrunTypeID database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The field is written "PackrunTypeID" to match the view, not the property
                ' name.
                SetFilter(TABLE_NAME, "PackrunTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.PackrunTypeID database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public WriteOnly Property PackrunTypeIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' The list form uses the same "PackrunTypeID" column spelling as the
                ' single-value property.
                SetFilter(TABLE_NAME, "PackrunTypeID", DbType.Int32, value, arithOperator, "PackrunTypeIds", "PackrunTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' Filter the vw_DespatchWebApiData queries against the vw_DespatchWebApiData.AlternatePalletNumber database field
        ''' </summary>
        ''' <value>The value to filter against</value>
        ''' <param name="arithOperator">The arithmetic operator to apply for matching records.  Defaults to equals.</param>
        ''' <remarks></remarks>
        Public Property AlternatePalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "AlternatePalletNumber", "")
            End Get
            Set(ByVal value As String)
                ' This matches AlternatePalletNumber as text. It is the last column in the
                ' SELECT.
                SetFilter(TABLE_NAME, "AlternatePalletNumber", DBType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' These constants name the columns of this view for DataTable access. Values follow the
    ''' column spelling, so DespatchId holds "DespatchID" and PackrunTypeId holds
    ''' "PackrunTypeID".
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' AvailableMarkets does not name a view column. It is left out of ToArray,
        ''' OpenRecordSelect and ListAsDataTableColumnIndex, so it must not be added to them.
        ''' </summary>
        Public Const AvailableMarkets As String = "AvailableMarkets"
        Public Const DespatchId As String = "DespatchID"
        Public Const OrderId As String = "OrderID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const OrderTypeDescription As String = "OrderTypeDescription"
        Public Const CustomerRef As String = "CustomerRef"
        Public Const GardeLinRequestId As String = "GardeLinRequestId"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const MarketCode As String = "MarketCode"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const DeliveryAddressCode As String = "DeliveryAddressCode"
        Public Const MarketerCode As String = "MarketerCode"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const ContainerNumber As String = "ContainerNumber"
        Public Const ContainerTypeCode As String = "ContainerTypeCode"
        Public Const SealNumber As String = "SealNumber"
        Public Const TempRecorder As String = "TempRecorder"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const SourceFacility As String = "SourceFacility"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const GrowerCode As String = "GrowerCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProductLineCode As String = "ProductLineCode"
        Public Const ProductCode As String = "ProductCode"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const Quantity As String = "Quantity"
        Public Const Weight As String = "Weight"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const SendToGardeLinAsKg As String = "SendToGardeLinAsKg"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const ShippingCompanyName As String = "ShippingCompanyName"
        Public Const ShipmentTypeCode As String = "ShipmentTypeCode"
        Public Const LoadPortCode As String = "LoadPortCode"
        Public Const DestinationPortCode As String = "DestinationPortCode"
        Public Const EstDepartureDate As String = "EstDepartureDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const VesselCode As String = "VesselCode"
        Public Const VesselDescription As String = "VesselDescription"
        Public Const Voyage As String = "Voyage"
        Public Const GardeLinConnectionId As String = "GardeLinConnectionId"
        Public Const PackerCode As String = "PackerCode"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const CustomOrderNumber As String = "CustomOrderNumber"
        Public Const ProductId As String = "ProductId"
        Public Const PlantingId As String = "PlantingId"
        Public Const PalletId As String = "PalletId"
        Public Const PackrunId As String = "PackrunId"
        Public Const OriginalPalletNumber As String = "OriginalPalletNumber"
        Public Const CurrencyCode As String = "CurrencyCode"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const ExchangeRate As String = "ExchangeRate"
        Public Const DocumentCutOff As String = "DocumentCutOff"
        Public Const WaybillNumber As String = "WaybillNumber"
        Public Const CutOff As String = "CutOff"
        Public Const ContainerReleaseNo As String = "ContainerReleaseNo"
        Public Const TemperatureSetting As String = "TemperatureSetting"
        Public Const VentSetting As String = "VentSetting"
        Public Const BookingRefNo As String = "BookingRefNo"
        Public Const ExportPermitNumber As String = "ExportPermitNumber"
        Public Const HumiditySetting As String = "HumiditySetting"
        Public Const TempRecorderSeperated As String = "TempRecorderSeperated"
        Public Const GardeLinRequestLineId As String = "GardeLinRequestLineId"
        Public Const PackingAttributeCode As String = "PackingAttributeCode"
        ''' <summary>
        ''' The value keeps the view's "ID" spelling, unlike the member name.
        ''' </summary>
        Public Const PackrunTypeId As String = "PackrunTypeID"
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"

        ''' <summary>
        ''' This statement selects CustomOrderNumber and BookingRefNo under their own names,
        ''' with no dependence on the SendCustomOrderNumberAsBookingRef setting. ListAsDataTable
        ''' builds its own query and does not use this one.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, OrderID, DespatchRef, DespatchDate, OrderTypeDescription, CustomerRef, GardeLinRequestId, CustomerCode, MarketCode, TransportCompanyCode, DeliveryAddressCode, MarketerCode, FacilityCode, ContainerNumber, ContainerTypeCode, SealNumber, TempRecorder, PalletNumber, PalletTypeCode, SourceFacility, PackrunCode, StartDateTime, PackrunTypeDescription, PlantingCode, GrowerCode, SupplierCode, VarietyCode, ProductLineCode, ProductCode, PackedOnDate, BestBeforeDate, Quantity, Weight, CountUnitsAtPalletLevel, SendToGardeLinAsKg, DeletedDate, ShippingCompanyName, ShipmentTypeCode, LoadPortCode, DestinationPortCode, EstDepartureDate, EstimatedArrivalDate, VesselCode, VesselDescription, Voyage, GardeLinConnectionId, PackerCode, HarvestDate, CustomOrderNumber, ProductId, PlantingId, PalletId, PackrunId, OriginalPalletNumber, CurrencyCode, PricePerUnit, ExchangeRate, DocumentCutOff, WaybillNumber, CutOff, ContainerReleaseNo, TemperatureSetting, VentSetting, BookingRefNo, ExportPermitNumber, HumiditySetting, TempRecorderSeperated, GardeLinRequestLineId, PackingAttributeCode, PackrunTypeID, AlternatePalletNumber " & _
                            "FROM dbo.vw_DespatchWebApiData"

        ''' <summary>
        ''' A new array is built on every call, so callers may change the result without
        ''' affecting later calls. The order matches OpenRecordSelect and
        ''' ListAsDataTableColumnIndex; AvailableMarkets is not included.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchId, _
                                          OrderId, _
                                          DespatchRef, _
                                          DespatchDate, _
                                          OrderTypeDescription, _
                                          CustomerRef, _
                                          GardeLinRequestId, _
                                          CustomerCode, _
                                          MarketCode, _
                                          TransportCompanyCode, _
                                          DeliveryAddressCode, _
                                          MarketerCode, _
                                          FacilityCode, _
                                          ContainerNumber, _
                                          ContainerTypeCode, _
                                          SealNumber, _
                                          TempRecorder, _
                                          PalletNumber, _
                                          PalletTypeCode, _
                                          SourceFacility, _
                                          PackrunCode, _
                                          StartDateTime, _
                                          PackrunTypeDescription, _
                                          PlantingCode, _
                                          GrowerCode, _
                                          SupplierCode, _
                                          VarietyCode, _
                                          ProductLineCode, _
                                          ProductCode, _
                                          PackedOnDate, _
                                          BestBeforeDate, _
                                          Quantity, _
                                          Weight, _
                                          CountUnitsAtPalletLevel, _
                                          SendToGardeLinAsKg, _
                                          DeletedDate, _
                                          ShippingCompanyName, _
                                          ShipmentTypeCode, _
                                          LoadPortCode, _
                                          DestinationPortCode, _
                                          EstDepartureDate, _
                                          EstimatedArrivalDate, _
                                          VesselCode, _
                                          VesselDescription, _
                                          Voyage, _
                                          GardeLinConnectionId, _
                                          PackerCode, _
                                          HarvestDate, _
                                          CustomOrderNumber, _
                                          ProductId, _
                                          PlantingId, _
                                          PalletId, _
                                          PackrunId, _
                                          OriginalPalletNumber, _
                                          CurrencyCode, _
                                          PricePerUnit, _
                                          ExchangeRate, _
                                          DocumentCutOff, _
                                          WaybillNumber, _
                                          CutOff, _
                                          ContainerReleaseNo, _
                                          TemperatureSetting, _
                                          VentSetting, _
                                          BookingRefNo, _
                                          ExportPermitNumber, _
                                          HumiditySetting, _
                                          TempRecorderSeperated, _
                                          GardeLinRequestLineId, _
                                          PackingAttributeCode, _
                                          PackrunTypeId, _
                                          AlternatePalletNumber}
        End Function
    End Class
    'Defines the column index numbers of the query when calling ListAsDataTable
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Members take values from 0 to 70 in the order of FieldNames.ToArray. For example,
        ''' DespatchId = 0, CustomOrderNumber = 48 and PackrunTypeId = 69. Inserting, removing
        ''' or moving a member shifts every later value.
        ''' </summary>
        DespatchId
        OrderId
        DespatchRef
        DespatchDate
        OrderTypeDescription
        CustomerRef
        GardeLinRequestId
        CustomerCode
        MarketCode
        TransportCompanyCode
        DeliveryAddressCode
        MarketerCode
        FacilityCode
        ContainerNumber
        ContainerTypeCode
        SealNumber
        TempRecorder
        PalletNumber
        PalletTypeCode
        SourceFacility
        PackrunCode
        StartDateTime
        PackrunTypeDescription
        PlantingCode
        GrowerCode
        SupplierCode
        VarietyCode
        ProductLineCode
        ProductCode
        PackedOnDate
        BestBeforeDate
        Quantity
        Weight
        CountUnitsAtPalletLevel
        SendToGardeLinAsKg
        DeletedDate
        ShippingCompanyName
        ShipmentTypeCode
        LoadPortCode
        DestinationPortCode
        EstDepartureDate
        EstimatedArrivalDate
        VesselCode
        VesselDescription
        Voyage
        GardeLinConnectionId
        PackerCode
        HarvestDate
        ''' <summary>
        ''' CustomOrderNumber holds position 48 here, matching its place in OpenRecordSelect.
        ''' </summary>
        CustomOrderNumber
        ProductId
        PlantingId
        PalletId
        PackrunId
        OriginalPalletNumber
        CurrencyCode
        PricePerUnit
        ExchangeRate
        DocumentCutOff
        WaybillNumber
        CutOff
        ContainerReleaseNo
        TemperatureSetting
        VentSetting
        BookingRefNo
        ExportPermitNumber
        HumiditySetting
        TempRecorderSeperated
        GardeLinRequestLineId
        PackingAttributeCode
        PackrunTypeId
        ''' <summary>
        ''' AlternatePalletNumber is the last member, at 70. Any column added after it in a
        ''' query has no member here.
        ''' </summary>
        AlternatePalletNumber
    End Enum
End Class
