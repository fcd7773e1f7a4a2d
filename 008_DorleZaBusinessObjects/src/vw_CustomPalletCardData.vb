' Serializable partial class that holds system arguments, a database transaction and a TABLE_NAME
' constant.
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContractAttribute()>
Partial Public Class vw_CustomPalletCardData
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_CustomPalletCardData"

End Class
