' Reads rows from the dbo.vw_InwardsReceiptEdiFileExport view and returns them as a DataTable,
' narrowed by filters the caller builds. A caller creates the object with system arguments and a
' transaction, then fills a nested FilterArguments instance through its per-column properties. It
' passes that instance to ListAsDataTable, which turns the filters into a WHERE clause and runs a
' fixed 52-column SELECT through the base-class helpers CreateCommand and ExecuteDataTable.
' FieldNames holds the column-name strings used by the property-to-column lookup and by
' GetFieldNames, while the filter properties repeat the same names as literals.
' ListAsDataTableColumnIndex gives each column's position in the SELECT, so the SELECT,
' FieldNames, the filters and the enum must stay in the same order and spelling.
Imports System.Data.Common
Imports System.Reflection
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
''' <summary>
''' The business object representing records in the vw_InwardsReceiptEdiFileExport table.
''' </summary>
<Global.System.Runtime.Serialization.DataContract()> Public Class vw_InwardsReceiptEdiFileExport
    Inherits BaseViewObject

    ''' <summary>
    ''' Holds the same system arguments that were passed to MyBase.New, so ListAsDataTable can hand
    ''' them explicitly to CreateCommand and ExecuteDataTable. Assigned once in the constructor and
    ''' never reassigned afterwards.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The transaction supplied at construction. ListAsDataTable passes it to both CreateCommand
    ''' and ExecuteDataTable, so every query this object runs is tied to the transaction the caller
    ''' gave.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Name of the database view this object reads, returned by TableName. The FilterArguments
    ''' properties repeat the same text as a literal instead of using this constant, so renaming the
    ''' view means changing every one of those literals as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InwardsReceiptEdiFileExport"

    ''' <summary>
    ''' Translates a reflected member into the view column name that filter expressions must use.
    ''' Only the member's Name is read, so a MemberInfo from any type with a matching name resolves
    ''' in the same way. It is Shared, so it is called on the type and needs no instance or database
    ''' context.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim propertyName As String = m.Name
        Dim fieldName As String

        ' Most cases return text identical to the property name. The exceptions are Etd, Eta and
        ' Tce, whose FieldNames values are the upper-case ETD, ETA and TCE used in the SQL.
        Select Case propertyName
            Case "BookingRefNo"
                fieldName = FieldNames.BookingRefNo
            Case "ProduceCode"
                fieldName = FieldNames.ProduceCode
            Case "ProduceDescription"
                fieldName = FieldNames.ProduceDescription
            Case "HandlingUnitCode"
                fieldName = FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                fieldName = FieldNames.HandlingUnitDescription
            Case "VarietyCode"
                fieldName = FieldNames.VarietyCode
            Case "VarietyDescription"
                fieldName = FieldNames.VarietyDescription
            Case "BrandCode"
                fieldName = FieldNames.BrandCode
            Case "BrandDescription"
                fieldName = FieldNames.BrandDescription
            Case "GradeCode"
                fieldName = FieldNames.GradeCode
            Case "GradeDescription"
                fieldName = FieldNames.GradeDescription
            Case "ContainerNumber"
                fieldName = FieldNames.ContainerNumber
            Case "ContainerReleaseNo"
                fieldName = FieldNames.ContainerReleaseNo
            Case "WaybillNumber"
                fieldName = FieldNames.WaybillNumber
            Case "DestinationPort"
                fieldName = FieldNames.DestinationPort
            Case "LoadPort"
                fieldName = FieldNames.LoadPort
            Case "PalletTypeCode"
                fieldName = FieldNames.PalletTypeCode
            Case "PalletTypeDescription"
                fieldName = FieldNames.PalletTypeDescription
            Case "InwardsReceiptNumber"
                fieldName = FieldNames.InwardsReceiptNumber
            Case "ReceiptedDate"
                fieldName = FieldNames.ReceiptedDate
            Case "InwardsReceiptPalletNumber"
                fieldName = FieldNames.InwardsReceiptPalletNumber
            Case "InwardsReceiptPalletNumber10Digit"
                fieldName = FieldNames.InwardsReceiptPalletNumber10Digit
            Case "ExternalLoadNumber"
                fieldName = FieldNames.ExternalLoadNumber
            Case "ExternalLoadRef"
                fieldName = FieldNames.ExternalLoadRef
            Case "CountryOfOrigin"
                fieldName = FieldNames.CountryOfOrigin
            Case "GrowingMethodCode"
                fieldName = FieldNames.GrowingMethodCode
            Case "GrowingMethodDescription"
                fieldName = FieldNames.GrowingMethodDescription
            Case "ContainerType"
                fieldName = FieldNames.ContainerType
            ' Example: a member named Etd yields FieldNames.Etd, which is "ETD", the spelling used
            ' both in the SELECT list and by the Etd filter property.
            Case "Etd"
                fieldName = FieldNames.Etd
            Case "Eta"
                fieldName = FieldNames.Eta
            Case "PackQuantity"
                fieldName = FieldNames.PackQuantity
            Case "ProductSizeCode"
                fieldName = FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                fieldName = FieldNames.ProductSizeDescription
            Case "ShipmentType"
                fieldName = FieldNames.ShipmentType
            Case "ShippingCompany"
                fieldName = FieldNames.ShippingCompany
            Case "PlantingCode"
                fieldName = FieldNames.PlantingCode
            Case "PlantingDescription"
                fieldName = FieldNames.PlantingDescription
            Case "SupplierCode"
                fieldName = FieldNames.SupplierCode
            Case "SupplierDescription"
                fieldName = FieldNames.SupplierDescription
            Case "SupplierModuleCode"
                fieldName = FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                fieldName = FieldNames.SupplierModuleDescription
            ' Tce resolves to the upper-case column TCE, the same column name that the Tce filter
            ' property writes and reads.
            Case "Tce"
                fieldName = FieldNames.Tce
            Case "TransportCompany"
                fieldName = FieldNames.TransportCompany
            Case "Voyage"
                fieldName = FieldNames.Voyage
            Case "Vessel"
                fieldName = FieldNames.Vessel
            Case "Weight"
                fieldName = FieldNames.Weight
            Case "NettWeight"
                fieldName = FieldNames.NettWeight
            Case "GrossWeight"
                fieldName = FieldNames.GrossWeight
            Case "InwardsReceiptId"
                fieldName = FieldNames.InwardsReceiptId
            Case "ProductCode"
                fieldName = FieldNames.ProductCode
            Case "ProductDescription"
                fieldName = FieldNames.ProductDescription
            Case "SpecWeight"
                fieldName = FieldNames.SpecWeight
            ' Any name not listed above ends here, including FilterArguments members that have no
            ' case of their own, such as InwardsReceiptIds. The message includes the rejected
            ' property name, so the failing expression can be identified from the exception alone.
            Case Else
                Throw New NotSupportedException("Using the property '" + propertyName + "' in filter expressions is not supported.")
        End Select
        ' Every path that reaches this line has passed through a matching Case, so fieldName has
        ' always been assigned by this point.
        Return fieldName
    End Function

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the class name, vw_InwardsReceiptEdiFileExport, for every instance. It carries no
    ''' filter or row data, so two instances print identically.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Builds and runs one SELECT over the view and returns the matching rows. The column list is
    ''' fixed; only the WHERE text varies, built from filterArgs by CreateWhereFromArrayList. The
    ''' same filterArgs object also goes to CreateCommand along with the SQL pieces. The resulting
    ''' command then runs through ExecuteDataTable under the stored system arguments and
    ''' transaction.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Both are passed to CreateCommand as empty strings, so this method requests no sorting or
        ' grouping. A caller that needs rows in a particular order has to sort the returned
        ' DataTable itself.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim returnTable As DataTable
        ' The 52 columns appear in the same order as ListAsDataTableColumnIndex,
        ' FieldNames.ToArray and OpenRecordSelect; for example, position 28 is ETD and position 41
        ' is TCE. Adding, removing or moving a column here means updating those three lists in
        ' step, or index-based reads will pick the wrong column.
        Dim sql As String = "SELECT  dbo.vw_InwardsReceiptEdiFileExport.BookingRefNo, dbo.vw_InwardsReceiptEdiFileExport.ProduceCode, dbo.vw_InwardsReceiptEdiFileExport.ProduceDescription, dbo.vw_InwardsReceiptEdiFileExport.HandlingUnitCode, dbo.vw_InwardsReceiptEdiFileExport.HandlingUnitDescription, dbo.vw_InwardsReceiptEdiFileExport.VarietyCode, dbo.vw_InwardsReceiptEdiFileExport.VarietyDescription, dbo.vw_InwardsReceiptEdiFileExport.BrandCode, dbo.vw_InwardsReceiptEdiFileExport.BrandDescription, dbo.vw_InwardsReceiptEdiFileExport.GradeCode, dbo.vw_InwardsReceiptEdiFileExport.GradeDescription, dbo.vw_InwardsReceiptEdiFileExport.ContainerNumber, dbo.vw_InwardsReceiptEdiFileExport.ContainerReleaseNo, dbo.vw_InwardsReceiptEdiFileExport.WaybillNumber, dbo.vw_InwardsReceiptEdiFileExport.DestinationPort, dbo.vw_InwardsReceiptEdiFileExport.LoadPort, dbo.vw_InwardsReceiptEdiFileExport.PalletTypeCode, dbo.vw_InwardsReceiptEdiFileExport.PalletTypeDescription, dbo.vw_InwardsReceiptEdiFileExport.InwardsReceiptNumber, dbo.vw_InwardsReceiptEdiFileExport.ReceiptedDate, dbo.vw_InwardsReceiptEdiFileExport.InwardsReceiptPalletNumber, dbo.vw_InwardsReceiptEdiFileExport.InwardsReceiptPalletNumber10Digit, dbo.vw_InwardsReceiptEdiFileExport.ExternalLoadNumber, dbo.vw_InwardsReceiptEdiFileExport.ExternalLoadRef, dbo.vw_InwardsReceiptEdiFileExport.CountryOfOrigin, dbo.vw_InwardsReceiptEdiFileExport.GrowingMethodCode, dbo.vw_InwardsReceiptEdiFileExport.GrowingMethodDescription, dbo.vw_InwardsReceiptEdiFileExport.ContainerType, dbo.vw_InwardsReceiptEdiFileExport.ETD, dbo.vw_InwardsReceiptEdiFileExport.ETA, dbo.vw_InwardsReceiptEdiFileExport.PackQuantity, dbo.vw_InwardsReceiptEdiFileExport.ProductSizeCode, dbo.vw_InwardsReceiptEdiFileExport.ProductSizeDescription, dbo.vw_InwardsReceiptEdiFileExport.ShipmentType, dbo.vw_InwardsReceiptEdiFileExport.ShippingCompany, dbo.vw_InwardsReceiptEdiFileExport.PlantingCode, dbo.vw_InwardsReceiptEdiFileExport.PlantingDescription, dbo.vw_InwardsReceiptEdiFileExport.SupplierCode, dbo.vw_InwardsReceiptEdiFileExport.SupplierDescription, dbo.vw_InwardsReceiptEdiFileExport.SupplierModuleCode, dbo.vw_InwardsReceiptEdiFileExport.SupplierModuleDescription, dbo.vw_InwardsReceiptEdiFileExport.TCE, dbo.vw_InwardsReceiptEdiFileExport.TransportCompany, dbo.vw_InwardsReceiptEdiFileExport.Voyage, dbo.vw_InwardsReceiptEdiFileExport.Vessel, dbo.vw_InwardsReceiptEdiFileExport.Weight, dbo.vw_InwardsReceiptEdiFileExport.NettWeight, dbo.vw_InwardsReceiptEdiFileExport.GrossWeight, dbo.vw_InwardsReceiptEdiFileExport.InwardsReceiptId, dbo.vw_InwardsReceiptEdiFileExport.ProductCode, dbo.vw_InwardsReceiptEdiFileExport.ProductDescription, dbo.vw_InwardsReceiptEdiFileExport.SpecWeight FROM dbo.vw_InwardsReceiptEdiFileExport"
        ' Computed outside the Try block. An exception raised while turning the filters into a
        ' WHERE clause therefore reaches the caller as thrown, without passing through the catch
        ' below.
        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned. The
            ' DataTable is a separate object and is still usable after the command is disposed.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sqlWhere, orderBy, groupBy)
                ' The same system arguments and transaction go to both CreateCommand and
                ' ExecuteDataTable, so creating and running the command share one context.
                returnTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' Returned after the Using block has already disposed the command.
            Return returnTable
        Catch ex As Exception
            ' Any failure while building or executing the command surfaces as a plain
            ' System.Exception carrying the same message text. Callers cannot catch it here by its
            ' original exception type and can only inspect Message.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments go to BaseViewObject and are also copied into the private fields, because
    ''' ListAsDataTable passes them explicitly to the base helpers.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns a new 52-element array on each call, so a caller that changes its copy does not
    ''' affect the names that other callers receive.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Class used to pass filter selection criteria to the ListAsDataTable method.
    ''' 
    ''' Each property of the FilterArguments class represents the corresponding field in the 
    ''' table. To specify a filter value for a field, simply set the relevant property
    ''' of the FilterArguments class with a value.
    '''
    ''' All filters are optional and are combined with an 'AND' condition when the stored
    ''' procedure is certed to retrieve the data.
    ''' 
    ''' For more detailed filtering, properties can accept a filter expression.
    ''' For datetime fields, a value such as ">= '28 Feb 20097'" may be specified 
    ''' to retrieve records on or after a particular date. As well as the actual value, 
    ''' the value may accept <, >, <> and = symbols. 
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Each filter property takes an optional comparison operator as an index argument,
        ''' defaulting to "=". For example, filters.BookingRefNo("&lt;&gt;") = "X" passes "X" and
        ''' "&lt;&gt;" to SetFilter for column BookingRefNo with DbType.AnsiString. The getter
        ''' ignores the operator argument and only reads the stored value back.
        ''' </summary>
        <Global.System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_InwardsReceiptEdiFileExport", "BookingRefNo")>
        Public Property BookingRefNo(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The third argument, "", is the fallback handed to GetFilterValue for this String
                ' column. Date columns pass Date.MinValue instead, and the Integer and Decimal
                ' columns pass 0.
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "BookingRefNo", "")
            End Get
            Set(ByVal Value As String)
                ' String columns are sent as DbType.AnsiString. The view and column names are
                ' given here as literals rather than through TABLE_NAME or FieldNames, so they
                ' must exactly match the names used in the SELECT.
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "BookingRefNo", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This and the other text columns follow the BookingRefNo pattern: an AnsiString
        ''' parameter, a "" fallback on read, and an operator index that defaults to "=".
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ProduceCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ProduceCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ProduceDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ProduceDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "HandlingUnitCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "HandlingUnitCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "HandlingUnitDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "HandlingUnitDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "VarietyCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "VarietyCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "VarietyDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "VarietyDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "BrandCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "BrandCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "BrandDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "BrandDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "GradeCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "GradeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "GradeDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "GradeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ContainerNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ContainerNumber", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ContainerNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ContainerReleaseNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ContainerReleaseNo", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ContainerReleaseNo", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property WaybillNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "WaybillNumber", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "WaybillNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property DestinationPort(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "DestinationPort", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "DestinationPort", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property LoadPort(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "LoadPort", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "LoadPort", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "PalletTypeCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "PalletTypeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "PalletTypeDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "PalletTypeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "InwardsReceiptNumber", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "InwardsReceiptNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filter sent as DbType.Date. Setting ReceiptedDate("&gt;=") = someDate passes
        ''' "&gt;=" with the value, which is the operator form that the class summary describes for
        ''' dates.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)("vw_InwardsReceiptEdiFileExport", "ReceiptedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ReceiptedDate", DbType.Date, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a ReceiptedDate range in one call through SetDateRange. This is an
        ''' alternative to the operator-indexed property, whose setter passes a single value and a
        ''' single operator.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange("vw_InwardsReceiptEdiFileExport", "ReceiptedDate", fromDate, toDate)
        End Sub
        Public Property InwardsReceiptPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "InwardsReceiptPalletNumber", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "InwardsReceiptPalletNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptPalletNumber10Digit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "InwardsReceiptPalletNumber10Digit", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "InwardsReceiptPalletNumber10Digit", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ExternalLoadNumber", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ExternalLoadNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ExternalLoadRef", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ExternalLoadRef", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property CountryOfOrigin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "CountryOfOrigin", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "CountryOfOrigin", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "GrowingMethodCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "GrowingMethodCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "GrowingMethodDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "GrowingMethodDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ContainerType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ContainerType", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ContainerType", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The property is named Etd, but the column string it writes and reads is the upper-case
        ''' ETD, matching FieldNames.Etd and the SELECT. The getter and setter must use the same
        ''' spelling.
        ''' </summary>
        Public Property Etd(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)("vw_InwardsReceiptEdiFileExport", "ETD", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ETD", DbType.Date, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range version of the ETD filter. It goes through SetDateRange with the same upper-case
        ''' column name that the Etd property uses.
        ''' </summary>
        Public Sub EtdRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange("vw_InwardsReceiptEdiFileExport", "ETD", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Same pattern as Etd, reading and writing under the column name ETA with DbType.Date.
        ''' </summary>
        Public Property Eta(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)("vw_InwardsReceiptEdiFileExport", "ETA", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ETA", DbType.Date, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on ETA through SetDateRange, using the same column name as the Eta
        ''' property.
        ''' </summary>
        Public Sub EtaRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange("vw_InwardsReceiptEdiFileExport", "ETA", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Integer column sent as DbType.Int32, with 0 as the fallback the getter passes to
        ''' GetFilterValue.
        ''' </summary>
        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("vw_InwardsReceiptEdiFileExport", "PackQuantity", 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "PackQuantity", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ProductSizeCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ProductSizeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ProductSizeDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ProductSizeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ShipmentType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ShipmentType", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ShipmentType", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ShippingCompany(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ShippingCompany", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ShippingCompany", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "PlantingCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "PlantingCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property PlantingDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "PlantingDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "PlantingDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "SupplierCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "SupplierCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "SupplierDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "SupplierDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "SupplierModuleCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "SupplierModuleCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "SupplierModuleDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "SupplierModuleDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal column stored under the upper-case name TCE. The fallback literal 0.0 is
        ''' converted to the Decimal type argument of GetFilterValue.
        ''' </summary>
        Public Property Tce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)("vw_InwardsReceiptEdiFileExport", "TCE", 0.0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "TCE", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        Public Property TransportCompany(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "TransportCompany", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "TransportCompany", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property Voyage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "Voyage", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "Voyage", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property Vessel(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "Vessel", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "Vessel", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Weight, NettWeight, GrossWeight and SpecWeight are four distinct Decimal columns. A
        ''' filter on one of them places no constraint on the others.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)("vw_InwardsReceiptEdiFileExport", "Weight", 0.0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "Weight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        Public Property NettWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)("vw_InwardsReceiptEdiFileExport", "NettWeight", 0.0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "NettWeight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        Public Property GrossWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)("vw_InwardsReceiptEdiFileExport", "GrossWeight", 0.0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "GrossWeight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Single-value filter on InwardsReceiptId, sent as DbType.Int32 with 0 as the read
        ''' fallback.
        ''' </summary>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("vw_InwardsReceiptEdiFileExport", "InwardsReceiptId", 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "InwardsReceiptId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only filter that takes a List(Of Integer) for the same InwardsReceiptId column. It
        ''' calls a SetFilter overload with two extra arguments, both "InwardsReceiptIds", which the
        ''' single-value property does not pass. It has no getter, and GetPropertysFieldName has no
        ''' case for this name.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' The operator argument still defaults to "=" and is forwarded together with the
                ' list. The element type is declared as DbType.Int32, the same as for the
                ' single-value property.
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "InwardsReceiptId", DbType.Int32, Value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property
        ''' <summary>
        ''' ProductCode and ProductDescription are separate columns from ProduceCode and
        ''' ProduceDescription. The names differ by one letter, so check which pair is intended when
        ''' adding or reading a filter.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ProductCode", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ProductCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_InwardsReceiptEdiFileExport", "ProductDescription", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "ProductDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Last filter property. Like the other Decimal filters, it passes DbType.Decimal when set
        ''' and a 0.0 fallback when read.
        ''' </summary>
        Public Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)("vw_InwardsReceiptEdiFileExport", "SpecWeight", 0.0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter("vw_InwardsReceiptEdiFileExport", "SpecWeight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets no filters. Filters are added afterwards through the property setters and the
        ''' date-range methods.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Class whose members represent all the table fields in the vw_InwardsReceiptEdiFileExport table. 
    ''' This list is used to specify the columns returned by the ListAsDataTable method.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Each constant's value is the column name in the view. GetPropertysFieldName and ToArray
        ''' both read these constants, and most values equal the constant's own name.
        ''' </summary>
        Public Const BookingRefNo As String = "BookingRefNo"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ContainerNumber As String = "ContainerNumber"
        Public Const ContainerReleaseNo As String = "ContainerReleaseNo"
        Public Const WaybillNumber As String = "WaybillNumber"
        Public Const DestinationPort As String = "DestinationPort"
        Public Const LoadPort As String = "LoadPort"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const InwardsReceiptPalletNumber As String = "InwardsReceiptPalletNumber"
        Public Const InwardsReceiptPalletNumber10Digit As String = "InwardsReceiptPalletNumber10Digit"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const CountryOfOrigin As String = "CountryOfOrigin"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
        Public Const ContainerType As String = "ContainerType"
        ''' <summary>
        ''' The values are the upper-case ETD and ETA, the spelling used in the SELECT list and by
        ''' the Etd and Eta filter properties.
        ''' </summary>
        Public Const Etd As String = "ETD"
        Public Const Eta As String = "ETA"
        Public Const PackQuantity As String = "PackQuantity"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const ShipmentType As String = "ShipmentType"
        Public Const ShippingCompany As String = "ShippingCompany"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const PlantingDescription As String = "PlantingDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        ''' <summary>
        ''' The value is the upper-case TCE, matching the SELECT list and the Tce filter property.
        ''' </summary>
        Public Const Tce As String = "TCE"
        Public Const TransportCompany As String = "TransportCompany"
        Public Const Voyage As String = "Voyage"
        Public Const Vessel As String = "Vessel"
        Public Const Weight As String = "Weight"
        Public Const NettWeight As String = "NettWeight"
        Public Const GrossWeight As String = "GrossWeight"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const SpecWeight As String = "SpecWeight"
        ''' <summary>
        ''' Lists the same 52 columns in the same order as the SELECT in ListAsDataTable, but with
        ''' unqualified column names. ListAsDataTable builds its own qualified SQL text and does not
        ''' read this constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  BookingRefNo, ProduceCode, ProduceDescription, HandlingUnitCode, HandlingUnitDescription, VarietyCode, VarietyDescription, BrandCode, BrandDescription, GradeCode, GradeDescription, ContainerNumber, ContainerReleaseNo, WaybillNumber, DestinationPort, LoadPort, PalletTypeCode, PalletTypeDescription, InwardsReceiptNumber, ReceiptedDate, InwardsReceiptPalletNumber, InwardsReceiptPalletNumber10Digit, ExternalLoadNumber, ExternalLoadRef, CountryOfOrigin, GrowingMethodCode, GrowingMethodDescription, ContainerType, ETD, ETA, PackQuantity, ProductSizeCode, ProductSizeDescription, ShipmentType, ShippingCompany, PlantingCode, PlantingDescription, SupplierCode, SupplierDescription, SupplierModuleCode, SupplierModuleDescription, TCE, TransportCompany, Voyage, Vessel, Weight, NettWeight, GrossWeight, InwardsReceiptId, ProductCode, ProductDescription, SpecWeight FROM dbo.vw_InwardsReceiptEdiFileExport"

        ''' <summary>
        ''' Returns the 52 column-name constants in SELECT order, so position i names the same
        ''' column as ListAsDataTableColumnIndex value i. For example, index 28 is ETD and index 41
        ''' is TCE. GetFieldNames returns this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The line continuations only wrap the initializer; the element order is what matters,
            ' and it must follow the SELECT list.
            Return New String() {BookingRefNo, ProduceCode, ProduceDescription, HandlingUnitCode, HandlingUnitDescription, VarietyCode, VarietyDescription, BrandCode, BrandDescription, GradeCode, GradeDescription, ContainerNumber, ContainerReleaseNo, _
              WaybillNumber, DestinationPort, LoadPort, PalletTypeCode, PalletTypeDescription, InwardsReceiptNumber, ReceiptedDate, InwardsReceiptPalletNumber, InwardsReceiptPalletNumber10Digit, ExternalLoadNumber, ExternalLoadRef, CountryOfOrigin, GrowingMethodCode, GrowingMethodDescription, _
              ContainerType, Etd, Eta, PackQuantity, ProductSizeCode, ProductSizeDescription, ShipmentType, ShippingCompany, PlantingCode, PlantingDescription, SupplierCode, SupplierDescription, SupplierModuleCode, _
              SupplierModuleDescription, Tce, TransportCompany, Voyage, Vessel, Weight, NettWeight, GrossWeight, InwardsReceiptId, ProductCode, ProductDescription, SpecWeight}
        End Function
    End Class

    ''' <summary>
    ''' Position of each column in the ListAsDataTable SELECT, so
    ''' row(CInt(ListAsDataTableColumnIndex.Tce)) reads position 41, TCE, without a name lookup. The
    ''' values are fixed numbers, so inserting a column into the SELECT shifts every later position
    ''' and requires renumbering here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Numbering starts at 0, matching the zero-based column indexes of a DataTable.
        ''' </summary>
        BookingRefNo = 0
        ProduceCode = 1
        ProduceDescription = 2
        HandlingUnitCode = 3
        HandlingUnitDescription = 4
        VarietyCode = 5
        VarietyDescription = 6
        BrandCode = 7
        BrandDescription = 8
        GradeCode = 9
        GradeDescription = 10
        ContainerNumber = 11
        ContainerReleaseNo = 12
        WaybillNumber = 13
        DestinationPort = 14
        LoadPort = 15
        PalletTypeCode = 16
        PalletTypeDescription = 17
        InwardsReceiptNumber = 18
        ReceiptedDate = 19
        InwardsReceiptPalletNumber = 20
        InwardsReceiptPalletNumber10Digit = 21
        ExternalLoadNumber = 22
        ExternalLoadRef = 23
        CountryOfOrigin = 24
        GrowingMethodCode = 25
        GrowingMethodDescription = 26
        ContainerType = 27
        ''' <summary>
        ''' Etd and Eta sit at 28 and 29, the positions of ETD and ETA in the SELECT list.
        ''' </summary>
        Etd = 28
        Eta = 29
        PackQuantity = 30
        ProductSizeCode = 31
        ProductSizeDescription = 32
        ShipmentType = 33
        ShippingCompany = 34
        PlantingCode = 35
        PlantingDescription = 36
        SupplierCode = 37
        SupplierDescription = 38
        SupplierModuleCode = 39
        SupplierModuleDescription = 40
        Tce = 41
        TransportCompany = 42
        Voyage = 43
        Vessel = 44
        Weight = 45
        NettWeight = 46
        GrossWeight = 47
        InwardsReceiptId = 48
        ProductCode = 49
        ProductDescription = 50
        ''' <summary>
        ''' The highest value is 51, giving 52 columns in all, the same count as FieldNames.ToArray
        ''' returns.
        ''' </summary>
        SpecWeight = 51
    End Enum
End Class
