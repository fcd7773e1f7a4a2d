' Reads rows from the dbo.vw_InwardsReceiptReport database view into a DataTable, optionally
' narrowed by filter arguments. A caller constructs the class with system arguments and a
' transaction, fills a nested FilterArguments object through typed per-column properties, and
' passes filter arguments to ListAsDataTable. ListAsDataTable turns them into WHERE text and hands
' it, with a fixed 95-column SELECT, to the Torvovia.Core.Data helpers. GetPropertysFieldName maps
' member names to view column names, and FieldNames and ListAsDataTableColumnIndex give the same
' columns as string constants and as zero-based positions. All these column lists share one order,
' so a change to the view has to be made in each of them.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Interfaces
''' <summary>
''' The class carries DataContract, but none of its members is marked DataMember, so a
''' DataContractSerializer writes none of its fields; the system arguments and the transaction exist
''' only in the live instance.
''' </summary>
<DataContract>
Public Class vw_InwardsReceiptReport
    ''' <summary>
    ''' System arguments stored by the constructor and passed unchanged to both CreateCommand and
    ''' ExecuteDataTable in ListAsDataTable; no other member of the class reads or writes this
    ''' field.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction stored by the constructor and passed alongside mSysArgs to CreateCommand and
    ''' ExecuteDataTable, so every query this instance runs is given the same transaction object it
    ''' was built with; being private and assigned only in the constructor, it cannot be swapped
    ''' later.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' The view name used by TableName and as the first argument of every FilterArguments getter,
    ''' setter and RangeSet call. The SQL strings spell the view out separately as
    ''' dbo.vw_InwardsReceiptReport, so renaming the view means changing this constant and both
    ''' SELECT strings.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InwardsReceiptReport"
    ''' <summary>
    ''' Maps a member's name to the view column it stands for, for use in filter expressions. Only
    ''' m.Name is read, so any MemberInfo with a listed name works whatever type declares it, and m
    ''' being Nothing fails on that first read. For example, a member named SupplierCode gives
    ''' "SupplierCode" and one named Tce gives "TCE". Names not listed, including the plural list
    ''' setters such as SupplierIds and the RangeSet methods, fall to Case Else and throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim name As String = m.Name
        ' The cases follow the column order of the SELECT and of ListAsDataTableColumnIndex. A
        ' view column added elsewhere but not here makes any filter expression that uses its
        ' member end in NotSupportedException rather than in a query.
        Select Case name
            Case "InwardsReceiptId"
                ' For almost every case the returned text equals the case label, so renaming a
                ' member means changing the label, while the returned string must keep the view's
                ' spelling.
                Return "InwardsReceiptId"
            Case "InwardsReceiptNumber"
                Return "InwardsReceiptNumber"
            Case "ReceiptedDate"
                Return "ReceiptedDate"
            Case "SupplierId"
                Return "SupplierId"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "SourceFacilityId"
                Return "SourceFacilityId"
            Case "SourceFacilityCode"
                Return "SourceFacilityCode"
            Case "SourceFacilityDescription"
                Return "SourceFacilityDescription"
            Case "DestinationFacilityId"
                Return "DestinationFacilityId"
            Case "DestinationFacilityCode"
                Return "DestinationFacilityCode"
            Case "DestinationFacilityDescription"
                Return "DestinationFacilityDescription"
            Case "PalletId"
                Return "PalletId"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "Packs"
                Return "Packs"
            Case "BatchId"
                Return "BatchId"
            Case "BatchCode"
                Return "BatchCode"
            Case "PlantingId"
                Return "PlantingId"
            Case "PlantingCode"
                Return "PlantingCode"
            Case "SupplierModuleId"
                Return "SupplierModuleId"
            Case "SupplierModuleCode"
                Return "SupplierModuleCode"
            Case "SupplierModuleDescription"
                Return "SupplierModuleDescription"
            Case "ProductId"
                Return "ProductId"
            Case "ProductCode"
                Return "ProductCode"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "ProduceId"
                Return "ProduceId"
            Case "ProduceCode"
                Return "ProduceCode"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "Weight"
                Return "Weight"
            Case "InwardsReceiptTypeId"
                Return "InwardsReceiptTypeId"
            Case "InwardsReceiptTypeDescription"
                Return "InwardsReceiptTypeDescription"
            Case "ReceiptedFromCode"
                Return "ReceiptedFromCode"
            Case "ReceiptedFromDescription"
                Return "ReceiptedFromDescription"
            Case "Truck"
                Return "Truck"
            Case "Driver"
                Return "Driver"
            Case "PalletTypeId"
                ' One of three cases where the result differs from the label: the member is
                ' PalletTypeId but the view column is PalletTypeID, the same spelling used by the
                ' SELECT list, the FilterArguments.PalletTypeId accessors and
                ' FieldNames.PalletTypeId.
                Return "PalletTypeID"
            Case "PalletTypeCode"
                Return "PalletTypeCode"
            Case "PalletTypeDescription"
                Return "PalletTypeDescription"
            Case "ExternalLoadNumber"
                Return "ExternalLoadNumber"
            Case "IntendedRunTypeCode"
                Return "IntendedRunTypeCode"
            Case "IntendedRunTypeDescription"
                Return "IntendedRunTypeDescription"
            Case "ExternalLoadRef"
                Return "ExternalLoadRef"
            Case "CustomerCode"
                Return "CustomerCode"
            Case "CustomerDescription"
                Return "CustomerDescription"
            Case "OutwardsOrderNumber"
                Return "OutwardsOrderNumber"
            Case "OutwardsPo"
                ' OutwardsPo maps to the column OutwardsPO; the FilterArguments.OutwardsPo
                ' accessors and FieldNames.OutwardsPo use that same capitalisation, so all of them
                ' have to change together.
                Return "OutwardsPO"
            Case "OrderDate"
                Return "OrderDate"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "PickRateId"
                Return "PickRateId"
            Case "PickRateCode"
                Return "PickRateCode"
            Case "PickRateDescription"
                Return "PickRateDescription"
            Case "PickRatePayrollCode"
                Return "PickRatePayrollCode"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "TransportCompanyId"
                Return "TransportCompanyId"
            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"
            Case "TransportCompanyCode"
                Return "TransportCompanyCode"
            Case "HarvestEventDate"
                Return "HarvestEventDate"
            Case "PickDateStart"
                Return "PickDateStart"
            Case "PickDateEnd"
                Return "PickDateEnd"
            Case "HarvestEventCode"
                Return "HarvestEventCode"
            Case "SeasonCode"
                Return "SeasonCode"
            Case "SeasonId"
                Return "SeasonId"
            Case "TransportCost"
                Return "TransportCost"
            Case "Voyage"
                Return "Voyage"
            Case "BookingRefNo"
                Return "BookingRefNo"
            Case "EstimatedDepartureDate"
                Return "EstimatedDepartureDate"
            Case "EstimatedArrivalDate"
                Return "EstimatedArrivalDate"
            Case "AvailableDate"
                Return "AvailableDate"
            Case "ContainerReleaseNo"
                Return "ContainerReleaseNo"
            Case "WaybillNumber"
                Return "WaybillNumber"
            Case "TemperatureSetting"
                Return "TemperatureSetting"
            Case "VentSetting"
                Return "VentSetting"
            Case "HumiditySetting"
                Return "HumiditySetting"
            Case "ContainerTypeCode"
                Return "ContainerTypeCode"
            Case "ContainerTypeDescription"
                Return "ContainerTypeDescription"
            Case "VesselCode"
                Return "VesselCode"
            Case "VesselDescription"
                Return "VesselDescription"
            Case "ShippingCompanyName"
                Return "ShippingCompanyName"
            Case "LoadPortCode"
                Return "LoadPortCode"
            Case "LoadPortDescription"
                Return "LoadPortDescription"
            Case "DestinationPortCode"
                Return "DestinationPortCode"
            Case "DestinationPortDescription"
                Return "DestinationPortDescription"
            Case "ShipmentTypeDescription"
                Return "ShipmentTypeDescription"
            Case "ShipmentTypeCode"
                Return "ShipmentTypeCode"
            Case "ContainerNumber"
                Return "ContainerNumber"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "Tce"
                ' Tce maps to the upper-case column TCE, the last of the three cases whose result
                ' differs from the member name.
                Return "TCE"
            Case "VarietyId"
                Return "VarietyId"
            Case "SeedBatchId"
                Return "SeedBatchId"
            Case "SubVarietyCode"
                Return "SubVarietyCode"
            Case "SubVarietyDescription"
                Return "SubVarietyDescription"
            Case "PickTypeCode"
                Return "PickTypeCode"
            Case "PickTypeDescription"
                Return "PickTypeDescription"
            Case "ReceiptPickTypeCode"
                Return "ReceiptPickTypeCode"
            Case "ReceiptPickTypeDescription"
                Return "ReceiptPickTypeDescription"
            ' Any other name, including an empty one, ends here; the message embeds the name, so
            ' the member that cannot be used can be identified from the exception text alone.
            Case Else
                Throw New NotSupportedException("Using the property '" & name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name rather than a fixed string, so an instance of this class gives
    ''' "vw_InwardsReceiptReport" and an instance of a derived class gives that class's own name; it
    ''' describes the type, never a row or filter.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Gives instance-level access to TABLE_NAME, so code holding an object can read the view name
    ''' without naming the class; it returns the same constant however the instance was constructed.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the report query and returns its result as a DataTable. The fixed SELECT text, the
    ''' WHERE text built from filterArgs, filterArgs itself and two empty ordering strings go to
    ''' CreateCommand along with the stored system arguments and transaction. The resulting command
    ''' is passed to ExecuteDataTable under the same two, and its table is returned. The SELECT
    ''' fixes the column order, and ListAsDataTableColumnIndex numbers that same order for callers.
    ''' mSysArgs and mdbTransaction are set only by the constructor, which this method relies on.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        ' Both ordering strings stay empty on every call, since nothing in this method assigns
        ' them, so CreateCommand always receives an empty sort column and an empty direction from
        ' here.
        Dim orderBy As String = String.Empty
        Dim direction As String = String.Empty
        ' The columns are qualified with the view name and listed in exactly the order of
        ' ListAsDataTableColumnIndex, 95 of them, from InwardsReceiptId at 0 to
        ' ReceiptPickTypeDescription at 94. The text stops at FROM with no WHERE, because the
        ' filter text is built separately and passed to CreateCommand. A new column needs an entry
        ' here and a matching enum value, FieldNames constant, GetPropertysFieldName case and
        ' filter property, at the same position, so the indexes stay aligned.
        Dim sqlStr As String = "SELECT " &
            " dbo.vw_InwardsReceiptReport.InwardsReceiptId" &
            ", dbo.vw_InwardsReceiptReport.InwardsReceiptNumber" &
            ", dbo.vw_InwardsReceiptReport.ReceiptedDate" &
            ", dbo.vw_InwardsReceiptReport.SupplierId" &
            ", dbo.vw_InwardsReceiptReport.SupplierCode" &
            ", dbo.vw_InwardsReceiptReport.SupplierDescription" &
            ", dbo.vw_InwardsReceiptReport.SourceFacilityId" &
            ", dbo.vw_InwardsReceiptReport.SourceFacilityCode" &
            ", dbo.vw_InwardsReceiptReport.SourceFacilityDescription" &
            ", dbo.vw_InwardsReceiptReport.DestinationFacilityId" &
            ", dbo.vw_InwardsReceiptReport.DestinationFacilityCode" &
            ", dbo.vw_InwardsReceiptReport.DestinationFacilityDescription" &
            ", dbo.vw_InwardsReceiptReport.PalletId" &
            ", dbo.vw_InwardsReceiptReport.PalletNumber" &
            ", dbo.vw_InwardsReceiptReport.Packs" &
            ", dbo.vw_InwardsReceiptReport.BatchId" &
            ", dbo.vw_InwardsReceiptReport.BatchCode" &
            ", dbo.vw_InwardsReceiptReport.PlantingId" &
            ", dbo.vw_InwardsReceiptReport.PlantingCode" &
            ", dbo.vw_InwardsReceiptReport.SupplierModuleId" &
            ", dbo.vw_InwardsReceiptReport.SupplierModuleCode" &
            ", dbo.vw_InwardsReceiptReport.SupplierModuleDescription" &
            ", dbo.vw_InwardsReceiptReport.ProductId" &
            ", dbo.vw_InwardsReceiptReport.ProductCode" &
            ", dbo.vw_InwardsReceiptReport.ProductDescription" &
            ", dbo.vw_InwardsReceiptReport.ProduceId" &
            ", dbo.vw_InwardsReceiptReport.ProduceCode" &
            ", dbo.vw_InwardsReceiptReport.ProduceDescription" &
            ", dbo.vw_InwardsReceiptReport.Weight" &
            ", dbo.vw_InwardsReceiptReport.InwardsReceiptTypeId" &
            ", dbo.vw_InwardsReceiptReport.InwardsReceiptTypeDescription" &
            ", dbo.vw_InwardsReceiptReport.ReceiptedFromCode" &
            ", dbo.vw_InwardsReceiptReport.ReceiptedFromDescription" &
            ", dbo.vw_InwardsReceiptReport.Truck" &
            ", dbo.vw_InwardsReceiptReport.Driver" &
            ", dbo.vw_InwardsReceiptReport.PalletTypeID" &
            ", dbo.vw_InwardsReceiptReport.PalletTypeCode" &
            ", dbo.vw_InwardsReceiptReport.PalletTypeDescription" &
            ", dbo.vw_InwardsReceiptReport.ExternalLoadNumber" &
            ", dbo.vw_InwardsReceiptReport.IntendedRunTypeCode" &
            ", dbo.vw_InwardsReceiptReport.IntendedRunTypeDescription" &
            ", dbo.vw_InwardsReceiptReport.ExternalLoadRef" &
            ", dbo.vw_InwardsReceiptReport.CustomerCode" &
            ", dbo.vw_InwardsReceiptReport.CustomerDescription" &
            ", dbo.vw_InwardsReceiptReport.OutwardsOrderNumber" &
            ", dbo.vw_InwardsReceiptReport.OutwardsPO" &
            ", dbo.vw_InwardsReceiptReport.OrderDate" &
            ", dbo.vw_InwardsReceiptReport.DespatchDate" &
            ", dbo.vw_InwardsReceiptReport.PickRateId" &
            ", dbo.vw_InwardsReceiptReport.PickRateCode" &
            ", dbo.vw_InwardsReceiptReport.PickRateDescription" &
            ", dbo.vw_InwardsReceiptReport.PickRatePayrollCode" &
            ", dbo.vw_InwardsReceiptReport.VarietyCode" &
            ", dbo.vw_InwardsReceiptReport.TransportCompanyId" &
            ", dbo.vw_InwardsReceiptReport.TransportCompanyDescription" &
            ", dbo.vw_InwardsReceiptReport.TransportCompanyCode" &
            ", dbo.vw_InwardsReceiptReport.HarvestEventDate" &
            ", dbo.vw_InwardsReceiptReport.PickDateStart" &
            ", dbo.vw_InwardsReceiptReport.PickDateEnd" &
            ", dbo.vw_InwardsReceiptReport.HarvestEventCode" &
            ", dbo.vw_InwardsReceiptReport.SeasonCode" &
            ", dbo.vw_InwardsReceiptReport.SeasonId" &
            ", dbo.vw_InwardsReceiptReport.TransportCost" &
            ", dbo.vw_InwardsReceiptReport.Voyage" &
            ", dbo.vw_InwardsReceiptReport.BookingRefNo" &
            ", dbo.vw_InwardsReceiptReport.EstimatedDepartureDate" &
            ", dbo.vw_InwardsReceiptReport.EstimatedArrivalDate" &
            ", dbo.vw_InwardsReceiptReport.AvailableDate" &
            ", dbo.vw_InwardsReceiptReport.ContainerReleaseNo" &
            ", dbo.vw_InwardsReceiptReport.WaybillNumber" &
            ", dbo.vw_InwardsReceiptReport.TemperatureSetting" &
            ", dbo.vw_InwardsReceiptReport.VentSetting" &
            ", dbo.vw_InwardsReceiptReport.HumiditySetting" &
            ", dbo.vw_InwardsReceiptReport.ContainerTypeCode" &
            ", dbo.vw_InwardsReceiptReport.ContainerTypeDescription" &
            ", dbo.vw_InwardsReceiptReport.VesselCode" &
            ", dbo.vw_InwardsReceiptReport.VesselDescription" &
            ", dbo.vw_InwardsReceiptReport.ShippingCompanyName" &
            ", dbo.vw_InwardsReceiptReport.LoadPortCode" &
            ", dbo.vw_InwardsReceiptReport.LoadPortDescription" &
            ", dbo.vw_InwardsReceiptReport.DestinationPortCode" &
            ", dbo.vw_InwardsReceiptReport.DestinationPortDescription" &
            ", dbo.vw_InwardsReceiptReport.ShipmentTypeDescription" &
            ", dbo.vw_InwardsReceiptReport.ShipmentTypeCode" &
            ", dbo.vw_InwardsReceiptReport.ContainerNumber" &
            ", dbo.vw_InwardsReceiptReport.CreatedDateTime" &
            ", dbo.vw_InwardsReceiptReport.TCE" &
            ", dbo.vw_InwardsReceiptReport.VarietyId" &
            ", dbo.vw_InwardsReceiptReport.SeedBatchId" &
            ", dbo.vw_InwardsReceiptReport.SubVarietyCode" &
            ", dbo.vw_InwardsReceiptReport.SubVarietyDescription" &
            ", dbo.vw_InwardsReceiptReport.PickTypeCode" &
            ", dbo.vw_InwardsReceiptReport.PickTypeDescription" &
            ", dbo.vw_InwardsReceiptReport.ReceiptPickTypeCode" &
            ", dbo.vw_InwardsReceiptReport.ReceiptPickTypeDescription" &
            " FROM dbo.vw_InwardsReceiptReport"

        ' Built before the Try block, so an exception raised while turning filterArgs into WHERE
        ' text reaches the caller with its own type and stack trace. Failures inside the Try are
        ' rewrapped below. filterArgs is still passed to CreateCommand afterwards, so the command
        ' builder receives both the derived text and the original arguments.
        Dim whereCriteria As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Declared outside the Using block so the table stays in scope after the command has been
        ' disposed and can be returned from within the Try.
        Dim dt As System.Data.DataTable
        Try
            ' The Using block disposes the command once ExecuteDataTable returns or throws. The
            ' command is built from the SELECT text, the WHERE text, the empty ordering strings
            ' and the stored system arguments and transaction.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlStr, whereCriteria, orderBy, direction)
                ' Runs under the same system arguments and transaction that were given to
                ' CreateCommand, so the command is built and executed in one context.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' Returned only after the Using block has ended; the DataTable is a separate object
            ' from the disposed command and is still usable by the caller.
            Return dt
        Catch ex As System.Exception
            ' Any exception from creating or executing the command is replaced by a new
            ' System.Exception carrying only the original message. The original type, stack trace
            ' and inner exception are not attached, so callers cannot catch a more specific
            ' database exception type from this method and have only the message text to go on.
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Typed filter builder for this view, derived from BaseFilterArguments. Each view column has a
    ''' property whose getter calls GetFilterValue and whose setter calls SetFilter, both keyed by
    ''' TABLE_NAME and the column name as spelled in the view. Integer, String, Decimal and DateTime
    ''' properties declare DbType Int32, AnsiString, Decimal and DateTime. Every Integer property
    ''' whose name ends in Id also has a write-only list variant, and every DateTime property has a
    ''' RangeSet method.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Only InwardsReceiptId carries these two attributes among the filter properties. The
        ''' DisplayName value is the literal text "False", a string rather than a Boolean, so
        ''' anything that reads the display name gets that text.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_InwardsReceiptReport", "InwardsReceiptId")>
        Public Overloads Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator entirely, so f.InwardsReceiptId(">") and
                ' f.InwardsReceiptId read the same value. The third argument, 0, is what every
                ' Integer getter here supplies, just as String getters supply "" and DateTime
                ' getters DateTime.MinValue.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                ' Column name, DbType.Int32, the assigned value and the operator go to SetFilter
                ' in one call; the column string must match the view's spelling in the SELECT
                ' list, because no mapping is applied in between.
                SetFilter(TABLE_NAME, "InwardsReceiptId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of the InwardsReceiptId filter. It targets the same column and
        ''' DbType as the single-value property but passes a List(Of Integer), and its operator also
        ''' defaults to "="; with no getter, the list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Unlike the single-value setter, this call adds two more arguments, both the text
                ' "InwardsReceiptIds". Every list setter in the class repeats its own plural
                ' property name in these two positions, so a new list property needs the same
                ' pattern.
                SetFilter(TABLE_NAME, "InwardsReceiptId", Global.System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        ''' <summary>
        ''' String columns are read through GetFilterValue(Of String) with "" as the supplied third
        ''' argument and are written with DbType.AnsiString.
        ''' </summary>
        Public Overloads Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(value As String)
                ' AnsiString is the ADO.NET DbType for non-Unicode character data. Every String
                ' property in this class declares it rather than DbType.String.
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime filters take the same optional operator, so f.ReceiptedDate("&gt;=") = someDay
        ''' passes "&gt;=" and that DateTime to SetFilter with DbType.DateTime.
        ''' </summary>
        Public Overloads Property ReceiptedDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is the third argument passed by every DateTime getter in this
                ' class, as 0 is for Integer getters.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "ReceiptedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "ReceiptedDate", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds on ReceiptedDate in one call through SetDateRange, rather than through
        ''' two operator-based assignments. This method does not compare fromDate with toDate; both
        ''' are passed on in the order given.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same pattern as InwardsReceiptId: Integer, DbType.Int32, and an operator that defaults
        ''' to "=". Setting f.SupplierId("&lt;&gt;") = 7 hands "&lt;&gt;" and 7 to SetFilter.
        ''' </summary>
        Public Overloads Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for the SupplierId column; its two extra SetFilter arguments are both
        ''' "SupplierIds", the property's own name.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", Global.System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        ''' <summary>
        ''' Code columns are strings here, filtered as AnsiString. HarvestEventCode further down is
        ''' the one Code property typed Integer.
        ''' </summary>
        Public Overloads Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The operator text is passed on untouched, so f.SupplierDescription("LIKE") = "%x%" hands
        ''' "LIKE" and the pattern to SetFilter. Whether that operator is accepted is decided
        ''' outside this class.
        ''' </summary>
        Public Overloads Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on the source facility column, sent as DbType.Int32 with the usual "="
        ''' default operator.
        ''' </summary>
        Public Overloads Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SourceFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SourceFacilityId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for SourceFacilityId, passing "SourceFacilityIds" twice after the operator,
        ''' like every other list setter.
        ''' </summary>
        Public WriteOnly Property SourceFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SourceFacilityId", Global.System.Data.DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the source facility's code; it is independent of SourceFacilityId, so
        ''' setting both adds two separate column filters.
        ''' </summary>
        Public Overloads Property SourceFacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SourceFacilityCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SourceFacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SourceFacilityDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Source and destination facilities are separate view columns with separate filters.
        ''' Setting SourceFacilityId leaves DestinationFacilityId untouched, and the reverse,
        ''' because each setter names only its own column.
        ''' </summary>
        Public Overloads Property DestinationFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DestinationFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DestinationFacilityId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for DestinationFacilityId; like the other list setters it is write-only and
        ''' repeats its plural name in the last two arguments.
        ''' </summary>
        Public WriteOnly Property DestinationFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "DestinationFacilityId", Global.System.Data.DbType.Int32, value, arithOperator, "DestinationFacilityIds", "DestinationFacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the destination facility code, declared as AnsiString like every String
        ''' property here.
        ''' </summary>
        Public Overloads Property DestinationFacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationFacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationFacilityCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DestinationFacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationFacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationFacilityDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on PalletId with DbType.Int32, read back with 0 as the supplied third
        ''' argument.
        ''' </summary>
        Public Overloads Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PalletId, targeting the same PalletId column as the single-value property.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", Global.System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' PalletNumber is text rather than an integer, so it compares as AnsiString and has no
        ''' list variant.
        ''' </summary>
        Public Overloads Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Packs is an Integer filter with no list property. List setters exist only for Integer
        ''' properties whose names end in Id, and Packs is one of the two Integer properties that do
        ''' not.
        ''' </summary>
        Public Overloads Property Packs(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Packs", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Packs", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on BatchId; BatchCode below filters the text code column separately.
        ''' </summary>
        Public Overloads Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BatchId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for BatchId, passing "BatchIds" twice after the operator.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "BatchId", Global.System.Data.DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        Public Overloads Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BatchCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BatchCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on PlantingId, following the same getter and setter pattern as the other
        ''' Id properties.
        ''' </summary>
        Public Overloads Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PlantingId; the list cannot be read back, because the property is
        ''' WriteOnly.
        ''' </summary>
        Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", Global.System.Data.DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Public Overloads Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PlantingCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on SupplierModuleId, separate from the SupplierId column above.
        ''' </summary>
        Public Overloads Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for SupplierModuleId, with "SupplierModuleIds" repeated in the last two
        ''' arguments.
        ''' </summary>
        Public WriteOnly Property SupplierModuleIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierModuleId", Global.System.Data.DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public Overloads Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductId and ProduceId further down are different columns whose names differ by one
        ''' letter. Each setter names its own column string, so the two filters never affect each
        ''' other.
        ''' </summary>
        Public Overloads Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for ProductId, targeting the ProductId column.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", Global.System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Overloads Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on ProduceId, distinct from ProductId above.
        ''' </summary>
        Public Overloads Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for ProduceId, with "ProduceIds" in the last two arguments.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", Global.System.Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Overloads Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter declared as DbType.Decimal. For example, f.Weight("&gt;=") = 500D passes
        ''' "&gt;=" and 500 to SetFilter. The getter's third argument is the Integer literal 0,
        ''' which widens to Decimal for GetFilterValue(Of Decimal).
        ''' </summary>
        Public Overloads Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Weight", Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on InwardsReceiptTypeId; among the receipt-type columns, the SELECT has
        ''' only this Id and a description, with no type code.
        ''' </summary>
        Public Overloads Property InwardsReceiptTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptTypeId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for InwardsReceiptTypeId, passing "InwardsReceiptTypeIds" twice.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptTypeId", Global.System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptTypeIds", "InwardsReceiptTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the receipt type's description, the only other receipt-type column in the
        ''' view's SELECT list.
        ''' </summary>
        Public Overloads Property InwardsReceiptTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptTypeDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on ReceiptedFromCode, declared as AnsiString like every String property
        ''' here.
        ''' </summary>
        Public Overloads Property ReceiptedFromCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptedFromCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ReceiptedFromCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ReceiptedFromDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptedFromDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ReceiptedFromDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Truck and Driver are plain text columns, filtered like any other String property, with
        ''' "" supplied to their getters.
        ''' </summary>
        Public Overloads Property Truck(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Truck", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Truck", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Driver(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Driver", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Driver", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property name ends in Id, but the column string passed to both GetFilterValue and
        ''' SetFilter is "PalletTypeID". This is the view's spelling, the same one returned by
        ''' GetPropertysFieldName and held by FieldNames.PalletTypeId.
        ''' </summary>
        Public Overloads Property PalletTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeID", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The list variant also targets "PalletTypeID", while its two extra arguments use the
        ''' property's own spelling, "PalletTypeIds".
        ''' </summary>
        Public WriteOnly Property PalletTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletTypeID", Global.System.Data.DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Overloads Property PalletTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletTypeCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PalletTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletTypeDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ExternalLoadNumber and ExternalLoadRef further down are two separate text columns, each
        ''' with its own filter.
        ''' </summary>
        Public Overloads Property ExternalLoadNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExternalLoadNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ExternalLoadNumber", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on IntendedRunTypeCode; the description column has its own property below.
        ''' </summary>
        Public Overloads Property IntendedRunTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "IntendedRunTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "IntendedRunTypeCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property IntendedRunTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "IntendedRunTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "IntendedRunTypeDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ExternalLoadRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExternalLoadRef", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ExternalLoadRef", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on CustomerCode; the view exposes customer code and description but no
        ''' customer Id, so there is no Integer or list filter for customers.
        ''' </summary>
        Public Overloads Property CustomerCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomerCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property CustomerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the outwards order number, separate from the OutwardsPO column below.
        ''' </summary>
        Public Overloads Property OutwardsOrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OutwardsOrderNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OutwardsOrderNumber", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column string is "OutwardsPO" in both accessors, the view's capitalisation, while
        ''' the property keeps the name OutwardsPo.
        ''' </summary>
        Public Overloads Property OutwardsPo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OutwardsPO", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OutwardsPO", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime filter on OrderDate, with DbType.DateTime and DateTime.MinValue supplied to the
        ''' getter.
        ''' </summary>
        Public Overloads Property OrderDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "OrderDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "OrderDate", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds on OrderDate in one SetDateRange call; the two dates are passed on in
        ''' the order given.
        ''' </summary>
        Public Sub OrderDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' DateTime filter on DespatchDate; its range method follows directly.
        ''' </summary>
        Public Overloads Property DespatchDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DespatchDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DespatchDate", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for DespatchDate, keyed by the same column name as the property above.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Integer filter on PickRateId; PickRateCode, PickRateDescription and PickRatePayrollCode
        ''' below are separate text columns.
        ''' </summary>
        Public Overloads Property PickRateId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickRateId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PickRateId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PickRateId, passing "PickRateIds" twice.
        ''' </summary>
        Public WriteOnly Property PickRateIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PickRateId", Global.System.Data.DbType.Int32, value, arithOperator, "PickRateIds", "PickRateIds")
            End Set
        End Property

        Public Overloads Property PickRateCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickRateCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickRateCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PickRateDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickRateDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickRateDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The payroll code is a text column distinct from PickRateCode, so filtering on one does
        ''' not constrain the other.
        ''' </summary>
        Public Overloads Property PickRatePayrollCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickRatePayrollCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickRatePayrollCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on VarietyCode; the numeric VarietyId filter appears near the end, following
        ''' the view's column order.
        ''' </summary>
        Public Overloads Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on TransportCompanyId, with a list variant below.
        ''' </summary>
        Public Overloads Property TransportCompanyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TransportCompanyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TransportCompanyId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for TransportCompanyId, passing "TransportCompanyIds" twice.
        ''' </summary>
        Public WriteOnly Property TransportCompanyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "TransportCompanyId", Global.System.Data.DbType.Int32, value, arithOperator, "TransportCompanyIds", "TransportCompanyIds")
            End Set
        End Property

        ''' <summary>
        ''' The description property comes before the code property here because the view lists
        ''' TransportCompanyDescription first; every column list in the file keeps that order.
        ''' </summary>
        Public Overloads Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TransportCompanyDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property TransportCompanyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TransportCompanyCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime filter on HarvestEventDate, paired with a RangeSet method like every DateTime
        ''' property in the class.
        ''' </summary>
        Public Overloads Property HarvestEventDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestEventDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "HarvestEventDate", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for HarvestEventDate, passing both dates to SetDateRange in the order given.
        ''' </summary>
        Public Sub HarvestEventDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestEventDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' PickDateStart and PickDateEnd are separate columns, each with its own filters.
        ''' </summary>
        Public Overloads Property PickDateStart(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "PickDateStart", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "PickDateStart", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Bounds only the PickDateStart column; it puts no condition on PickDateEnd.
        ''' </summary>
        Public Sub PickDateStartRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "PickDateStart", fromDate, toDate)
        End Sub
        Public Overloads Property PickDateEnd(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "PickDateEnd", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "PickDateEnd", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Bounds only the PickDateEnd column, independently of any range set on PickDateStart.
        ''' </summary>
        Public Sub PickDateEndRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "PickDateEnd", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Unlike every other Code property in this class, HarvestEventCode is typed Integer and
        ''' sent as DbType.Int32, so it takes numbers rather than text. It has no list variant,
        ''' because its name does not end in Id.
        ''' </summary>
        Public Overloads Property HarvestEventCode(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HarvestEventCode", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HarvestEventCode", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on SeasonCode; SeasonId follows as the numeric filter with a list variant.
        ''' </summary>
        Public Overloads Property SeasonCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SeasonCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SeasonCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on SeasonId, read back with 0 as the supplied third argument.
        ''' </summary>
        Public Overloads Property SeasonId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SeasonId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SeasonId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for SeasonId, passing "SeasonIds" twice after the operator.
        ''' </summary>
        Public WriteOnly Property SeasonIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SeasonId", Global.System.Data.DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on TransportCost, sent as DbType.Decimal; the operator defaults to "=",
        ''' so a range needs two assignments or a comparison operator.
        ''' </summary>
        Public Overloads Property TransportCost(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TransportCost", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TransportCost", Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Voyage and BookingRefNo further down are plain text filters declared as AnsiString.
        ''' </summary>
        Public Overloads Property Voyage(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Voyage", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Voyage", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property BookingRefNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BookingRefNo", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BookingRefNo", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime filter on EstimatedDepartureDate; the estimated arrival and available dates
        ''' below follow the same pattern.
        ''' </summary>
        Public Overloads Property EstimatedDepartureDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "EstimatedDepartureDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "EstimatedDepartureDate", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for EstimatedDepartureDate, passing both dates to SetDateRange unchanged.
        ''' </summary>
        Public Sub EstimatedDepartureDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "EstimatedDepartureDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' DateTime filter on EstimatedArrivalDate, independent of the departure date filter.
        ''' </summary>
        Public Overloads Property EstimatedArrivalDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "EstimatedArrivalDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "EstimatedArrivalDate", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for EstimatedArrivalDate; it bounds only the arrival column.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' DateTime filter on AvailableDate, with DateTime.MinValue supplied to the getter.
        ''' </summary>
        Public Overloads Property AvailableDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "AvailableDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "AvailableDate", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for AvailableDate, keyed by the same column string as the property.
        ''' </summary>
        Public Sub AvailableDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "AvailableDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Text filter on the container release number, separate from ContainerNumber further down.
        ''' </summary>
        Public Overloads Property ContainerReleaseNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ContainerReleaseNo", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ContainerReleaseNo", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on WaybillNumber, declared as AnsiString.
        ''' </summary>
        Public Overloads Property WaybillNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "WaybillNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "WaybillNumber", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The temperature, vent and humidity settings are all Decimal filters, so fractional
        ''' values such as 2.5D can be compared with operators like "&lt;" through the optional
        ''' argument.
        ''' </summary>
        Public Overloads Property TemperatureSetting(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TemperatureSetting", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TemperatureSetting", Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on VentSetting, declared and read like TemperatureSetting.
        ''' </summary>
        Public Overloads Property VentSetting(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "VentSetting", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "VentSetting", Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on HumiditySetting, the last of the three container settings.
        ''' </summary>
        Public Overloads Property HumiditySetting(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "HumiditySetting", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "HumiditySetting", Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on ContainerTypeCode; the description has its own property next.
        ''' </summary>
        Public Overloads Property ContainerTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ContainerTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ContainerTypeCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ContainerTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ContainerTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ContainerTypeDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on VesselCode; the view exposes vessel code and description but no vessel
        ''' Id.
        ''' </summary>
        Public Overloads Property VesselCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VesselCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VesselCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VesselDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VesselDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VesselDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Only the shipping company's name is exposed, so this is the single filter for that
        ''' company.
        ''' </summary>
        Public Overloads Property ShippingCompanyName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShippingCompanyName", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ShippingCompanyName", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Load port and destination port below are separate pairs of code and description columns.
        ''' </summary>
        Public Overloads Property LoadPortCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LoadPortCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LoadPortCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property LoadPortDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LoadPortDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LoadPortDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on DestinationPortCode, unrelated to the destination facility filters above.
        ''' </summary>
        Public Overloads Property DestinationPortCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationPortCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationPortCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DestinationPortDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationPortDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationPortDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' As with the transport company, the description property precedes the code property,
        ''' following the view's column order.
        ''' </summary>
        Public Overloads Property ShipmentTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShipmentTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ShipmentTypeDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ShipmentTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShipmentTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ShipmentTypeCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on ContainerNumber, distinct from ContainerReleaseNo.
        ''' </summary>
        Public Overloads Property ContainerNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ContainerNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ContainerNumber", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime filter on CreatedDateTime, with its own RangeSet method.
        ''' </summary>
        Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for CreatedDateTime; both bounds are passed to SetDateRange in the order
        ''' given.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Property Tce maps to the column "TCE" in both accessors; it is Decimal and declared as
        ''' DbType.Decimal.
        ''' </summary>
        Public Overloads Property Tce(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TCE", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TCE", Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on VarietyId, separate from the VarietyCode text filter earlier.
        ''' </summary>
        Public Overloads Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for VarietyId, passing "VarietyIds" twice.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", Global.System.Data.DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on SeedBatchId, a column separate from BatchId.
        ''' </summary>
        Public Overloads Property SeedBatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SeedBatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SeedBatchId", Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for SeedBatchId, the last list setter in the class.
        ''' </summary>
        Public WriteOnly Property SeedBatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SeedBatchId", Global.System.Data.DbType.Int32, value, arithOperator, "SeedBatchIds", "SeedBatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on SubVarietyCode; the description follows.
        ''' </summary>
        Public Overloads Property SubVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubVarietyCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SubVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PickTypeCode and ReceiptPickTypeCode below are different columns, so filtering one
        ''' leaves the other unconstrained.
        ''' </summary>
        Public Overloads Property PickTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PickTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on ReceiptPickTypeCode, independent of PickTypeCode.
        ''' </summary>
        Public Overloads Property ReceiptPickTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptPickTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ReceiptPickTypeCode", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The last filter property, matching the final column of the SELECT, at index 94 of
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Overloads Property ReceiptPickTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptPickTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ReceiptPickTypeDescription", Global.System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' String constants naming each view column, so other code can refer to columns without
    ''' literals. Constant names follow the property spelling while values follow the view, which is
    ''' why PalletTypeId, OutwardsPo and Tce hold "PalletTypeID", "OutwardsPO" and "TCE".
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' The constants are declared in the order of ListAsDataTableColumnIndex, and ToArray lists
        ''' them in that same order.
        ''' </summary>
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const SourceFacilityCode As String = "SourceFacilityCode"
        Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
        Public Const DestinationFacilityId As String = "DestinationFacilityId"
        Public Const DestinationFacilityCode As String = "DestinationFacilityCode"
        Public Const DestinationFacilityDescription As String = "DestinationFacilityDescription"
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const Packs As String = "Packs"
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const Weight As String = "Weight"
        Public Const InwardsReceiptTypeId As String = "InwardsReceiptTypeId"
        Public Const InwardsReceiptTypeDescription As String = "InwardsReceiptTypeDescription"
        Public Const ReceiptedFromCode As String = "ReceiptedFromCode"
        Public Const ReceiptedFromDescription As String = "ReceiptedFromDescription"
        Public Const Truck As String = "Truck"
        Public Const Driver As String = "Driver"
        ''' <summary>
        ''' The value keeps the view's spelling PalletTypeID, so code comparing it against the
        ''' member name PalletTypeId finds a difference in one letter's case.
        ''' </summary>
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const IntendedRunTypeCode As String = "IntendedRunTypeCode"
        Public Const IntendedRunTypeDescription As String = "IntendedRunTypeDescription"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const OutwardsOrderNumber As String = "OutwardsOrderNumber"
        ''' <summary>
        ''' The value OutwardsPO matches the column string used by the OutwardsPo filter accessors.
        ''' </summary>
        Public Const OutwardsPo As String = "OutwardsPO"
        Public Const OrderDate As String = "OrderDate"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const PickRateId As String = "PickRateId"
        Public Const PickRateCode As String = "PickRateCode"
        Public Const PickRateDescription As String = "PickRateDescription"
        Public Const PickRatePayrollCode As String = "PickRatePayrollCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const HarvestEventDate As String = "HarvestEventDate"
        Public Const PickDateStart As String = "PickDateStart"
        Public Const PickDateEnd As String = "PickDateEnd"
        ''' <summary>
        ''' The name says Code, but the matching filter property is Integer; this constant only
        ''' names the column and carries no type.
        ''' </summary>
        Public Const HarvestEventCode As String = "HarvestEventCode"
        Public Const SeasonCode As String = "SeasonCode"
        Public Const SeasonId As String = "SeasonId"
        Public Const TransportCost As String = "TransportCost"
        Public Const Voyage As String = "Voyage"
        Public Const BookingRefNo As String = "BookingRefNo"
        Public Const EstimatedDepartureDate As String = "EstimatedDepartureDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const AvailableDate As String = "AvailableDate"
        Public Const ContainerReleaseNo As String = "ContainerReleaseNo"
        Public Const WaybillNumber As String = "WaybillNumber"
        Public Const TemperatureSetting As String = "TemperatureSetting"
        Public Const VentSetting As String = "VentSetting"
        Public Const HumiditySetting As String = "HumiditySetting"
        Public Const ContainerTypeCode As String = "ContainerTypeCode"
        Public Const ContainerTypeDescription As String = "ContainerTypeDescription"
        Public Const VesselCode As String = "VesselCode"
        Public Const VesselDescription As String = "VesselDescription"
        Public Const ShippingCompanyName As String = "ShippingCompanyName"
        Public Const LoadPortCode As String = "LoadPortCode"
        Public Const LoadPortDescription As String = "LoadPortDescription"
        Public Const DestinationPortCode As String = "DestinationPortCode"
        Public Const DestinationPortDescription As String = "DestinationPortDescription"
        Public Const ShipmentTypeDescription As String = "ShipmentTypeDescription"
        Public Const ShipmentTypeCode As String = "ShipmentTypeCode"
        Public Const ContainerNumber As String = "ContainerNumber"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        ''' <summary>
        ''' The value TCE is the upper-case column name, matching GetPropertysFieldName's result for
        ''' Tce.
        ''' </summary>
        Public Const Tce As String = "TCE"
        Public Const VarietyId As String = "VarietyId"
        Public Const SeedBatchId As String = "SeedBatchId"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const PickTypeCode As String = "PickTypeCode"
        Public Const PickTypeDescription As String = "PickTypeDescription"
        Public Const ReceiptPickTypeCode As String = "ReceiptPickTypeCode"
        Public Const ReceiptPickTypeDescription As String = "ReceiptPickTypeDescription"

        ''' <summary>
        ''' A SELECT over the same 95 columns, in the same order as in ListAsDataTable, but with
        ''' bare column names instead of view-qualified ones and no WHERE clause. Only its FROM
        ''' clause carries the dbo schema prefix, and as a constant it never varies at run time.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
        " InwardsReceiptId" &
        ", InwardsReceiptNumber" &
        ", ReceiptedDate" &
        ", SupplierId" &
        ", SupplierCode" &
        ", SupplierDescription" &
        ", SourceFacilityId" &
        ", SourceFacilityCode" &
        ", SourceFacilityDescription" &
        ", DestinationFacilityId" &
        ", DestinationFacilityCode" &
        ", DestinationFacilityDescription" &
        ", PalletId" &
        ", PalletNumber" &
        ", Packs" &
        ", BatchId" &
        ", BatchCode" &
        ", PlantingId" &
        ", PlantingCode" &
        ", SupplierModuleId" &
        ", SupplierModuleCode" &
        ", SupplierModuleDescription" &
        ", ProductId" &
        ", ProductCode" &
        ", ProductDescription" &
        ", ProduceId" &
        ", ProduceCode" &
        ", ProduceDescription" &
        ", Weight" &
        ", InwardsReceiptTypeId" &
        ", InwardsReceiptTypeDescription" &
        ", ReceiptedFromCode" &
        ", ReceiptedFromDescription" &
        ", Truck" &
        ", Driver" &
        ", PalletTypeID" &
        ", PalletTypeCode" &
        ", PalletTypeDescription" &
        ", ExternalLoadNumber" &
        ", IntendedRunTypeCode" &
        ", IntendedRunTypeDescription" &
        ", ExternalLoadRef" &
        ", CustomerCode" &
        ", CustomerDescription" &
        ", OutwardsOrderNumber" &
        ", OutwardsPO" &
        ", OrderDate" &
        ", DespatchDate" &
        ", PickRateId" &
        ", PickRateCode" &
        ", PickRateDescription" &
        ", PickRatePayrollCode" &
        ", VarietyCode" &
        ", TransportCompanyId" &
        ", TransportCompanyDescription" &
        ", TransportCompanyCode" &
        ", HarvestEventDate" &
        ", PickDateStart" &
        ", PickDateEnd" &
        ", HarvestEventCode" &
        ", SeasonCode" &
        ", SeasonId" &
        ", TransportCost" &
        ", Voyage" &
        ", BookingRefNo" &
        ", EstimatedDepartureDate" &
        ", EstimatedArrivalDate" &
        ", AvailableDate" &
        ", ContainerReleaseNo" &
        ", WaybillNumber" &
        ", TemperatureSetting" &
        ", VentSetting" &
        ", HumiditySetting" &
        ", ContainerTypeCode" &
        ", ContainerTypeDescription" &
        ", VesselCode" &
        ", VesselDescription" &
        ", ShippingCompanyName" &
        ", LoadPortCode" &
        ", LoadPortDescription" &
        ", DestinationPortCode" &
        ", DestinationPortDescription" &
        ", ShipmentTypeDescription" &
        ", ShipmentTypeCode" &
        ", ContainerNumber" &
        ", CreatedDateTime" &
        ", TCE" &
        ", VarietyId" &
        ", SeedBatchId" &
        ", SubVarietyCode" &
        ", SubVarietyDescription" &
        ", PickTypeCode" &
        ", PickTypeDescription" &
        ", ReceiptPickTypeCode" &
        ", ReceiptPickTypeDescription" &
        " FROM dbo.vw_InwardsReceiptReport"

        ''' <summary>
        ''' Returns a new array on every call, so callers can modify or sort the result without
        ''' affecting later calls. Positions equal ListAsDataTableColumnIndex values: element 28 is
        ''' "Weight" and element 35 is "PalletTypeID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The array has 95 elements, one per constant above, excluding OpenRecordSelect, which
            ' is a query rather than a column name.
            Return New String() {InwardsReceiptId, InwardsReceiptNumber, ReceiptedDate, SupplierId, SupplierCode, SupplierDescription, SourceFacilityId, SourceFacilityCode, SourceFacilityDescription, DestinationFacilityId, DestinationFacilityCode, DestinationFacilityDescription, PalletId, PalletNumber, Packs, BatchId, BatchCode, PlantingId, PlantingCode, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, ProductId, ProductCode, ProductDescription, ProduceId, ProduceCode, ProduceDescription, Weight, InwardsReceiptTypeId, InwardsReceiptTypeDescription, ReceiptedFromCode, ReceiptedFromDescription, Truck, Driver, PalletTypeId, PalletTypeCode, PalletTypeDescription, ExternalLoadNumber, IntendedRunTypeCode, IntendedRunTypeDescription, ExternalLoadRef, CustomerCode, CustomerDescription, OutwardsOrderNumber, OutwardsPo, OrderDate, DespatchDate, PickRateId, PickRateCode, PickRateDescription, PickRatePayrollCode, VarietyCode, TransportCompanyId, TransportCompanyDescription, TransportCompanyCode, HarvestEventDate, PickDateStart, PickDateEnd, HarvestEventCode, SeasonCode, SeasonId, TransportCost, Voyage, BookingRefNo, EstimatedDepartureDate, EstimatedArrivalDate, AvailableDate, ContainerReleaseNo, WaybillNumber, TemperatureSetting, VentSetting, HumiditySetting, ContainerTypeCode, ContainerTypeDescription, VesselCode, VesselDescription, ShippingCompanyName, LoadPortCode, LoadPortDescription, DestinationPortCode, DestinationPortDescription, ShipmentTypeDescription, ShipmentTypeCode, ContainerNumber, CreatedDateTime, Tce, VarietyId, SeedBatchId, SubVarietyCode, SubVarietyDescription, PickTypeCode, PickTypeDescription, ReceiptPickTypeCode, ReceiptPickTypeDescription}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's SELECT, so
    ''' row(ListAsDataTableColumnIndex.SupplierCode) reads column 4. The values are explicit, so
    ''' reordering enum members does not change their numbers, but reordering the SELECT would leave
    ''' these numbers pointing at different columns.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Numbering starts at 0 to match zero-based column ordinals of a DataTable.
        ''' </summary>
        InwardsReceiptId = 0
        InwardsReceiptNumber = 1
        ReceiptedDate = 2
        SupplierId = 3
        SupplierCode = 4
        SupplierDescription = 5
        SourceFacilityId = 6
        SourceFacilityCode = 7
        SourceFacilityDescription = 8
        DestinationFacilityId = 9
        DestinationFacilityCode = 10
        DestinationFacilityDescription = 11
        PalletId = 12
        PalletNumber = 13
        Packs = 14
        BatchId = 15
        BatchCode = 16
        PlantingId = 17
        PlantingCode = 18
        SupplierModuleId = 19
        SupplierModuleCode = 20
        SupplierModuleDescription = 21
        ProductId = 22
        ProductCode = 23
        ProductDescription = 24
        ProduceId = 25
        ProduceCode = 26
        ProduceDescription = 27
        ''' <summary>
        ''' Weight sits at 28, the same position it has in the SELECT list and in ToArray.
        ''' </summary>
        Weight = 28
        InwardsReceiptTypeId = 29
        InwardsReceiptTypeDescription = 30
        ReceiptedFromCode = 31
        ReceiptedFromDescription = 32
        Truck = 33
        Driver = 34
        ''' <summary>
        ''' The member is PalletTypeId, while the column at position 35 is spelled PalletTypeID in
        ''' the SELECT.
        ''' </summary>
        PalletTypeId = 35
        PalletTypeCode = 36
        PalletTypeDescription = 37
        ExternalLoadNumber = 38
        IntendedRunTypeCode = 39
        IntendedRunTypeDescription = 40
        ExternalLoadRef = 41
        CustomerCode = 42
        CustomerDescription = 43
        OutwardsOrderNumber = 44
        OutwardsPo = 45
        OrderDate = 46
        DespatchDate = 47
        PickRateId = 48
        PickRateCode = 49
        PickRateDescription = 50
        PickRatePayrollCode = 51
        VarietyCode = 52
        TransportCompanyId = 53
        TransportCompanyDescription = 54
        TransportCompanyCode = 55
        HarvestEventDate = 56
        PickDateStart = 57
        PickDateEnd = 58
        ''' <summary>
        ''' HarvestEventCode is at 59 and holds an Integer-typed column, unlike the neighbouring
        ''' code columns.
        ''' </summary>
        HarvestEventCode = 59
        SeasonCode = 60
        SeasonId = 61
        TransportCost = 62
        Voyage = 63
        BookingRefNo = 64
        EstimatedDepartureDate = 65
        EstimatedArrivalDate = 66
        AvailableDate = 67
        ContainerReleaseNo = 68
        WaybillNumber = 69
        TemperatureSetting = 70
        VentSetting = 71
        HumiditySetting = 72
        ContainerTypeCode = 73
        ContainerTypeDescription = 74
        VesselCode = 75
        VesselDescription = 76
        ShippingCompanyName = 77
        LoadPortCode = 78
        LoadPortDescription = 79
        DestinationPortCode = 80
        DestinationPortDescription = 81
        ShipmentTypeDescription = 82
        ShipmentTypeCode = 83
        ContainerNumber = 84
        CreatedDateTime = 85
        ''' <summary>
        ''' Tce at 86 is the column the SELECT spells TCE.
        ''' </summary>
        Tce = 86
        VarietyId = 87
        SeedBatchId = 88
        SubVarietyCode = 89
        SubVarietyDescription = 90
        PickTypeCode = 91
        PickTypeDescription = 92
        ReceiptPickTypeCode = 93
        ''' <summary>
        ''' The highest value, 94, means the SELECT returns 95 columns in all; a column appended to
        ''' the view and to every list would take 95.
        ''' </summary>
        ReceiptPickTypeDescription = 94
    End Enum

    ''' <summary>
    ''' Stores both arguments for ListAsDataTable without checking them. It is the only constructor,
    ''' and both fields are private and assigned only here, so an instance keeps the same system
    ''' arguments and transaction for its whole life.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Global.System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
