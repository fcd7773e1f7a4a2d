''' <summary>
''' Holds one production plan's details as settable properties; the only logic is IsEmpty, which
''' treats a ProductionPlanId of -1 as meaning no plan.
''' </summary>
Public Class PlanRecord
    Public Property ProductionPlanId As Integer
    Public Property ProductionPlanNumber As String
    Public Property VarietyCode As String
    Public Property FacilityCode As String
    Public Property ProduceCode As String
    Public Property PackrunTypeDescription As String
    Public Property GraderCode As String
    Public Property CreatedDateTime As String
    Public Property PackingDate As Date
    Public Property ScheduleSortOrder As Integer
    Public Property Suppliers As String
    Public Property Customers As String
    Public Property Products As String
    Public Property ValidateHarvestDate As Boolean
    Public Property Label As PlanLabel = PlanLabel.None
    ''' <summary>
    ''' A new record's ProductionPlanId defaults to 0, so IsEmpty stays False until the id is
    ''' explicitly set to -1.
    ''' </summary>
    Public ReadOnly Property IsEmpty As Boolean
        Get
            Return ProductionPlanId = -1
        End Get
    End Property
End Class
