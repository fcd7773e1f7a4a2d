' Outer envelope posted to integrationTransactions, carrying the journal as text.
#Region " Packaging Consumption "

Class BcPackagingConsumptionJson
    Public Property type As String
    Public Property payload As String
    Public Property reference As String
End Class

#End Region
