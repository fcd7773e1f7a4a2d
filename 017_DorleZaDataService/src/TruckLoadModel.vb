' Truck load record whose departure date starts as Constants.EmptyDateValue until set.
Imports Torvovia.Interfaces

<Serializable()>
Public Class TruckLoadModel

    Public Property TruckLoadId As Integer
    Public Property ActualDepartureDate As Date = Constants.EmptyDateValue

End Class
