' Builds the original-pallet entries attached to an exported pallet from a data table that
' InitCache loads once. CreateOriginalPallets filters that cached table in memory by pallet,
' product, planting, harvest date and pack date. InitCache has to run first, since without a cache
' every call returns an empty list.
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports DorleZa
Imports Torvovia.Core.RadExtensions
Imports Torvovia.Interfaces

''' <summary>
''' Loads OriginalPallet data for export as part of the Pallet,
''' </summary>
''' <remarks></remarks>
Public Class OriginalPalletDataHelper

    Private _originalPalletDataCache As DataTable
    Private _sysargs As ISystemArguments

    Public Sub New(sysargs As ISystemArguments)
        Me._sysargs = sysargs
    End Sub

    ''' <summary>
    ''' Calling this again replaces the cache with a fresh load.
    ''' </summary>
    Public Sub InitCache()

        With New BusinessObjects.vw_OriginalPalletData(_sysargs, Nothing)
            _originalPalletDataCache = .ListAsDataTable(New BusinessObjects.vw_OriginalPalletData.FilterArguments())
        End With

    End Sub

    Public Function CreateOriginalPallets(palletId As Integer, productId As String, plantingId As String, harvestDate As Date, packDate As Date) As IEnumerable(Of OriginalPalletJson)

        Dim originalPalletJsons As New List(Of OriginalPalletJson)

        If _originalPalletDataCache IsNot Nothing Then

            ' The dates are compared with Date equality, so a row is included only if its time
            ' part matches as well.
            Using dt = _originalPalletDataCache.AsEnumerable.
                Where(Function(dr) dr.NzInt("PalletId") = palletId AndAlso dr.NzInt("ProductId") = productId AndAlso dr.NzInt("PlantingId") = plantingId AndAlso CDate(dr("HarvestDate")) = harvestDate AndAlso CDate(dr("PackedOnDate")) = packDate).GetEnumerator

                While dt.MoveNext
                    With dt.Current

                        ' Each matching row becomes one entry holding its original pallet number
                        ' and quantity.
                        Dim originalPalletJson = New OriginalPalletJson() With {
                            .PalletNumber = CStr(dt.Current("OriginalPallet")),
                            .Quantity = CDec(dt.Current("Quantity"))
                        }

                        originalPalletJsons.Add(originalPalletJson)

                    End With
                End While

            End Using

        End If

        Return originalPalletJsons

    End Function


End Class
