Imports System.Data

Public Interface IRadServicesSystem


    ''' <summary>
    ''' The signature matches ITorvoviaServices.RequestSystemInfo.
    ''' </summary>
    Function RequestSystemInfo(ByVal key As String) As DataSet

    Sub Recycle()

End Interface
