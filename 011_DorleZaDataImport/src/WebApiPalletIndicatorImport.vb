Imports System.Data.Common
Imports Torvovia.Interfaces
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication

''' <summary>
''' Imports the marketer's pallet indicators, linking each to a pallet indicator type looked up
''' by code in the packhouse records.
''' </summary>
Public Class WebApiPalletIndicatorImport : Implements IGardeLinWebApiMasterDataImporter

#Region "Events and Event Handlers"

    Public Event RecordSaved(savedRecord As IMethodResult, recordDesc As String, importLine As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved
#End Region

#Region "Interface Implementation"

    ''' <summary>
    ''' This Property is used to indicate that the user requires the import to be stopped.
    ''' It must be tested for at the start of each iteration through the import file, to allow
    ''' the import to quit gracefully.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport
#End Region

#Region "Subroutines and Functions"

    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
        ' With no indicator collection nothing is saved and RecordSaved is never raised.
        If masterData.PalletIndicators IsNot Nothing Then
            'The WebApiMasterDataManager has a Marketer Palletindicator collection, so import it.
            Dim rec As New PalletIndicator(sysArgs, trans)
            For Each MarketerPalletIndicator As PalletIndicatorJson In masterData.PalletIndicators
                'Test if this link is to be cancelled
                Dim IndType As New PalletIndicatorType(sysArgs, trans)
                ' Exiting here leaves items already saved in place; only the remaining items
                ' are skipped.
                If CancelImport Then Exit Sub
                Dim result As IMethodResult = rec.OpenRecordByPalletIndicatorCode(MarketerPalletIndicator.Code)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    rec.AddNew()
                End If
                rec.PalletIndicatorCode = MarketerPalletIndicator.Code
                rec.PalletIndicatorDescription = MarketerPalletIndicator.Description
                rec.DeletedDate = MarketerPalletIndicator.DeletedDate
                'Add the link to the Pallet Indicator Type
                result = IndType.OpenRecordByPalletIndicatorTypeCode(MarketerPalletIndicator.PalletIndicatorType.Code)

                ' When the type code is not found the link is left as it was, so the type must
                ' already exist here to be linked.
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    rec.PalletIndicatorTypeId = IndType.ID
                End If
                result = rec.SaveRecord
                ' Raised for failed saves too, so handlers must check the result; the marketer
                ' code identifies the item.
                RaiseEvent RecordSaved(result, rec.ClassNameAsWords, MarketerPalletIndicator.Code)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    ' The packhouse ID is written back only after a successful save, so a
                    ' failed item keeps its previous Id.
                    MarketerPalletIndicator.Id = rec.ID
                End If
            Next
            rec = Nothing
        End If
    End Sub

#End Region

End Class
