' Returns the rows of vw_SundryCostTypeToCharacteristicParent as a DataTable, narrowed by whatever
' the caller sets on the nested FilterArguments. The constructor stores the system arguments and
' the transaction, and ListAsDataTable passes both to command creation and to execution, so every
' query from one instance runs on that transaction.
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Read-only view of the parents (despatches, packruns, purchase orders and so on) that use each sundry cost
''' type: one row per SundryCostTypeId, CharacteristicParentId and ParentId.
''' </summary>
Public Class vw_SundryCostTypeToCharacteristicParent
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction
    ''' <summary>
    ''' The nested FilterArguments passes this constant as the table argument of SetFilter, so
    ''' renaming it changes the table its filters name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_SundryCostTypeToCharacteristicParent"

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim qrySelect As String = "SELECT dbo.vw_SundryCostTypeToCharacteristicParent.SundryCostTypeId, dbo.vw_SundryCostTypeToCharacteristicParent.CharacteristicParentId, dbo.vw_SundryCostTypeToCharacteristicParent.ParentId FROM dbo.vw_SundryCostTypeToCharacteristicParent"
        ' filterArgs feeds both this where-clause builder and CreateCommand below, so both read
        ' the same filters.
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        Using dbCommand As Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, qrySelect, whereClause, String.Empty, String.Empty)
            Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
        End Using
    End Function

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public WriteOnly Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list goes under the singular "SundryCostTypeId" column key as Int32. Being
                ' WriteOnly, it cannot be read back.
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
            End Set
        End Property
    End Class
End Class
