' Runs a SELECT over the despatch allocate pack/pallet summary view and returns the rows as a
' DataTable, narrowed by a WHERE clause built from filter arguments. The constructor stores the
' system arguments and a database transaction. ListAsDataTable hands both to the shared Data
' helpers, which build and run the command. When the registry flag ShowOriginalPalletsV2 is on,
' the same query is pointed at the Originals view and gains one extra column. Shared helpers map
' member names to column names for filter expressions and list the columns to show at pallet level
' and at pack level.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.ObjectCache
Imports Torvovia.CoolstoreMap
Imports DorleZa.RegistryWrappers
Imports DorleZa.Interfaces

<System.Runtime.Serialization.DataContract()>
Partial Public Class vw_DespatchAllocatePackPalletSummary

    ''' <summary>
    ''' Read twice in ListAsDataTable: once for the registry flag lookup and once for building and
    ''' running the command.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed unchanged to both Data calls in ListAsDataTable; no member here commits, rolls back
    ''' or disposes it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>Table Name (Needed to allow the class to be generic)</summary>
    Public Const TABLE_NAME As String = "vw_DespatchAllocatePackPalletSummary"
    ''' <summary>
    ''' Matches on m.Name alone and returns the view's column name for use in filter expressions.
    ''' Several constants differ in case from the member names, so a member named OrderLineId yields
    ''' "OrderLineID" and PackId yields "PackID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "Pallet"
                Return FieldNames.Pallet
            Case "Pack"
                Return FieldNames.Pack
            Case "Product"
                Return FieldNames.Product
            Case "LineNumber"
                Return FieldNames.LineNumber
            Case "PalletProduct"
                Return FieldNames.PalletProduct
            Case "PalletId"
                Return FieldNames.PalletId
            Case "ProductId"
                Return FieldNames.ProductId
            Case "OrderLineId"
                Return FieldNames.OrderLineId
            Case "PricePerUnit"
                Return FieldNames.PricePerUnit
            Case "BatchId"
                Return FieldNames.BatchId
            Case "PackedOnDate"
                Return FieldNames.PackedOnDate
            Case "BestBeforeDate"
                Return FieldNames.BestBeforeDate
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            Case "Weight"
                Return FieldNames.Weight
            Case "PalletTypeDescription"
                Return FieldNames.PalletTypeDescription
            Case "PackId"
                Return FieldNames.PackId
            Case "OrderUnitTypeId"
                Return FieldNames.OrderUnitTypeId
            Case "CountUnitsAtPalletLevel"
                Return FieldNames.CountUnitsAtPalletLevel
            Case "Location"
                Return FieldNames.Location
            Case "Despatched"
                Return FieldNames.Despatched
            Case "Supplier"
                Return FieldNames.Supplier
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "Grade"
                Return FieldNames.Grade
            Case "Variety"
                Return FieldNames.Variety
            Case "HandlingUnit"
                Return FieldNames.HandlingUnit
            Case "ProductSize"
                Return FieldNames.ProductSize
            Case "NewPalletNumber"
                Return FieldNames.NewPalletNumber
            Case "PalletStatusId"
                Return FieldNames.PalletStatusId
            Case "PalletStatusDescription"
                Return FieldNames.PalletStatusDescription
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            ' Any name without a Case lands here, so a column added to FieldNames also needs a
            ' Case above before it can be used in a filter expression.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Uses the runtime type, so a derived class would report its own name rather than TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' Always reports the base view name, even when ListAsDataTable has switched its query to the
    ''' Originals view.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>List Objects as a DataTable</summary>
    ''' <param name="filterArgs">Filter arguments</param>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim SQLSelectPartStr As String = String.Empty
        Dim OrderByPartStr As String = String.Empty
        Dim dTable As DataTable
        ' Every column is qualified with the view name, so one Replace can retarget all of them
        ' together. AlternatePalletNumber is selected here although FieldNames has no constant for
        ' it.
        Dim SQL2000SelectStr As String = "SELECT  dbo.vw_DespatchAllocatePackPalletSummary.DespatchID, dbo.vw_DespatchAllocatePackPalletSummary.Pallet, dbo.vw_DespatchAllocatePackPalletSummary.Pack, dbo.vw_DespatchAllocatePackPalletSummary.Product, dbo.vw_DespatchAllocatePackPalletSummary.LineNumber, dbo.vw_DespatchAllocatePackPalletSummary.PalletProduct, dbo.vw_DespatchAllocatePackPalletSummary.PalletId, dbo.vw_DespatchAllocatePackPalletSummary.ProductId, dbo.vw_DespatchAllocatePackPalletSummary.OrderLineID, dbo.vw_DespatchAllocatePackPalletSummary.PricePerUnit, dbo.vw_DespatchAllocatePackPalletSummary.BatchId, dbo.vw_DespatchAllocatePackPalletSummary.PackedOnDate, dbo.vw_DespatchAllocatePackPalletSummary.BestBeforeDate, dbo.vw_DespatchAllocatePackPalletSummary.HarvestDate, dbo.vw_DespatchAllocatePackPalletSummary.ProduceId, dbo.vw_DespatchAllocatePackPalletSummary.FruitPerPack, dbo.vw_DespatchAllocatePackPalletSummary.Weight, dbo.vw_DespatchAllocatePackPalletSummary.PalletTypeDescription, dbo.vw_DespatchAllocatePackPalletSummary.PackID, dbo.vw_DespatchAllocatePackPalletSummary.OrderUnitTypeID, dbo.vw_DespatchAllocatePackPalletSummary.CountUnitsAtPalletLevel, dbo.vw_DespatchAllocatePackPalletSummary.Location, dbo.vw_DespatchAllocatePackPalletSummary.Despatched, dbo.vw_DespatchAllocatePackPalletSummary.Supplier, dbo.vw_DespatchAllocatePackPalletSummary.ProductCode, dbo.vw_DespatchAllocatePackPalletSummary.ProductDescription, dbo.vw_DespatchAllocatePackPalletSummary.Grade, dbo.vw_DespatchAllocatePackPalletSummary.Variety, dbo.vw_DespatchAllocatePackPalletSummary.HandlingUnit, dbo.vw_DespatchAllocatePackPalletSummary.ProductSize, dbo.vw_DespatchAllocatePackPalletSummary.NewPalletNumber, dbo.vw_DespatchAllocatePackPalletSummary.PalletStatusId, dbo.vw_DespatchAllocatePackPalletSummary.PalletStatusDescription, dbo.vw_DespatchAllocatePackPalletSummary.AlternatePalletNumber, dbo.vw_DespatchAllocatePackPalletSummary.PlantingCode, dbo.vw_DespatchAllocatePackPalletSummary.SupplierCode, dbo.vw_DespatchAllocatePackPalletSummary.SupplierModuleCode, dbo.vw_DespatchAllocatePackPalletSummary.SupplierModuleDescription, dbo.vw_DespatchAllocatePackPalletSummary.SupplierDescription FROM dbo.vw_DespatchAllocatePackPalletSummary"
        Dim whereStr As String = Data.CreateWhereFromArrayList(filterArgs)
        ' Order matters here. The first Replace renames every qualified reference, including the
        ' one in the FROM clause, and only after that can the second Replace find the renamed FROM
        ' and insert AllocatedPalletId before it. whereStr gets the same renaming, so any
        ' reference in it to the view points at the Originals view.
        If Registry.AppReg(mSysArgs).ShowOriginalPalletsV2 Then
            SQL2000SelectStr = SQL2000SelectStr.Replace(TABLE_NAME, "vw_DespatchAllocatePackPalletSummaryOriginals")
            SQL2000SelectStr = SQL2000SelectStr.Replace("FROM dbo.vw_DespatchAllocatePackPalletSummaryOriginals", ", dbo.vw_DespatchAllocatePackPalletSummaryOriginals.AllocatedPalletId FROM dbo.vw_DespatchAllocatePackPalletSummaryOriginals")
            whereStr = whereStr.Replace(TABLE_NAME, "vw_DespatchAllocatePackPalletSummaryOriginals")

        End If
        Try
            ' The empty select-part and order-by strings are passed as they are, and the Using
            ' disposes the command once the table has been filled.
            Using sqlComm = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQL2000SelectStr, whereStr, SQLSelectPartStr, OrderByPartStr)
                dTable = Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlComm)
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        ' Reached only when ExecuteDataTable returned, because every failure leaves through the
        ' Throw above.
        Return dTable
    End Function

    ''' <summary>
    ''' Both arguments are stored as given, with no checks; ListAsDataTable is the member that reads
    ''' them.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns a new array of column names on each call; each name equals the matching FieldNames
    ''' constant.
    ''' </summary>
    Public Shared Function GetPalletVisibleColumns() As IEnumerable(Of String)
        Return {"Pallet", "PalletProduct", "Despatched", "Location"}
    End Function

    ''' <summary>
    ''' Pack-level counterpart of GetPalletVisibleColumns; it also returns a new array on each call.
    ''' </summary>
    Public Shared Function GetPackVisibleColumns() As IEnumerable(Of String)
        Return {"Product", "LineNumber", "Pack"}
    End Function


End Class
