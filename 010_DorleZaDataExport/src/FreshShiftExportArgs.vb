'This class holds the arguments and results for exporting production and inventory data from FPM to FreshShift
Public Class FreshShiftExportArgs

#Region "Properties"

    ''' <summary>
    ''' Production Area code property
    ''' </summary>
    Public Property ProductionAreaCode As String

    ''' <summary>
    ''' Variety code property
    ''' </summary>
    Public Property VarietyCode As String

    ''' <summary>
    ''' Growing method code property
    ''' </summary>
    Public Property GrowingMethodCode As String

    ''' <summary>
    ''' Fruit class code property
    ''' </summary>
    Public Property FruitClassCode As String

    ''' <summary>
    ''' Start date property
    ''' </summary>
    Public Property StartDate As Date

    ''' <summary>
    ''' End date property
    ''' </summary>
    Public Property EndDate As Date

    ''' <summary>
    ''' Boolean property to indicate whether or not to return inwards quantity
    ''' </summary>
    Public Property ReturnInwardsQty As Boolean = True

    ''' <summary>
    ''' Boolean property to indicate whether or not to return production quantity
    ''' </summary>
    Public Property ReturnProductionQty As Boolean = True

    ''' <summary>
    ''' Boolean property to indicate whether or not to return reject quantity
    ''' </summary>
    Public Property ReturnRejectQty As Boolean = True

    ''' <summary>
    ''' Iso code date property
    ''' </summary>
    Public Property IsoDate As String

    ''' <summary>
    ''' Inward quantity property
    ''' </summary>
    Public Property InwardsQuantity As Integer = 0

    ''' <summary>
    ''' Reject quantity property
    ''' </summary>
    Public Property RejectQuantity As Integer = 0

    ''' <summary>
    ''' Production quantity property
    ''' </summary>
    Public Property ProductionQuantity As Integer = 0

    ''' <summary>
    ''' Production export dataset
    ''' </summary>
    Public Property ProductionDs As DataTable

    ''' <summary>
    ''' Inward export dataset
    ''' </summary>
    Public Property InwardDs As DataTable

    ''' <summary>
    ''' Reject export dataset
    ''' </summary>
    Public Property RejectDs As DataTable

    ''' <summary>
    ''' Error message
    ''' </summary>
    Public Property ErrMsg As String

#End Region


End Class 'end of class
