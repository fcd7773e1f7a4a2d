Imports System.Data.Common
Imports Torvovia.Interfaces
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication

''' <summary>
''' Imports the marketer's ports, matched by port code; existing records are updated and unknown
''' codes added.
''' </summary>
Public Class WebApiPortImport : Implements IGardeLinWebApiMasterDataImporter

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
        ' No port collection means no saves and no RecordSaved events.
        If masterData.Ports IsNot Nothing Then
            'The WebApiMasterDataManager has a Marketer Port collection, so import it.
            Dim rec As New Port(sysArgs, trans)
            For Each MarketerPort As PortJson In masterData.Ports
                'Test if this link is to be cancelled
                If CancelImport Then Exit Sub
                Dim result As IMethodResult = rec.OpenRecordByPortCode(MarketerPort.Code)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    rec.AddNew()
                End If
                rec.PortCode = MarketerPort.Code
                rec.PortDescription = MarketerPort.Description
                ' Always copied, so the stored deleted date follows the marketer's value on
                ' each import.
                rec.DeletedDate = MarketerPort.DeletedDate
                result = rec.SaveRecord
                ' Raised after every save attempt, success or not, with the port code.
                RaiseEvent RecordSaved(result, rec.ClassNameAsWords, MarketerPort.Code)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    ' Written back only on success, so a failed port keeps its previous Id.
                    MarketerPort.Id = rec.ID
                End If
            Next
            rec = Nothing
        End If
    End Sub

#End Region

End Class
