' Label generator that also keeps its system arguments and transaction, so it can check whether
' pallet cards were already printed. IsReprint reads the application registry setting first, then
' searches TransPalletPrintJob records.
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting
Imports Torvovia.Core
Imports System.Data.Common
Imports Torvovia.Interfaces
Public Class TabletLabelPrinter
    Inherits LabelGenerator

    Private Property _sysArgs As ISystemArguments
    Private Property _dbTrans As DbTransaction

    Sub New(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction)
        MyBase.New(sysArgs, dbTrans)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
    End Sub

    ''' <summary>
    ''' True when any listed pallet already has a print job with this card type and format. It is
    ''' False without querying when the reprint confirmation setting is off, and False for an empty
    ''' list.
    ''' </summary>
    Public Function IsReprint(ByVal palletIds As List(Of Integer), ByVal palletCardTypeId As Integer, ByVal palletCardFormatId As Integer) As Boolean
        If Not Registry.AppReg(_sysArgs, _dbTrans).ShowPalletCardReprintConfirmation Then Return False
        ' Ids are queried in batches of 1000 and the loop stops at the first batch with a match,
        ' e.g. 2500 ids take at most three queries of 1000, 1000 and 500.
        For Each subPalletIds In palletIds.InBatches(1000)
            Dim filter As New TransPalletPrintJob.FilterArguments With {.PalletIds = subPalletIds.ToList(),
                                                                        .PalletCardTypeId = palletCardTypeId,
                                                                        .PalletCardFormatId = palletCardFormatId}
            Dim transPallet As New TransPalletPrintJob(_sysArgs, _dbTrans)
            Dim transPalletDt = transPallet.FetchListWithProperties(filter)
            ' Rows.Count is converted to Boolean, so any non-zero count counts as a match.
            If transPalletDt IsNot Nothing AndAlso transPalletDt.Rows.Count Then
                Return True
            End If
        Next
        Return False

    End Function

End Class
