Imports System.Data.Common
Imports Torvovia.Interfaces
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication

''' <summary>
''' Imports the marketer's pallet indicator types, matched by code, so that pallet indicators
''' can find them by code.
''' </summary>
Public Class WebApiPalletIndicatorTypeImport : Implements IGardeLinWebApiMasterDataImporter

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
        ' A missing collection is skipped without saving anything or raising RecordSaved.
        If masterData.PalletIndicatorTypes IsNot Nothing Then
            'The WebApiMasterDataManager has a Marketer Pallet Indicator Type collection, so import it.
            Dim rec As New PalletIndicatorType(sysArgs, trans)
            For Each MarketerPalletIndicatorType As PalletIndicatorTypeJson In masterData.PalletIndicatorTypes
                'Test if this link is to be cancelled
                If CancelImport Then Exit Sub
                Dim result As IMethodResult = rec.OpenRecordByPalletIndicatorTypeCode(MarketerPalletIndicatorType.Code)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    rec.AddNew()
                End If
                rec.PalletIndicatorTypeCode = MarketerPalletIndicatorType.Code
                rec.PalletIndicatorTypeDescription = MarketerPalletIndicatorType.Description
                rec.DeletedDate = MarketerPalletIndicatorType.DeletedDate
                ' Records whether the marketer sent this type, taken from its SendToPackhouse
                ' flag.
                rec.SentFromMarketer = MarketerPalletIndicatorType.SendToPackhouse
                result = rec.SaveRecord
                ' Raised whether or not the save worked; handlers read the result, keyed by
                ' the marketer code.
                RaiseEvent RecordSaved(result, rec.ClassNameAsWords, MarketerPalletIndicatorType.Code)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    ' Only a successful save writes the packhouse ID back to the marketer
                    ' item.
                    MarketerPalletIndicatorType.Id = rec.ID
                End If
            Next
            rec = Nothing
        End If
    End Sub

#End Region

End Class
