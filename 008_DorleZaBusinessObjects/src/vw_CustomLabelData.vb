' Partial class marked for data-contract serialization, holding the view name, system arguments, a
' database transaction and an overridable column list.
<Runtime.Serialization.DataContractAttribute()> _
Partial Public Class vw_CustomLabelData

    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_CustomLabelData"

    Private _ICANumber As String
    ''' <summary>
    ''' Begins with a comma, so it can follow other column names when concatenated.
    ''' </summary>
    Private Const OverideableFieldSqlString As String = ", PackedOnDate, BestBeforeDate, DisplayUntilDate, PackJobHarvestDate, ICANumber"


End Class
