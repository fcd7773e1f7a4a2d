' Reads rows of the database view vw_UpdatePackPlantingsDataSource into a DataTable, narrowed by
' criteria a caller sets on the nested FilterArguments class. A caller builds an instance with
' system arguments and a transaction, sets filter properties, then calls ListAsDataTable.
' ListAsDataTable turns the filters into a WHERE clause, builds a command and runs it, passing the
' stored arguments and transaction to both steps. FieldNames holds the 23 column names shared by
' the filter properties, the member-to-column lookup and the query text. The SELECT list,
' FieldNames.ToArray, OpenRecordSelect and ListAsDataTableColumnIndex name the columns in the same
' order, so each enum value is the position of its column in the returned table.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Marked as a data contract, but no member carries DataMember, so under DataContractSerializer
''' rules none of its fields or properties are serialized.
''' </summary>
<DataContract()>
Public Class vw_UpdatePackPlantingsDataSource

#Region "Shared Methods"

    ''' <summary>
    ''' Connection context from the constructor, passed unchanged to CreateCommand and
    ''' Data.ExecuteDataTable on each ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction given to the command and to the execution call; it is set only in the
    ''' constructor, so one instance always queries under the same transaction object.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' Name of the view, used as the table key in every RadPropertyKey attribute and every
    ''' SetFilter and GetFilterValue call in FilterArguments, and returned by TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_UpdatePackPlantingsDataSource"

    ''' <summary>
    ''' Translates a member's name into the view column it stands for. The match uses m.Name only,
    ''' so a member with one of these names maps the same way whichever type declares it. Example: a
    ''' MemberInfo named PalletTypeId returns "PalletTypeID", the spelling the view uses.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "ProductId"
                Return FieldNames.ProductId
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "PalletTypeId"
                Return FieldNames.PalletTypeId
            Case "PalletTypeCode"
                Return FieldNames.PalletTypeCode
            Case "PalletTypeDescription"
                Return FieldNames.PalletTypeDescription
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "NumberOfPacks"
                Return FieldNames.NumberOfPacks
            Case "UnitWeight"
                Return FieldNames.UnitWeight
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription
            Case "PlantingId"
                Return FieldNames.PlantingId
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "BatchId"
                Return FieldNames.BatchId
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "InwardsReceiptId"
                Return FieldNames.InwardsReceiptId
            Case "PalletProductDescription"
                Return FieldNames.PalletProductDescription
            Case "PalletVarietyCode"
                Return FieldNames.PalletVarietyCode
            ' Any other name, including the list-valued filter names such as PalletIds or
            ' BatchIds, falls here and throws NotSupportedException with the member name in the
            ' message.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "Object Methods"
    ''' <summary>
    ''' For this class the result equals TABLE_NAME, but GetType reads the runtime type, so a
    ''' derived class would report its own name instead.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
#End Region

    ''' <summary>
    ''' Instance access to TABLE_NAME for callers that hold an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region "Public Methods"

#Region "ListAsDataTable method"
    ''' <summary>
    ''' Returns every column of the view for the rows matching filterArgs. The column list is fixed,
    ''' and sortOrder and groupBy are passed to CreateCommand as empty strings, so the WHERE text
    ''' built from filterArgs is the only part of the SQL assembled here that changes between calls.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim mdt As DataTable
        Dim sqlWhere As String
        Dim sortOrder As String = String.Empty
        Dim groupBy As String = String.Empty
        ' Columns are qualified with schema and view name and listed in ListAsDataTableColumnIndex
        ' order, so index 11 (NumberOfPacks) reads the twelfth column. Adding or moving a column
        ' here means changing the enum, FieldNames.ToArray and OpenRecordSelect in step.
        Dim sqlSelect As String = "SELECT  dbo.vw_UpdatePackPlantingsDataSource.PalletId, " &
            "dbo.vw_UpdatePackPlantingsDataSource.PalletNumber, " &
            "dbo.vw_UpdatePackPlantingsDataSource.ProductId, " &
            "dbo.vw_UpdatePackPlantingsDataSource.ProductCode, " &
            "dbo.vw_UpdatePackPlantingsDataSource.ProductDescription, " &
            "dbo.vw_UpdatePackPlantingsDataSource.PalletTypeID, " &
            "dbo.vw_UpdatePackPlantingsDataSource.PalletTypeCode, " &
            "dbo.vw_UpdatePackPlantingsDataSource.PalletTypeDescription, " &
            "dbo.vw_UpdatePackPlantingsDataSource.VarietyId, " &
            "dbo.vw_UpdatePackPlantingsDataSource.VarietyCode, " &
            "dbo.vw_UpdatePackPlantingsDataSource.VarietyDescription, " &
            "dbo.vw_UpdatePackPlantingsDataSource.NumberOfPacks, " &
            "dbo.vw_UpdatePackPlantingsDataSource.UnitWeight, " &
            "dbo.vw_UpdatePackPlantingsDataSource.SupplierModuleId, " &
            "dbo.vw_UpdatePackPlantingsDataSource.SupplierModuleCode, " &
            "dbo.vw_UpdatePackPlantingsDataSource.SupplierModuleDescription, " &
            "dbo.vw_UpdatePackPlantingsDataSource.PlantingId, " &
            "dbo.vw_UpdatePackPlantingsDataSource.PlantingCode, " &
            "dbo.vw_UpdatePackPlantingsDataSource.BatchId, " &
            "dbo.vw_UpdatePackPlantingsDataSource.BatchCode, " &
            "dbo.vw_UpdatePackPlantingsDataSource.InwardsReceiptId, " &
            "dbo.vw_UpdatePackPlantingsDataSource.PalletProductDescription, " &
            "dbo.vw_UpdatePackPlantingsDataSource.PalletVarietyCode " &
            "FROM dbo.vw_UpdatePackPlantingsDataSource"
        ' The WHERE text is built before the command exists; CreateCommand then receives both this
        ' text and filterArgs itself.
        sqlWhere = CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once execution finishes or throws; the
            ' DataTable is held in a local and returned after the block ends.
            Using cmd As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sortOrder, groupBy)
                mdt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return mdt
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception carrying only the original message, so
            ' callers can't catch a database-specific exception type or reach the original
            ' exception from here.
            Throw New Exception(ex.Message)
        End Try

    End Function


#End Region

    ''' <summary>
    ''' Both arguments are stored as given and used by every query this instance runs; nothing is
    ''' opened or checked here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

#Region "Filter Class"
    ''' <summary>
    ''' Collects filter criteria for the view on top of BaseFilterArguments. Each setter records the
    ''' column, DbType, value and comparison operator with SetFilter; each getter reads the value
    ''' back with GetFilterValue, passing 0 or an empty string as the default. The operator is an
    ''' optional property parameter, so filter.ProductId = 5 passes "=", while
    ''' filter.ProductId("&lt;&gt;") = 5 passes "&lt;&gt;".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region "Read Write Properties"

        ''' <summary>
        ''' List form of the PalletId filter: it shares the PalletId column key and passes the list
        ''' plus two name strings to the longer form of SetFilter. Being write-only, it gives no way
        ''' to read the list back.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletId)> _
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value,
                            arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        ''' <summary>
        ''' Scalar PalletId filter, whose DisplayName attribute is the literal text "False"; the
        ''' getter hands GetFilterValue 0 as its default.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletId)> _
        <System.ComponentModel.DisplayName("False")> _
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value,
                            arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String columns are filtered with DbType.String and read back with an empty-string
        ''' default; every code and description property below repeats this pattern.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletNumber)> _
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.ProductId)> _
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, Value,
                            arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' One of eight write-only list filters, all on Id columns; code, description and Decimal
        ''' columns have no list form.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.ProductId)> _
     Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, Value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, FieldNames.ProductCode)> _
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.ProductDescription)> _
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both the attribute and SetFilter use FieldNames.PalletTypeId, whose value is
        ''' "PalletTypeID", so this filter names the column as the view spells it.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletTypeId)> _
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PalletTypeId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, Value,
                            arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletTypeId)> _
    Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, Value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletTypeCode)> _
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeCode, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.PalletTypeDescription)> _
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeDescription, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.VarietyId)> _
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, Value,
                            arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as PalletIds; both name strings passed to SetFilter are the property name
        ''' "VarietyIds".
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.VarietyId)> _
    Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, Value,
                            arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, FieldNames.VarietyCode)> _
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.VarietyDescription)> _
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter sent with DbType.Decimal, so fractional values are kept; for example
        ''' NumberOfPacks("&gt;=") = 2.5D passes "&gt;=" and 2.5 to SetFilter.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.NumberOfPacks)> _
        Public Property NumberOfPacks(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.NumberOfPacks, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.NumberOfPacks, DbType.Decimal, Value,
                            arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Follows the NumberOfPacks Decimal pattern, with 0 as the default handed to
        ''' GetFilterValue.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.UnitWeight)> _
        Public Property UnitWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitWeight, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.UnitWeight, DbType.Decimal, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleId)> _
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, Value,
                            arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list filter on SupplierModuleId; like every list property here, its name is
        ''' absent from GetPropertysFieldName.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleId)> _
        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, Value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleCode)> _
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleDescription)> _
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.PlantingId)> _
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PlantingId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, Value,
                            arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of PlantingId, keyed on the same column as the scalar property above it.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PlantingId)> _
              Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, Value,
                            arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, FieldNames.PlantingCode)> _
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.BatchId)> _
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, Value,
                            arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, FieldNames.BatchId)> _
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, Value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, FieldNames.BatchCode)> _
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.InwardsReceiptId)> _
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, Value,
                            arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Last list filter; it keys the same column as InwardsReceiptId and passes
        ''' "InwardsReceiptIds" as both name strings.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.InwardsReceiptId)> _
       Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal Value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, Value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletProductDescription)> _
        Public Property PalletProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletProductDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletProductDescription, DbType.String, Value,
                            arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last filter property; like every string filter in this class it has no list form.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletVarietyCode)> _
        Public Property PalletVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletVarietyCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletVarietyCode, DbType.String, Value,
                            arithOperator)
            End Set
        End Property


#End Region
    End Class

#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Column names of the view as string constants, shared by the filter properties,
    ''' GetPropertysFieldName and the query text. Each value equals its constant's name except
    ''' PalletTypeId, which holds "PalletTypeID".
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        ''' <summary>
        ''' The capital D matches both SELECT lists; changing it changes the column name used by
        ''' every PalletTypeId filter and by GetPropertysFieldName.
        ''' </summary>
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const NumberOfPacks As String = "NumberOfPacks"
        Public Const UnitWeight As String = "UnitWeight"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const PalletProductDescription As String = "PalletProductDescription"
        Public Const PalletVarietyCode As String = "PalletVarietyCode"


        ''' <summary>
        ''' Builds a new array on each call, in the same order as the SELECT columns and
        ''' ListAsDataTableColumnIndex, so ToArray()(5) is "PalletTypeID" and ToArray()(22) is
        ''' "PalletVarietyCode".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PalletId, PalletNumber, ProductId, ProductCode, ProductDescription, PalletTypeId, PalletTypeCode, PalletTypeDescription, VarietyId, VarietyCode,
                VarietyDescription, NumberOfPacks, UnitWeight, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, PlantingId, PlantingCode, BatchId, BatchCode,
                InwardsReceiptId, PalletProductDescription, PalletVarietyCode}
        End Function
        ''' <summary>
        ''' Same 23 columns in the same order as the ListAsDataTable query, but with unqualified
        ''' column names, so it can be used as is wherever the view is the only source.
        ''' </summary>
        Public Const OpenRecordSelect As String _
          = "SELECT " & _
              " PalletId, " & _
            "PalletNumber, " & _
            "ProductId, " & _
            "ProductCode, " & _
            "ProductDescription, " & _
            "PalletTypeID, " & _
            "PalletTypeCode, " & _
            "PalletTypeDescription, " & _
            "VarietyId, " & _
            "VarietyCode, " & _
            "VarietyDescription, " & _
            "NumberOfPacks, " & _
            "UnitWeight, " & _
            "SupplierModuleId, " & _
            "SupplierModuleCode, " & _
            "SupplierModuleDescription, " & _
            "PlantingId, " & _
            "PlantingCode, " & _
            "BatchId, " & _
            "BatchCode, " & _
            "InwardsReceiptId, " & _
            "PalletProductDescription, " & _
            "PalletVarietyCode " & _
            "FROM dbo.vw_UpdatePackPlantingsDataSource"

    End Class

#End Region

#Region "ColumnIndex"
    ''' <summary>
    ''' Zero-based positions of the columns in the table ListAsDataTable returns, following the
    ''' SELECT order: PalletId is 0, NumberOfPacks 11 and PalletVarietyCode 22. Inserting a member
    ''' shifts every later value and every index-based read that relies on it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PalletId
        PalletNumber
        ProductId
        ProductCode
        ProductDescription
        ''' <summary>
        ''' Written PalletTypeId here while the column is PalletTypeID; only its position, 5,
        ''' matters for indexing.
        ''' </summary>
        PalletTypeId
        PalletTypeCode
        PalletTypeDescription
        VarietyId
        VarietyCode
        VarietyDescription
        NumberOfPacks
        UnitWeight
        SupplierModuleId
        SupplierModuleCode
        SupplierModuleDescription
        PlantingId
        PlantingCode
        BatchId
        BatchCode
        InwardsReceiptId
        PalletProductDescription
        ''' <summary>
        ''' Last column, index 22; the enum has 23 members for the 23 selected columns.
        ''' </summary>
        PalletVarietyCode
    End Enum
#End Region

End Class
