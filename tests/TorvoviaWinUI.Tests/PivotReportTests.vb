' Checks that the query check passes one SELECT, even with keywords inside literals, names and
' subqueries, but refuses text where a second statement follows.
Imports Xunit

''' <summary>
''' The text check a pivot template's query passes before it is run.
''' </summary>
Public Class PivotReportTests

    <Fact>
    Public Sub IsQuerySafePassesOneSelectAndRefusesASecondStatementAfterIt()
        Dim errMsg As String = ""
        ' Words like update, drop and Set appear here only inside literals, brackets or longer
        ' names, so the check must not refuse on bare keywords.
        Assert.True(PivotReport.IsQuerySafe("SELECT p.PalletId, p.UpdatedBy, MAX(p.DeletedDate) AS Deleted, 'update it' + [Set] FROM dbo.Pallet p" & vbCrLf &
            "INNER JOIN dbo.Facility f ON f.FacilityId = p.FacilityId WHERE p.Note <> 'drop it' AND p.PalletId IN (SELECT PalletId FROM dbo.Pack)" & vbCrLf &
            "GROUP BY p.PalletId, p.UpdatedBy UNION ALL SELECT 1, 'x', NULL, 'y' ORDER BY 1 OPTION (MERGE JOIN)", errMsg))
        Assert.False(PivotReport.IsQuerySafe("select 1 delete from X", errMsg))
        ' The refusal fills errMsg with this fixed message.
        Assert.Equal("EXECUTION WARNING: Multi batch requests are not permitted.", errMsg)
        ' A line break alone between two SELECTs still counts as a second statement.
        Assert.False(PivotReport.IsQuerySafe("SELECT 1" & vbCrLf & "SELECT 2", errMsg))
        ' A block comment before the second statement does not hide it.
        Assert.False(PivotReport.IsQuerySafe("SELECT 'a' /* note */ UPDATE dbo.Pallet SET Note = 'b'", errMsg))
    End Sub

End Class
