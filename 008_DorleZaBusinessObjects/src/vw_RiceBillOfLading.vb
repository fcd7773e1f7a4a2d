' Reads rows from the database view vw_RiceBillOfLading into a DataTable, with optional filtering
' on any of its 43 columns. A caller builds a nested FilterArguments object whose properties
' record one condition per column, then passes it to ListAsDataTable. ListAsDataTable turns the
' conditions into a where clause, builds a command on the connection and transaction supplied to
' the constructor, and executes it. GetPropertysFieldName, FilterArguments, FieldNames and
' ListAsDataTableColumnIndex each list the same 43 fields in the same order, so adding or renaming
' a column means editing all four together with the select text.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' Holds only the system arguments and the caller's transaction. Every query runs inside that
''' transaction, so one instance should not be used after the caller commits or rolls it back.
''' </summary>
<DataContract()>
Public Class vw_RiceBillOfLading
    ' interface to system arguments for the connection string ONLY
    Private mSysArgs As ISystemArguments
    ' thread running this process (for transaction)
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' The key under which FilterArguments stores each condition, and the value returned by
    ''' TableName. The select text in ListAsDataTable and FieldNames.OpenRecordSelect spells out
    ''' dbo.vw_RiceBillOfLading itself, so changing this constant alone does not change which view
    ''' is queried.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RiceBillOfLading"

    ''' <summary>
    ''' Maps a property's member name to the real column name by matching m.Name against a fixed
    ''' list. Only the name is read; the member's declaring type and kind are ignored, so a
    ''' FilterArguments property and a FieldNames constant with the same name give the same result.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' Most cases return the name unchanged, but the casing differs for four of them:
            ' DespatchId gives "DespatchID", PoNumber gives "PONumber", and the two Usda names
            ' give upper-case "USDA" prefixes.
            Case "DespatchId" : Return "DespatchID"
            Case "DespatchRef" : Return "DespatchRef"
            Case "CustomerCode" : Return "CustomerCode"
            Case "DespatchDate" : Return "DespatchDate"
            Case "VendorName" : Return "VendorName"
            Case "FreightChargeCode" : Return "FreightChargeCode"
            Case "FreightChargeDescription" : Return "FreightChargeDescription"
            Case "PoNumber" : Return "PONumber"
            Case "DeliveryDocketNumber" : Return "DeliveryDocketNumber"
            Case "MinTemp" : Return "MinTemp"
            Case "MaxTemp" : Return "MaxTemp"
            Case "TempRecorder1" : Return "TempRecorder1"
            Case "SealNumber" : Return "SealNumber"
            ' For example, a member named UsdaSealNumber yields "USDASealNumber", the spelling
            ' used in the select text and in the FilterArguments keys.
            Case "UsdaSealNumber" : Return "USDASealNumber"
            Case "UsdaCertNumber" : Return "USDACertNumber"
            Case "SolicitationItem" : Return "SolicitationItem"
            Case "SolicitationNumber" : Return "SolicitationNumber"
            Case "SolicitationDescription" : Return "SolicitationDescription"
            Case "LoadingTime" : Return "LoadingTime"
            Case "TransportCompanyCode" : Return "TransportCompanyCode"
            Case "TransportCompanyDescription" : Return "TransportCompanyDescription"
            Case "ContainerNumber" : Return "ContainerNumber"
            Case "Truck" : Return "Truck"
            Case "ShipToAddress" : Return "ShipToAddress"
            Case "ProductCode" : Return "ProductCode"
            Case "DeliveryNote" : Return "DeliveryNote"
            Case "ProductDescription" : Return "ProductDescription"
            Case "ProduceCode" : Return "ProduceCode"
            Case "ProduceDescription" : Return "ProduceDescription"
            Case "ItemQuantity" : Return "ItemQuantity"
            Case "PalletTareTotal" : Return "PalletTareTotal"
            Case "CountryOfOriginCode" : Return "CountryOfOriginCode"
            Case "CountryOfOriginDescription" : Return "CountryOfOriginDescription"
            Case "RequiredDate" : Return "RequiredDate"
            Case "EntityName" : Return "EntityName"
            Case "CustomerDescription" : Return "CustomerDescription"
            ' EntityId keeps its lower-case "Id", unlike DespatchId above, which matches the view
            ' column spelling used in the select text.
            Case "EntityId" : Return "EntityId"
            Case "Weight" : Return "Weight"
            Case "Driver" : Return "Driver"
            Case "CustomOrderNumber" : Return "CustomOrderNumber"
            Case "GrossWeightPerUnit" : Return "GrossWeightPerUnit"
            Case "HasKgLine" : Return "HasKgLine"
            Case "BillofLadingComments" : Return "BillofLadingComments"
            ' Any name outside the list is rejected rather than passed through. A new
            ' FilterArguments property with no case here therefore fails as soon as a filter
            ' expression uses it.
            Case Else
                ' The message includes m.Name, so a misspelt or newly added property is named in
                ' the error.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name rather than any row data. An instance of this class gives
    ''' "vw_RiceBillOfLading", and a derived class gives its own name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Exposes TABLE_NAME through an instance property so that code holding an instance can read
    ''' the view name without referring to the constant.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Stores both arguments without validation. They are not used until ListAsDataTable, which
    ''' passes both to every command it builds and runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' save database details
        mSysArgs = sysArgs
        ' save transaction object
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Runs one select over the view and returns all matching rows. Besides the listed columns, the
    ''' select adds a computed GrossWeight column equal to GrossWeightPerUnit times ItemQuantity; a
    ''' row with 12.5 and 40 gives 500, and a NULL in either column gives NULL under SQL arithmetic.
    ''' The raw GrossWeightPerUnit column itself is not in the select list.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' strings to hold economic filters
        Dim whereString As String
        ' Both stay empty for the whole call, so apart from the where clause, only what
        ' Data.CreateCommand itself adds from filterArgs reaches the command.
        Dim filterString As String = String.Empty
        Dim sortString As String = String.Empty

        'The select SQL String 
        Const strSQL As String = "SELECT  dbo.vw_RiceBillOfLading.DespatchID, dbo.vw_RiceBillOfLading.DespatchRef, dbo.vw_RiceBillOfLading.CustomerCode, dbo.vw_RiceBillOfLading.DespatchDate, dbo.vw_RiceBillOfLading.VendorName, dbo.vw_RiceBillOfLading.FreightChargeCode, dbo.vw_RiceBillOfLading.FreightChargeDescription, dbo.vw_RiceBillOfLading.PONumber, dbo.vw_RiceBillOfLading.DeliveryDocketNumber, dbo.vw_RiceBillOfLading.MinTemp, dbo.vw_RiceBillOfLading.MaxTemp, dbo.vw_RiceBillOfLading.TempRecorder1, dbo.vw_RiceBillOfLading.SealNumber, dbo.vw_RiceBillOfLading.USDASealNumber, dbo.vw_RiceBillOfLading.USDACertNumber, dbo.vw_RiceBillOfLading.SolicitationItem, dbo.vw_RiceBillOfLading.SolicitationNumber, dbo.vw_RiceBillOfLading.SolicitationDescription, dbo.vw_RiceBillOfLading.LoadingTime, dbo.vw_RiceBillOfLading.TransportCompanyCode, dbo.vw_RiceBillOfLading.TransportCompanyDescription, dbo.vw_RiceBillOfLading.ContainerNumber, dbo.vw_RiceBillOfLading.Truck, dbo.vw_RiceBillOfLading.ShipToAddress, dbo.vw_RiceBillOfLading.ProductCode, dbo.vw_RiceBillOfLading.DeliveryNote, dbo.vw_RiceBillOfLading.ProductDescription, dbo.vw_RiceBillOfLading.ProduceCode, dbo.vw_RiceBillOfLading.ProduceDescription, dbo.vw_RiceBillOfLading.ItemQuantity, dbo.vw_RiceBillOfLading.PalletTareTotal, dbo.vw_RiceBillOfLading.CountryOfOriginCode, dbo.vw_RiceBillOfLading.CountryOfOriginDescription, dbo.vw_RiceBillOfLading.RequiredDate, dbo.vw_RiceBillOfLading.EntityName, dbo.vw_RiceBillOfLading.CustomerDescription, dbo.vw_RiceBillOfLading.EntityId, dbo.vw_RiceBillOfLading.Weight, dbo.vw_RiceBillOfLading.Driver, dbo.vw_RiceBillOfLading.CustomOrderNumber, dbo.vw_RiceBillOfLading.HasKgLine, dbo.vw_RiceBillOfLading.BillofLadingComments, (dbo.vw_RiceBillOfLading.GrossWeightPerUnit * dbo.vw_RiceBillOfLading.ItemQuantity) AS GrossWeight FROM dbo.vw_RiceBillOfLading"

        ' The where clause is built before the Try, so a failure here reaches the caller unchanged
        ' instead of going through the catch below.
        whereString = Data.CreateWhereFromArrayList(filterArgs)

        ' The Using block disposes the command when ExecuteDataTable returns or throws. The
        ' DataTable it returns is the method's result, and the command is only a means of
        ' producing it.
        Try
            ' create a data command from the sql and starting parameters
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSQL, whereString, filterString, sortString)

                ' return results
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

            End Using
            ' NOTE:-
            ' The caller is responsible for disposing the transaction
        Catch ex As Exception
            ' Callers receive a plain System.Exception carrying only the original message. The
            ' original exception type, stack trace and inner exception are not attached, so
            ' calling code cannot catch specific database exception types from this method.
            Throw New Exception(ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Specific class for filtering on this table
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each property of FilterArguments follows one pattern: the getter reads the stored
        ''' condition for a column under TABLE_NAME, and the setter records a value, a DbType and a
        ''' comparison operator. The operator defaults to "=", so filter.MinTemp("&gt;=") = 2D
        ''' records a different comparison using the indexed property syntax. Only DespatchId
        ''' carries the DisplayName and RadPropertyKey attributes.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_RiceBillOfLading", "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Passes 0 as the default value for the read. If that default is what comes back
                ' when no DespatchID condition was set, a result of 0 cannot be told apart from an
                ' explicit filter on ID 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal value As Int32)
                ' Records the condition as an Int32 parameter on the DespatchID column, which is
                ' the same spelling that GetPropertysFieldName returns for this property.
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Takes a whole list of IDs for the DespatchID column in one assignment. It passes two
        ''' extra "DespatchIds" arguments that the single-value setters do not pass. Being
        ''' write-only, it has no getter, so the list cannot be read back through this property.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String columns use an empty string as the read default, where numeric columns
                ' use 0.
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal value As String)
                ' String conditions are typed as DbType.AnsiString, a non-Unicode parameter type,
                ' and the same type is used for every string column in this class.
                SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing for a Date in Visual Basic is Date.MinValue, midnight on 1 January of
                ' year 1, which is therefore the default for an unset date column here.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to pair on DespatchDate through SetDateRange instead of a single value
        ''' and operator. Whether the ends of the range are inclusive is decided there, not here.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub
        Public Property VendorName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VendorName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VendorName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FreightChargeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FreightChargeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FreightChargeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FreightChargeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FreightChargeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FreightChargeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The key is "PONumber" even though the property is PoNumber. Getter and setter
                ' must use the same spelling, or a value that was set would not be found when read
                ' back.
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryDocketNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DeliveryDocketNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Temperatures are filtered as Decimal with a default of 0. Because 0 is a plausible
        ''' reading, a read of 0 does not by itself show that no condition was set.
        ''' </summary>
        Public Property MinTemp(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "MinTemp", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "MinTemp", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property MaxTemp(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "MaxTemp", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "MaxTemp", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property TempRecorder1(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TempRecorder1", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TempRecorder1", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SealNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SealNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SealNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property UsdaSealNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The key uses the upper-case "USDA" spelling of the column, matching
                ' GetPropertysFieldName and FieldNames.UsdaSealNumber.
                Return GetFilterValue(Of String)(TABLE_NAME, "USDASealNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "USDASealNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property UsdaCertNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "USDACertNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "USDACertNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SolicitationItem(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SolicitationItem", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SolicitationItem", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SolicitationNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SolicitationNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SolicitationNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SolicitationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SolicitationDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SolicitationDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property LoadingTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' LoadingTime is a date column like DespatchDate, so it has both a single-value
                ' filter and a range setter below.
                Return GetFilterValue(Of Date)(TABLE_NAME, "LoadingTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "LoadingTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Calls the same SetDateRange used for DespatchDate, with the column changed to
        ''' LoadingTime.
        ''' </summary>
        Public Sub LoadingTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "LoadingTime", fromDate, toDate)
        End Sub
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ContainerNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ContainerNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ContainerNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property Truck(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Truck", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Truck", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ShipToAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShipToAddress", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ShipToAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DeliveryNote(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryNote", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DeliveryNote", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ItemQuantity is one of the two factors of the computed GrossWeight column in
        ''' ListAsDataTable. Filtering on it narrows the rows, but it does not filter on the
        ''' product.
        ''' </summary>
        Public Property ItemQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "ItemQuantity", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "ItemQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletTareTotal(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PalletTareTotal", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PalletTareTotal", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CountryOfOriginCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CountryOfOriginDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "RequiredDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "RequiredDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range setter for RequiredDate, which is the third and last date column to have one.
        ''' </summary>
        Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "RequiredDate", fromDate, toDate)
        End Sub
        Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EntityName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "EntityName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Keyed "EntityId" with a lower-case "d", unlike "DespatchID". The key must match
                ' the view column spelling exactly as written.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "EntityId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of EntityId. It mirrors DespatchIds, with "EntityIds" passed as the two extra
        ''' arguments.
        ''' </summary>
        Public WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
            End Set
        End Property
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Driver(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Driver", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Driver", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomOrderNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomOrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters on the stored per-unit value in the view, not on the GrossWeight product that
        ''' ListAsDataTable returns. To select on total weight, a caller must combine this with
        ''' ItemQuantity themselves.
        ''' </summary>
        Public Property GrossWeightPerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "GrossWeightPerUnit", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "GrossWeightPerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' HasKgLine is held as an Int32 rather than a Boolean, so a condition on it is written as
        ''' a number, for example 1 with the default "=" operator.
        ''' </summary>
        Public Property HasKgLine(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "HasKgLine", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "HasKgLine", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property BillofLadingComments(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Last of the per-column filters. A new column would be added here, in the same
                ' order as in FieldNames and the enum.
                Return GetFilterValue(Of String)(TABLE_NAME, "BillofLadingComments", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BillofLadingComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Defines constants to the field names of the table; preventing spelling mistakes.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Each constant's name is the property name and its value is the column name, the same
        ''' pairs that GetPropertysFieldName returns. The constant can therefore be used wherever a
        ''' raw column name string is expected.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const VendorName As String = "VendorName"
        Public Const FreightChargeCode As String = "FreightChargeCode"
        Public Const FreightChargeDescription As String = "FreightChargeDescription"
        ''' <summary>
        ''' Value is "PONumber", not "PoNumber", matching the select text and the filter key.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const MinTemp As String = "MinTemp"
        Public Const MaxTemp As String = "MaxTemp"
        Public Const TempRecorder1 As String = "TempRecorder1"
        Public Const SealNumber As String = "SealNumber"
        Public Const UsdaSealNumber As String = "USDASealNumber"
        Public Const UsdaCertNumber As String = "USDACertNumber"
        Public Const SolicitationItem As String = "SolicitationItem"
        Public Const SolicitationNumber As String = "SolicitationNumber"
        Public Const SolicitationDescription As String = "SolicitationDescription"
        Public Const LoadingTime As String = "LoadingTime"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const ContainerNumber As String = "ContainerNumber"
        Public Const Truck As String = "Truck"
        Public Const ShipToAddress As String = "ShipToAddress"
        Public Const ProductCode As String = "ProductCode"
        Public Const DeliveryNote As String = "DeliveryNote"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const ItemQuantity As String = "ItemQuantity"
        Public Const PalletTareTotal As String = "PalletTareTotal"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const EntityName As String = "EntityName"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const EntityId As String = "EntityId"
        Public Const Weight As String = "Weight"
        Public Const Driver As String = "Driver"
        Public Const CustomOrderNumber As String = "CustomOrderNumber"
        Public Const GrossWeightPerUnit As String = "GrossWeightPerUnit"
        Public Const HasKgLine As String = "HasKgLine"
        Public Const BillofLadingComments As String = "BillofLadingComments"
        ''' <summary>
        ''' An alternative select that lists the 43 columns without table prefixes and in FieldNames
        ''' order. It returns the raw GrossWeightPerUnit column instead of the computed GrossWeight
        ''' that ListAsDataTable returns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, CustomerCode, DespatchDate, VendorName, FreightChargeCode, FreightChargeDescription, PONumber, DeliveryDocketNumber, MinTemp, MaxTemp, TempRecorder1, SealNumber, USDASealNumber, USDACertNumber, SolicitationItem, SolicitationNumber, SolicitationDescription, LoadingTime, TransportCompanyCode, TransportCompanyDescription, ContainerNumber, Truck, ShipToAddress, ProductCode, DeliveryNote, ProductDescription, ProduceCode, ProduceDescription, ItemQuantity, PalletTareTotal, CountryOfOriginCode, CountryOfOriginDescription, RequiredDate, EntityName, CustomerDescription, EntityId, Weight, Driver, CustomOrderNumber, GrossWeightPerUnit, HasKgLine, BillofLadingComments FROM dbo.vw_RiceBillOfLading"

        ''' <summary>
        ''' Returns every column name in declaration order, from DespatchID first to
        ''' BillofLadingComments last. Position i in the array holds the same field as enum value i
        ''' of ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' A new array is built on each call, so a caller may change the returned array without
            ' affecting later calls.
            Return New String() {FieldNames.DespatchId, _
            FieldNames.DespatchRef, _
            FieldNames.CustomerCode, _
            FieldNames.DespatchDate, _
            FieldNames.VendorName, _
            FieldNames.FreightChargeCode, _
            FieldNames.FreightChargeDescription, _
            FieldNames.PoNumber, _
            FieldNames.DeliveryDocketNumber, _
            FieldNames.MinTemp, _
            FieldNames.MaxTemp, _
            FieldNames.TempRecorder1, _
            FieldNames.SealNumber, _
            FieldNames.UsdaSealNumber, _
            FieldNames.UsdaCertNumber, _
            FieldNames.SolicitationItem, _
            FieldNames.SolicitationNumber, _
            FieldNames.SolicitationDescription, _
            FieldNames.LoadingTime, _
            FieldNames.TransportCompanyCode, _
            FieldNames.TransportCompanyDescription, _
            FieldNames.ContainerNumber, _
            FieldNames.Truck, _
            FieldNames.ShipToAddress, _
            FieldNames.ProductCode, _
            FieldNames.DeliveryNote, _
            FieldNames.ProductDescription, _
            FieldNames.ProduceCode, _
            FieldNames.ProduceDescription, _
            FieldNames.ItemQuantity, _
            FieldNames.PalletTareTotal, _
            FieldNames.CountryOfOriginCode, _
            FieldNames.CountryOfOriginDescription, _
            FieldNames.RequiredDate, _
            FieldNames.EntityName, _
            FieldNames.CustomerDescription, _
            FieldNames.EntityId, _
            FieldNames.Weight, _
            FieldNames.Driver, _
            FieldNames.CustomOrderNumber, _
            FieldNames.GrossWeightPerUnit, _
            FieldNames.HasKgLine, _
            FieldNames.BillofLadingComments}
        End Function
    End Class

    ''' <summary>
    ''' Numbers the fields from 0 in the same order as FieldNames.ToArray and OpenRecordSelect:
    ''' DespatchId is 0 and BillofLadingComments is 42. Code that indexes columns by these values
    ''' depends on the result having that column order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId
        DespatchRef
        CustomerCode
        DespatchDate
        VendorName
        FreightChargeCode
        FreightChargeDescription
        PoNumber
        DeliveryDocketNumber
        MinTemp
        MaxTemp
        TempRecorder1
        SealNumber
        UsdaSealNumber
        UsdaCertNumber
        SolicitationItem
        SolicitationNumber
        SolicitationDescription
        LoadingTime
        TransportCompanyCode
        TransportCompanyDescription
        ContainerNumber
        Truck
        ShipToAddress
        ProductCode
        DeliveryNote
        ProductDescription
        ProduceCode
        ProduceDescription
        ItemQuantity
        PalletTareTotal
        CountryOfOriginCode
        CountryOfOriginDescription
        RequiredDate
        EntityName
        CustomerDescription
        EntityId
        Weight
        Driver
        CustomOrderNumber
        ''' <summary>
        ''' GrossWeightPerUnit is 40, its position in OpenRecordSelect and in ToArray.
        ''' </summary>
        GrossWeightPerUnit
        HasKgLine
        ''' <summary>
        ''' BillofLadingComments is the last value, 42, which makes 43 values in all, matching the
        ''' count of FieldNames constants.
        ''' </summary>
        BillofLadingComments
    End Enum
End Class
