' Has the database recompute one pallet's write-off lines by running a stored procedure inside the
' caller's transaction, and reports the outcome as a method result instead of throwing.
Imports DorleZa.DapperObjects
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.CoolstoreMap

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements Interfaces.IBulkTransactionClass


    Public Async Function RecalculateWriteOffPalletLinesAsync(palletId As Integer, trans As Common.DbTransaction) As Threading.Tasks.Task(Of Torvovia.Interfaces.IMethodResult)

        Dim sSQL As String = " EXEC sp_UpdateWriteOffPalletLines @PalletId"

        With CType(mSysArgs, SystemArguments).Db

            Try
                Dim cmd = .GetSqlStringCommand(sSQL)


                ' The name "PalletId" matches the @PalletId placeholder in the SQL text.
                .AddInParameter(cmd, "PalletId", DbType.Int32, palletId)


                ' Runs on the caller's transaction, so the caller commits or rolls back.
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, trans, cmd)
            Catch ex As Exception
                ' Any exception becomes a failed result, so callers must check the returned
                ' status.
                Return New MethodResult(ex)
            End Try
        End With

        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

    End Function

End Class
