' Data-contract record pairing one column name with its list of string values; Values is Nothing
' until assigned.
Imports System.Collections.Generic

<System.Runtime.Serialization.DataContract>
Public Class MobileTransactionDetails

    <System.Runtime.Serialization.DataMember>
    Public Property ColumnName As String

    <System.Runtime.Serialization.DataMember>
    Public Property Values As List(Of String)

End Class
