' Adds the constructor and a connection-aware list query. The caller's filters are combined with
' id restrictions taken from the connection's characteristics before the query runs.
Imports System
Imports System.Data
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class vw_StockOnHandWebApiData

    ''' <summary>
    ''' Stores the arguments that both ListAsDataTable overloads pass to CreateCommand and
    ''' ExecuteDataTable.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Uses a different column list from the other overload: it omits SupplierId and adds
    ''' AlternatePalletNumber last. When connection is Nothing, only the caller's filters apply.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, connection As GardeLinApiConnection) As DataTable
        Dim selectStatement As String = "SELECT  dbo.vw_StockOnHandWebApiData.palletid, dbo.vw_StockOnHandWebApiData.PalletNumber, dbo.vw_StockOnHandWebApiData.Quantity, dbo.vw_StockOnHandWebApiData.ProductCode, dbo.vw_StockOnHandWebApiData.VarietyCode, dbo.vw_StockOnHandWebApiData.PlantingCode, dbo.vw_StockOnHandWebApiData.HarvestDate, dbo.vw_StockOnHandWebApiData.SupplierCode, dbo.vw_StockOnHandWebApiData.PalletTypeCode, dbo.vw_StockOnHandWebApiData.MixedMaterial, dbo.vw_StockOnHandWebApiData.PartPallet, dbo.vw_StockOnHandWebApiData.FacilityCode, dbo.vw_StockOnHandWebApiData.FacilityId, dbo.vw_StockOnHandWebApiData.PackedOnDate, dbo.vw_StockOnHandWebApiData.AvailableMarkets, dbo.vw_StockOnHandWebApiData.BrandId, dbo.vw_StockOnHandWebApiData.GradeId, dbo.vw_StockOnHandWebApiData.MarketerId, dbo.vw_StockOnHandWebApiData.PackerCode, dbo.vw_StockOnHandWebApiData.PackerDescription, dbo.vw_StockOnHandWebApiData.PackerPackingCode, dbo.vw_StockOnHandWebApiData.DespatchId, dbo.vw_StockOnHandWebApiData.PalletStatusID, dbo.vw_StockOnHandWebApiData.PalletStatusDescription, dbo.vw_StockOnHandWebApiData.ProductId, dbo.vw_StockOnHandWebApiData.PlantingId, dbo.vw_StockOnHandWebApiData.AlternatePalletNumber FROM dbo.vw_StockOnHandWebApiData"
        Dim whereClause As String = ""
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        Dim dt As DataTable

        whereClause = CreateWhereFromArrayList(filterArgs)

        If connection IsNot Nothing Then
            For Each characteristic As GardeLinApiConnectionSohCharacteristic In connection.GardeLinApiConnectionSohCharacteristics
                ' Type ids 1 to 4 restrict GradeId, MarketerId, BrandId and SupplierId; other ids
                ' add nothing. Repeated types each add a clause, so every clause must hold. For
                ' example, type 3 with "5, 9" appends " AND BrandId IN (5,9)".
                Select Case characteristic.CharacteristicTypeId
                    Case 1
                        whereClause = $"{whereClause} AND GradeId IN ({ToIdList(characteristic.CharacteristicValue)})"
                    Case 2
                        whereClause = $"{whereClause} AND MarketerId IN ({ToIdList(characteristic.CharacteristicValue)})"
                    Case 3
                        whereClause = $"{whereClause} AND BrandId IN ({ToIdList(characteristic.CharacteristicValue)})"
                    Case 4
                        whereClause = $"{whereClause} AND SupplierId IN ({ToIdList(characteristic.CharacteristicValue)})"
                End Select
            Next
        End If


        Try
            Using dbcmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereClause, orderBy, groupBy)
                ' Allows 300 seconds, where the other overload leaves the timeout unchanged.
                dbcmd.CommandTimeout = 300
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbcmd)
            End Using
            Return dt
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Keeps only parts that parse as integers and writes them back out, so "3, x,07" gives "3,7".
    ''' When no part parses, it returns "NULL", and IN (NULL) matches no rows.
    ''' </summary>
    Private Shared Function ToIdList(ByVal value As Object) As String
        Dim ids As New List(Of String)
        For Each part As String In Convert.ToString(value).Split(","c)
            Dim id As Integer
            If Integer.TryParse(part.Trim(), id) Then ids.Add(id.ToString())
        Next
        If ids.Count = 0 Then Return "NULL"
        Return String.Join(",", ids)
    End Function

End Class
