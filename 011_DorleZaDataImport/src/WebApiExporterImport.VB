Imports System.Linq
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiExporterImport
    Implements IGardeLinWebApiMasterDataImporter

#Region " Fields "

    Private _masterDataExporters As IEnumerable(Of ExporterJson) ' Used to assign Parent Exporter Id

#End Region

#Region " Properties "

    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport
    Public Event RecordSaved(result As IMethodResult, tableName As String, recordCode As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

#End Region

#Region " Methods "

    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData

        If masterData.Exporters IsNot Nothing Then
            _masterDataExporters = masterData.Exporters

            Dim parentExporters As IEnumerable(Of ExporterJson) = masterData.Exporters.Where(Function(x) CBool(x.IsParentExporter))
            ProcessExporterObjects(sysArgs, parentExporters, trans)

            Dim regularExporters As IEnumerable(Of ExporterJson) = masterData.Exporters.Where(Function(x) Not CBool(x.IsParentExporter))
            ProcessExporterObjects(sysArgs, regularExporters, trans)
        End If

    End Sub

    Private Sub ProcessExporterObjects(sysArgs As ISystemArguments, exporterObjects As IEnumerable(Of ExporterJson), trans As Common.DbTransaction)
        Dim marketer As Marketer = New Marketer(sysArgs, trans)
        Dim result As IMethodResult
        For Each jsonExporter As ExporterJson In exporterObjects
            If Me.CancelImport Then Return
            result = marketer.OpenRecordByMarketerCode(jsonExporter.Code)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                marketer.AddNew()
            End If
            marketer.MarketerCode = jsonExporter.Code
            marketer.DescriptionField = jsonExporter.Description
            marketer.DeletedDate = jsonExporter.DeletedDate
            marketer.IsParentMarketer = CBool(jsonExporter.IsParentExporter)
            marketer.MarketerAddress = jsonExporter.PhysicalAddress
            marketer.ParentMarketerId = WebApiImportHelper.GetBusinessObjectId(_masterDataExporters, jsonExporter.ParentCode, 0)
            If marketer.ParentMarketerId = 0 Then marketer.ParentMarketerId = -1
            result = marketer.SaveRecord()
            RaiseEvent RecordSaved(result, marketer.ClassNameAsWords, jsonExporter.Code)
            If result.Result = IMethodResult.MethodResultStatus.Successful Then
                jsonExporter.Id = marketer.ID
            End If
        Next
    End Sub

#End Region

End Class
