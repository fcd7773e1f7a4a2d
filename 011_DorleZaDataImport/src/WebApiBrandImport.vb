' Upserts each fetched brand by its code. The record is opened if it exists, otherwise a new one
' is started; then the code, description and deleted date are copied from the GardeLin item and
' saved. Each save is reported through RecordSaved, and on success the stored Id is written back
' onto the fetched item.
#Region "Imports"
Imports Torvovia.Interfaces
#End Region

Public Class WebApiBrandImport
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

        ' When no brands were fetched, no RecordSaved events are raised, so progress does not move
        ' for this object.
        If masterData.Brands Is Nothing Then
            Exit Sub
        End If

        ' One business object is reused for every brand; trans is Nothing when called from the
        ' orchestrator, which passes no transaction.
        Dim brand As New DapperObjects.BusinessObjects.Brand(sysArgs, trans)

        Dim methodResult As IMethodResult

        For Each brandJson In masterData.Brands

            ' Checked before each brand, so a cancel leaves earlier brands saved and skips the
            ' rest.
            If CancelImport Then
                Exit Sub
            End If

            methodResult = brand.OpenRecordByBrandCode(brandJson.Code)

            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                brand.AddNew()
            End If

            brand.Model.BrandCode = brandJson.Code
            brand.Model.BrandDescription = brandJson.Description
            brand.Model.DeletedDate = brandJson.DeletedDate

            methodResult = brand.SaveRecord()

            RaiseEvent RecordSaved(methodResult,
                                   brand.ClassNameToText,
                                   brandJson.Code)

            If methodResult.Result = IMethodResult.MethodResultStatus.Successful Then
                brandJson.Id = brand.Model.Id
            End If
        Next
        brand = Nothing
    End Sub

#End Region

End Class
