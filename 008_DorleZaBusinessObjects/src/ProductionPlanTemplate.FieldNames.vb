' Keeps the column names of the ProductionPlanTemplate table as string constants, so the rest of
' the class builds SQL, data-row lookups and filters from one set of names. OpenRecordSelect reads
' the ten named columns, and ToArray returns the same ten in the same order.
Partial Public Class ProductionPlanTemplate

#Region " Simple Class to hold the Property Names "

    Public Class FieldNames
        ''' <summary>
        ''' Id and ProductionPlanTemplateId hold the same column name, and ToArray lists only the
        ''' second, so the key column appears once in the field list.
        ''' </summary>
        Public Const Id As String = "ProductionPlanTemplateId"
    Public Const ProductionPlanTemplateId As String = "ProductionPlanTemplateId"
    Public Const ProductionPlanTemplateCode As String = "ProductionPlanTemplateCode"
    Public Const VarietyId As String = "VarietyId"
    Public Const FacilityId As String = "FacilityId"
    Public Const ProduceId As String = "ProduceId"
    Public Const PackrunTypeId As String = "PackrunTypeId"
    Public Const ValidateHarvestDate As String = "ValidateHarvestDate"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  ProductionPlanTemplateId, ProductionPlanTemplateCode, VarietyId, FacilityId, ProduceId, PackrunTypeId, ValidateHarvestDate, " &
            "DeletedDate, " &
            "CreatedDateTime, " &
            "ConcurTimeStamp FROM [dbo].[ProductionPlanTemplate]"

        Public Shared Function ToArray() As String()
            Return New String() _
                    {
     ProductionPlanTemplateId,
     ProductionPlanTemplateCode,
     VarietyId,
     FacilityId,
     ProduceId,
     PackrunTypeId,
     ValidateHarvestDate,
     DeletedDate,
     CreatedDateTime,
ConcurTimeStamp
                    }
        End Function
    End Class

#End Region

End Class
