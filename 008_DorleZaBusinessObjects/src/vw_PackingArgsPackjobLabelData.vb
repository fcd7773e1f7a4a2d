' Reads rows of pack-job label data from the database view dbo.vw_PackingArgsPackjobLabelData and
' provides the filter, column-name and column-index helpers that go with it. A caller builds the
' class with system arguments and a transaction, then fills a FilterArguments object by setting
' its properties. Each setter records a column condition through the base class. ListAsDataTable
' turns those conditions into a WHERE clause, runs the fixed SELECT and returns a DataTable.
' FieldNames holds the column names used by the filters, GetPropertysFieldName and ToArray, and
' ListAsDataTableColumnIndex gives each column's position in the SELECT, so adding or moving a
' column means updating the SELECT strings, FieldNames, ToArray and the enum together.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports Torvovia
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
''' <summary>
''' With DataContract, DataContractSerializer only serializes members marked DataMember, and neither
''' private field here carries that attribute.
''' </summary>
<DataContract()> _
Public Class vw_PackingArgsPackjobLabelData
    ''' <summary>
    ''' Set only by the constructor and passed to both Data.CreateCommand and Data.ExecuteDataTable,
    ''' so every query from this instance uses the same system arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed to command creation and execution so the SELECT can take part in the caller's
    ''' transaction. Nothing else assigns it, so an instance stays tied to the transaction it was
    ''' built with.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Used as the table key in every FilterArguments SetFilter and GetFilterValue call and
    ''' returned by TableName. Both SELECT strings repeat the view name on their own with a dbo.
    ''' prefix, so renaming the view means editing those strings as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackingArgsPackjobLabelData"
    ''' <summary>
    ''' Maps a member to its view column by reading only m.Name, so any MemberInfo whose name
    ''' matches a case works, whether it is a property, field or method. For example, the
    ''' FilterArguments property PackJobId yields "PackJobID". Names without a case, such as the
    ''' list property PackJobIds or TableName, throw NotSupportedException. The function is Shared,
    ''' so callers can use it without an instance or transaction.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' PackJobId is the one member whose column name differs from it, and only in casing:
            ' the constant is "PackJobID", matching the SELECT.
            Case "PackJobId"
                Return FieldNames.PackJobId
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PacksPerPallet"
                Return FieldNames.PacksPerPallet
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "PackTypeCode"
                Return FieldNames.PackTypeCode
            Case "GrowingMethodCode"
                Return FieldNames.GrowingMethodCode
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "AlternativeDescription"
                Return FieldNames.AlternativeDescription
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "LabelProductText"
                Return FieldNames.LabelProductText
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "PackerCode"
                Return FieldNames.PackerCode
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "StartDateTime"
                Return FieldNames.StartDateTime
            Case "ExternalProductCode"
                Return FieldNames.ExternalProductCode
            Case "TareWeight"
                Return FieldNames.TareWeight
            Case "ExternalProductBarCode"
                Return FieldNames.ExternalProductBarCode
            Case "VendorNumber"
                Return FieldNames.VendorNumber
            Case "VendorLabelAddressText"
                Return FieldNames.VendorLabelAddressText
            Case "SupplierLabelAddressText"
                Return FieldNames.SupplierLabelAddressText
            Case "Packrun"
                Return FieldNames.Packrun
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "GrowingRegion"
                Return FieldNames.GrowingRegion
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "LotCode"
                Return FieldNames.LotCode
            Case "Weight"
                Return FieldNames.Weight
            Case "ProductionArea"
                Return FieldNames.ProductionArea
            ' Reached for any member name not listed above. A new column therefore needs a case
            ' here, or filtering on its property fails at run time with this message.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' An instance holds no row data, only its arguments and transaction, so this returns the type
    ''' name "vw_PackingArgsPackjobLabelData" rather than anything about a record.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
    ''' <summary>
    ''' Instance access to TABLE_NAME, so callers holding an object get the view name without naming
    ''' the class.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Builds the fixed SELECT over all 31 view columns. It adds a WHERE clause built from
    ''' filterArgs and empty ORDER BY and GROUP BY parts, creates a command with the stored
    ''' arguments and transaction, and returns the filled DataTable. No paging or row limit is
    ''' applied here.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' The column order in this string sets the DataTable column ordinals.
        ' ListAsDataTableColumnIndex depends on it: PackJobID is column 0 and ProductionArea is
        ' column 30.
        Dim sSelectCommand As String = "SELECT " &
            " dbo.vw_PackingArgsPackjobLabelData.PackJobID, " &
            "dbo.vw_PackingArgsPackjobLabelData.PalletId, " &
            "dbo.vw_PackingArgsPackjobLabelData.PacksPerPallet, " &
            "dbo.vw_PackingArgsPackjobLabelData.ProductCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.PackTypeCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.GrowingMethodCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.FruitPerPack, " &
            "dbo.vw_PackingArgsPackjobLabelData.VarietyCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.VarietyDescription, " &
            "dbo.vw_PackingArgsPackjobLabelData.AlternativeDescription, " &
            "dbo.vw_PackingArgsPackjobLabelData.HarvestDate, " &
            "dbo.vw_PackingArgsPackjobLabelData.PalletNumber, " &
            "dbo.vw_PackingArgsPackjobLabelData.ProductSizeCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.LabelProductText, " &
            "dbo.vw_PackingArgsPackjobLabelData.GradeCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.PackerCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.SupplierCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.StartDateTime, " &
            "dbo.vw_PackingArgsPackjobLabelData.ExternalProductCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.TareWeight, " &
            "dbo.vw_PackingArgsPackjobLabelData.ExternalProductBarCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.VendorNumber, " &
            "dbo.vw_PackingArgsPackjobLabelData.VendorLabelAddressText, " &
            "dbo.vw_PackingArgsPackjobLabelData.SupplierLabelAddressText, " &
            "dbo.vw_PackingArgsPackjobLabelData.Packrun, " &
            "dbo.vw_PackingArgsPackjobLabelData.BrandCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.GrowingRegion, " &
            "dbo.vw_PackingArgsPackjobLabelData.HandlingUnitCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.LotCode, " &
            "dbo.vw_PackingArgsPackjobLabelData.Weight, " &
            "dbo.vw_PackingArgsPackjobLabelData.ProductionArea " &
             "FROM dbo.vw_PackingArgsPackjobLabelData"
        ' Converts the conditions recorded by the FilterArguments setters into the SQL condition
        ' text; filterArgs is also passed to CreateCommand below.
        Dim sWhereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        ' Both are left empty, so no ORDER BY or GROUP BY is requested and row order is whatever
        ' the database returns. Set sOrderBy here if callers need sorted rows.
        Dim sOrderBy As String = String.Empty
        Dim sGroupBy As String = String.Empty
        Try
            ' The Using block disposes the command once ExecuteDataTable has returned or thrown.
            ' Returning the table from inside the block works because the DataTable is already
            ' filled by then.
            Using cmd = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelectCommand, sWhereClause, sOrderBy, sGroupBy)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message. The original
            ' exception type, inner exception and stack trace are not attached, so a catch for a
            ' specific database exception type higher up will not match.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Both values are stored as given and used unchanged by every later ListAsDataTable call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    ''' <summary>
    ''' Collects WHERE conditions for ListAsDataTable. Each property setter calls
    ''' BaseFilterArguments.SetFilter with TABLE_NAME, a FieldNames column, a DbType, the value and
    ''' an operator. The optional arithOperator defaults to "=", so f.PalletId("&gt;") = 100 records
    ''' PalletId &gt; 100. Getters ignore the operator and read back the stored value through
    ''' GetFilterValue, falling back to the default they pass.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

#Region "Filter properties"
        ''' <summary>
        ''' These two attributes appear only on this property. RadPropertyKey pairs the view name
        ''' with the column "PackJobID", the same value as FieldNames.PackJobId.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_PackingArgsPackjobLabelData", "PackJobID")>
        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The default passed is Nothing, which for Integer is 0, so an unset filter reads
                ' as 0, the same as a filter set to 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackJobId, Nothing)
            End Get
            Set(value As Integer)
                ' Recorded as DbType.Int32 against column PackJobID, using the operator supplied
                ' at assignment time.
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for the same PackJobID column. It passes "PackJobIds" twice as
        ''' extra name arguments to the list overload of SetFilter, so one condition can cover
        ''' several ids.
        ''' </summary>
        Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
            End Set
        End Property
        ''' <summary>
        ''' Integer filter on PalletId that reads back 0 when unset, like PackJobId.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PalletId, passing "PalletIds" as both extra name arguments in the same way
        ''' as PackJobIds.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter recorded as DbType.Decimal; Nothing converts to 0D, so an unset filter
        ''' reads as 0.
        ''' </summary>
        Public Property PacksPerPallet(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PacksPerPallet, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.PacksPerPallet, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' String filters use DbType.AnsiString, the non-Unicode string type, and pass "" as the
        ''' default, so an unset filter reads as an empty string rather than Nothing.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingMethodCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingMethodCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' FruitPerPack is filtered as Int32, unlike the other count-like column PacksPerPallet,
        ''' which is Decimal.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property AlternativeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AlternativeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AlternativeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' For DateTime, the default Nothing becomes DateTime.MinValue, which is what the getter
        ''' returns when no HarvestDate filter is set.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to pair for HarvestDate through SetDateRange instead of a single operator
        ''' condition. How the bounds are applied is decided by the base class.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelProductText, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelProductText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackerCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Like HarvestDate, an unset StartDateTime filter reads back as DateTime.MinValue.
        ''' </summary>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.StartDateTime, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for StartDateTime, passing both dates to SetDateRange for that column.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalProductCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' TareWeight is filtered as DbType.Decimal, so fractional values can be compared.
        ''' </summary>
        Public Property TareWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TareWeight, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TareWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalProductBarCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductBarCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VendorNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VendorLabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorLabelAddressText, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VendorLabelAddressText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierLabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierLabelAddressText, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierLabelAddressText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Packrun is filtered as a string with AnsiString, like the code columns.
        ''' </summary>
        Public Property Packrun(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Packrun, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Packrun, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GrowingRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegion, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegion, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' LotCode is typed Integer and filtered as DbType.Int32, unlike the other *Code properties
        ''' here, which are AnsiString strings, so callers must assign a number.
        ''' </summary>
        Public Property LotCode(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LotCode, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.LotCode, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Weight uses DbType.Decimal like TareWeight and reads back 0 when unset.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The last filter property. New view columns need a matching property here, a FieldNames
        ''' constant and a GetPropertysFieldName case.
        ''' </summary>
        Public Property ProductionArea(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductionArea, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductionArea, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
#End Region

    End Class
    ''' <summary>
    ''' Column names exactly as they appear in the view. They are shared by the filter properties,
    ''' GetPropertysFieldName and ToArray, so changing one value here changes every condition built
    ''' on it.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Written "PackJobID" to match the view and both SELECT strings, although the constant's
        ''' own name ends in "Id".
        ''' </summary>
        Public Const PackJobId As String = "PackJobID"
        Public Const PalletId As String = "PalletId"
        Public Const PacksPerPallet As String = "PacksPerPallet"
        Public Const ProductCode As String = "ProductCode"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const AlternativeDescription As String = "AlternativeDescription"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const GradeCode As String = "GradeCode"
        Public Const PackerCode As String = "PackerCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const TareWeight As String = "TareWeight"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const VendorLabelAddressText As String = "VendorLabelAddressText"
        Public Const SupplierLabelAddressText As String = "SupplierLabelAddressText"
        Public Const Packrun As String = "Packrun"
        Public Const BrandCode As String = "BrandCode"
        Public Const GrowingRegion As String = "GrowingRegion"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const LotCode As String = "LotCode"
        Public Const Weight As String = "Weight"
        Public Const ProductionArea As String = "ProductionArea"

        ''' <summary>
        ''' Lists the same 31 columns in the same order as ListAsDataTable's SELECT, without the
        ''' view-name qualifier and with no WHERE or ORDER BY, so any clause has to be appended
        ''' after the FROM.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
              " PackJobID, " &
            "PalletId, " &
            "PacksPerPallet, " &
            "ProductCode, " &
            "PackTypeCode, " &
            "GrowingMethodCode, " &
            "FruitPerPack, " &
            "VarietyCode, " &
            "VarietyDescription, " &
            "AlternativeDescription, " &
            "HarvestDate, " &
            "PalletNumber, " &
            "ProductSizeCode, " &
            "LabelProductText, " &
            "GradeCode, " &
            "PackerCode, " &
            "SupplierCode, " &
            "StartDateTime, " &
            "ExternalProductCode, " &
            "TareWeight, " &
            "ExternalProductBarCode, " &
            "VendorNumber, " &
            "VendorLabelAddressText, " &
            "SupplierLabelAddressText, " &
            "Packrun, " &
            "BrandCode, " &
            "GrowingRegion, " &
            "HandlingUnitCode, " &
            "LotCode, " &
            "Weight, " &
            "ProductionArea " &
             "FROM dbo.vw_PackingArgsPackjobLabelData"

        ''' <summary>
        ''' Builds a new 31-element array on each call, so a caller can change its copy without
        ''' affecting other callers. Its order matches the enum:
        ''' ToArray()(ListAsDataTableColumnIndex.Weight), which is index 29, gives "Weight".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
            {PackJobId, PalletId, PacksPerPallet, ProductCode, PackTypeCode, GrowingMethodCode, FruitPerPack, VarietyCode, VarietyDescription, AlternativeDescription, HarvestDate, PalletNumber, ProductSizeCode, LabelProductText, GradeCode, PackerCode, SupplierCode, StartDateTime, ExternalProductCode, TareWeight, ExternalProductBarCode, VendorNumber, VendorLabelAddressText, SupplierLabelAddressText, Packrun, BrandCode, GrowingRegion, HandlingUnitCode, LotCode, Weight, ProductionArea}
        End Function

    End Class
    ''' <summary>
    ''' Ordinals of the columns in the DataTable from ListAsDataTable. For example,
    ''' row(ListAsDataTableColumnIndex.HarvestDate) reads column 10, HarvestDate. The values are
    ''' explicit, so reordering the SELECT requires renumbering them by hand.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackJobId = 0
        PalletId = 1
        PacksPerPallet = 2
        ProductCode = 3
        PackTypeCode = 4
        GrowingMethodCode = 5
        FruitPerPack = 6
        VarietyCode = 7
        VarietyDescription = 8
        AlternativeDescription = 9
        HarvestDate = 10
        PalletNumber = 11
        ProductSizeCode = 12
        LabelProductText = 13
        GradeCode = 14
        PackerCode = 15
        SupplierCode = 16
        StartDateTime = 17
        ExternalProductCode = 18
        TareWeight = 19
        ExternalProductBarCode = 20
        VendorNumber = 21
        VendorLabelAddressText = 22
        SupplierLabelAddressText = 23
        Packrun = 24
        BrandCode = 25
        GrowingRegion = 26
        HandlingUnitCode = 27
        LotCode = 28
        Weight = 29
        ''' <summary>
        ''' The highest index, 30, which gives 31 columns in total, the same count as
        ''' FieldNames.ToArray and the SELECT.
        ''' </summary>
        ProductionArea = 30
    End Enum
End Class
