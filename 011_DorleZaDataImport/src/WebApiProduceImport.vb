Imports System.Data.Common
Imports Torvovia.Interfaces
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication

''' <summary>
''' Imports the marketer's produce, matched by produce code; known codes are updated and new
''' ones added.
''' </summary>
Public Class WebApiProduceImport : Implements IGardeLinWebApiMasterDataImporter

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
        ' Without a produce collection nothing is saved and no event is raised.
        If masterData.Produces IsNot Nothing Then
            'The WebApiMasterDataManager has a Marketer Produce collection, so import it.
            Dim rec As New Produce(sysArgs, trans)
            For Each MarketerProduce As ProduceJson In masterData.Produces
                'Test if this link is to be cancelled
                If CancelImport Then Exit Sub
                Dim result As IMethodResult = rec.OpenRecordByProduceCode(MarketerProduce.Code)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    rec.AddNew()
                End If
                rec.ProduceCode = MarketerProduce.Code
                rec.DescriptionField = MarketerProduce.Description
                ' Always copied, so the stored deleted date tracks the marketer's value.
                rec.DeletedDate = MarketerProduce.DeletedDate
                result = rec.SaveRecord
                ' Raised for every save attempt, including failures, with the produce code as
                ' the line.
                RaiseEvent RecordSaved(result, rec.ClassNameAsWords, MarketerProduce.Code)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    ' Only a successful save writes the packhouse ID back.
                    MarketerProduce.Id = rec.ID
                End If
            Next
            rec = Nothing
        End If
    End Sub

#End Region

End Class
