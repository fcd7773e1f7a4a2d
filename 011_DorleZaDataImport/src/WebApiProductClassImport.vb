Imports System.Data.Common
Imports Torvovia.Interfaces
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication

''' <summary>
''' Product class importer under the shared importer contract; callers set CancelImport and
''' handle RecordSaved as with the other importers.
''' </summary>
Public Class WebApiProductClassImport : Implements IGardeLinWebApiMasterDataImporter

#Region "Events and Event Handlers"

    ''' <summary>
    ''' Declared to satisfy the importer interface's RecordSaved event.
    ''' </summary>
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
    End Sub
#End Region

End Class
