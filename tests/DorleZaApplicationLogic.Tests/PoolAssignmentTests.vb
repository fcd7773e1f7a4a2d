Imports System.Data
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZaExamples
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' 007's manual payment-pool assignment (PaymentPoolProductAssignment.AssignProductToPool) on the pool and packs that the
''' examples' pool-assign makes: a pool of variety V in a pay run, packs of V and W.
''' </summary>
Public Class PoolAssignmentTests
    Implements IClassFixture(Of ApplicationLogicDatabase)

    Private ReadOnly _sysArgs As ISystemArguments

    Public Sub New(ByVal db As ApplicationLogicDatabase)
        _sysArgs = db.App.SysArgs
    End Sub

    Private Function Assign(ByVal poolId As Integer) As IMethodResult
        Return Torvovia.Core.Util.WrapActionInTransaction(_sysArgs, Function(tx As DbTransaction) New PaymentPoolProductAssignment(_sysArgs, tx).AssignProductToPool(poolId), False)
    End Function

    <Fact>
    Public Sub ThePoolTakesItsVarietysUnpooledPacksAndDropsTheDialogsOthersButNotThoseAssignedByHand()
        Dim pool = PaymentsAndSummaries.PoolWithPacks(_sysArgs, "9000000004")
        Dim result = Assign(pool.Item1)
        Assert.True(result.IsSuccessful, result.ErrorMessage)

        Dim packs = PaymentsAndSummaries.PackPools(_sysArgs, pool.Item2).Rows.Cast(Of DataRow).ToList()
        ' Three packs of V (one an internal sale), the pool dialog's W pack, the W pack assigned by hand.
        Dim p = pool.Item1
        Assert.Equal({p, p, p, -1, p}, packs.Select(Function(r) CInt(r("PaymentPoolId"))).ToArray())
        Assert.Equal({False, False, False, False, True}, packs.Select(Function(r) CBool(r("PoolManuallyAssigned"))).ToArray())
    End Sub

    <Fact>
    Public Sub APoolThatIsNotThereIsRefusedAndNoPackMoves()
        Dim pool = PaymentsAndSummaries.PoolWithPacks(_sysArgs, "9000000005")
        Dim result = Assign(pool.Item1 + 100000)
        Assert.False(result.IsSuccessful)
        Assert.Contains("Unable to open Payment Pool record", result.ErrorMessage)
        Dim p = pool.Item1
        Assert.Equal({-1, -1, -1, p, p}, PaymentsAndSummaries.PackPools(_sysArgs, pool.Item2).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("PaymentPoolId"))).ToArray())
    End Sub

End Class
