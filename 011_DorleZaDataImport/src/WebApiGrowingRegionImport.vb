' Upserts each fetched growing region, matched on GrowingRegionCode, into one reused GrowingRegion
' object. The code, description and deleted date are copied from the GardeLin item, and the record
' is saved. Each save, good or bad, is reported through RecordSaved with the class name in words
' and the region code. On success, the saved ID is written onto the fetched item.
#Region "Imports"
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
#End Region

Public Class WebApiGrowingRegionImport
    Implements IGardeLinWebApiMasterDataImporter

#Region "Class Variables"

    Private _CancelImport As Boolean

#End Region

#Region "Events"

    Public Event RecordSaved As IGardeLinWebApiMasterDataImporter.RecordSavedEventHandler Implements IGardeLinWebApiMasterDataImporter.RecordSaved

#End Region

#Region "Properties"

    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport
        Get
            Return _CancelImport
        End Get
        Set(ByVal value As Boolean)
            _CancelImport = value
        End Set
    End Property

#End Region


#Region "Methods"
    Public Sub ImportData(sysArgs As ISystemArguments,
                          masterData As WebApiMasterDataManager,
                          Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData

        Dim growingRegion As New GrowingRegion(sysArgs, trans)

        Dim methodResult As IMethodResult

        ' Checked after the business object is built; with no regions fetched, nothing is saved
        ' and no progress event is raised.
        If masterData.GrowingRegions Is Nothing Then
            Exit Sub
        End If

        For Each regionJson In masterData.GrowingRegions

            If CancelImport Then
                Exit Sub
            End If

            ' The code is the key that pairs a GardeLin region with a local record; a
            ' non-successful open starts a new record instead.
            methodResult = growingRegion.OpenRecordByGrowingRegionCode(regionJson.Code)

            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                growingRegion.AddNew()
            End If

            growingRegion.GrowingRegionCode = regionJson.Code
            growingRegion.GrowingRegionDescription = regionJson.Description
            ' Copied every time, so the local deleted state follows GardeLin.
            growingRegion.DeletedDate = regionJson.DeletedDate

            ' A failed save is neither retried nor thrown; it is only reported through
            ' RecordSaved, and the loop moves on to the next region.
            methodResult = growingRegion.SaveRecord()

            RaiseEvent RecordSaved(methodResult,
                                   growingRegion.ClassNameAsWords,
                                   regionJson.Code)

            If methodResult.Result = IMethodResult.MethodResultStatus.Successful Then
                regionJson.Id = growingRegion.ID
            End If
        Next
        growingRegion = Nothing
    End Sub

#End Region

End Class
