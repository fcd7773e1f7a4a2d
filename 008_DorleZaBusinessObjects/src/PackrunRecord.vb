''' <summary>
''' Holds one packrun's details as plain settable properties with no logic of its own. Ids and the
''' harvest date are typed values, while supplier, planting, graders and descriptions are kept as
''' text.
''' </summary>
Public Class PackrunRecord
    Public Property PackrunId As Integer
    Public Property Active As Boolean
    Public Property PackrunStatusId As Integer
    Public Property Supplier As String
    Public Property Planting As String
    Public Property Graders As String
    Public Property PackrunNumber As String
    Public Property BatchId As Integer
    Public Property BatchCode As String
    Public Property HarvestDate As Date
    Public Property ProductDescription As String
    Public Property LabelTypeDescription As String
    Public Property CustomerGroupDescription As String
End Class
