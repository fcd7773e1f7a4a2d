Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' The grade codes linked to each sundry cost type (SundryCostTypeGrade rows not deleted), keyed by SundryCostTypeId.
''' SundryCostType.FetchList adds them to its list as comma separated text.
''' </summary>
Public Class vw_SundryGrade
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    Friend Function GetKeyFieldnameMap(ByVal keyFieldName As String) As Tuple(Of String, String, Type)
        Return New Tuple(Of String, String, Type)(keyFieldName, "SundryCostTypeId", GetType(Integer))
    End Function

    ''' <summary>
    ''' Only GradeCode is mapped; any other name is skipped.
    ''' </summary>
    Public Function GetFieldnameLookupDictionary(ByVal fieldnames As IEnumerable(Of String)) As Dictionary(Of String, String)
        Dim fieldnameLookup As New Dictionary(Of String, String)
        For Each fieldname In fieldnames
            If fieldname = "GradeCode" Then fieldnameLookup.Add(fieldname, "GradeCode")
        Next
        Return fieldnameLookup
    End Function

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim qrySelect As String = "SELECT dbo.SundryCostTypeGrade.SundryCostTypeId, dbo.Grade.GradeCode FROM dbo.SundryCostTypeGrade" &
            " INNER JOIN dbo.Grade ON dbo.SundryCostTypeGrade.GradeId = dbo.Grade.GradeId AND dbo.SundryCostTypeGrade.DeletedDate > GETDATE()"
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        Using dbCommand As Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, qrySelect, whereClause, String.Empty, String.Empty)
            Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
        End Using
    End Function
End Class
