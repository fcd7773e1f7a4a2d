' Upserts each fetched grade by its code into a single reused Grade object, copying the code,
' description and deleted date, and saves it with ValidateTag set to False. Every save is reported
' through RecordSaved with the class name in words and the grade code. A successful save writes
' the new or existing ID back onto the fetched item.
#Region "Imports"
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
#End Region

Public Class WebApiGradeImport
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

        ' When nothing was fetched for grades, this returns without raising any event.
        If masterData.Grades Is Nothing Then
            Exit Sub
        End If

        Dim grade As New Grade(sysArgs, trans)

        Dim methodResult As IMethodResult

        For Each gradeJson In masterData.Grades

            ' A cancel stops at the next record boundary; grades already saved stay saved.
            If CancelImport Then
                Exit Sub
            End If

            methodResult = grade.OpenRecordByGradeCode(gradeJson.Code)

            ' Any result other than Successful from the open, not only a missing code, starts a
            ' new record.
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                grade.AddNew()
            End If

            grade.GradeCode = gradeJson.Code
            grade.DescriptionField = gradeJson.Description
            grade.DeletedDate = gradeJson.DeletedDate
            grade.ValidateTag = False

            methodResult = grade.SaveRecord()

            RaiseEvent RecordSaved(methodResult,
                                   grade.ClassNameAsWords,
                                   gradeJson.Code)

            If methodResult.Result = IMethodResult.MethodResultStatus.Successful Then
                gradeJson.Id = grade.ID
            End If
        Next
        grade = Nothing
    End Sub

#End Region

End Class
