' Rewrites pallet rows in a DataTable so that a pallet split off from another shows the source
' pallet's numbers. It also shows the weight and quantity summed over every pallet split from that
' same source. GetOriginalPalletDetails loads, in one query, each pallet that has a source, with
' its line totals and its source's numbers. ReplaceWithOriginalPalletNumbers then walks the
' caller's table against that set and writes into the columns named by the ValueFields map. It
' drops rows for pallets already folded into a group written to another row, and changes the
' caller's table in place as well as returning it.
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class OriginalPalletNumberHelper

    ''' <summary>
    ''' Keys of the caller's map, each pointing to the column name in the target table that receives
    ''' that value.
    ''' </summary>
    Public Enum ValueFields
        PalletNumber
        FullPalletNumber
        AlternatePalletNumber
        Weight
        Quantity
    End Enum

    ''' <summary>
    ''' keyField names the column holding the pallet id; a value field absent from valueFieldDict
    ''' leaves its column untouched.
    ''' </summary>
    Public Shared Function ReplaceWithOriginalPalletNumbers(sysargs As ISystemArguments, dt As DataTable,
                                                 keyField As String, valueFieldDict As Dictionary(Of ValueFields, String)) As DataTable

        ' Ids of split pallets whose group has already been written to a row; any later row keyed
        ' by one of them is deleted.
        Dim processedPallets As New HashSet(Of Integer)

        ' get original pallet numbers
        Dim args As New FilterArguments
        Dim DtAllOriginalPalletItems = GetOriginalPalletDetails(sysargs, args)
        ' Ids of pallets that other pallets were split from.
        Dim palletIdsFromResultSet = New HashSet(Of Integer)(From dr As DataRow In DtAllOriginalPalletItems Select CInt(dr.Item("SourcePalletId")))
        ' Ids of pallets that were split from another; a row whose id is in neither set is left as
        ' it is.
        Dim palletIdInTable = New HashSet(Of Integer)(From dr As DataRow In DtAllOriginalPalletItems Select CInt(dr.Item("PalletId")))
        ' process pallet line records

        For i As Integer = dt.Rows.Count - 1 To 0 Step -1

            ' check processed list
            Dim currentPalletId = CInt(dt.Rows(i).Item(keyField))
            ' Rows are walked from last to first, so RemoveAt only shifts rows that were already
            ' visited.
            If processedPallets.Contains(currentPalletId) Then
                ' remove duplicate lines
                dt.Rows.RemoveAt(i)
                Continue For
            Else
                Dim OriginalPallets As IEnumerable(Of DataRow) = Nothing
                ' For an origin row, the group is every pallet split from it.
                Dim rowIsOrigin As Boolean = palletIdsFromResultSet.Contains(currentPalletId)
                If rowIsOrigin Then
                    OriginalPallets = From dr As DataRow In DtAllOriginalPalletItems
                                      Where dr.Item("SourcePalletId") = currentPalletId
                Else
                    If Not palletIdInTable.Contains(currentPalletId) Then
                        Continue For
                    End If
                    ' For a split pallet, the group is every pallet sharing its source, itself
                    ' included. Example: pallet 10 is split into 11 (quantity 5, weight 2.5) and
                    ' 12 (quantity 3, weight 1.5). The row for 12, reached first, gets pallet 10's
                    ' numbers, quantity 8 and weight 4.0, and the row for 11 is then removed.
                    Dim SourceId = (From dr As DataRow In DtAllOriginalPalletItems
                                    Where dr.Item("PalletId") = currentPalletId
                                    ).Select(Function(dr) CInt(dr.Item("SourcePalletId"))).FirstOrDefault

                    OriginalPallets = From dr As DataRow In DtAllOriginalPalletItems
                                      Where CInt(dr.Item("SourcePalletId")) = SourceId
                End If



                ' add original data or adjust for split pallets
                If Not OriginalPallets Is Nothing Then
                    Dim weight = OriginalPallets.Sum(Function(dr) CDec(dr.Item("Weight")))
                    Dim quantity = OriginalPallets.Sum(Function(dr) CInt(dr.Item("Quantity")))

                    ' get original values
                    Dim palletNumber = OriginalPallets.First.Item("SourcePalletNumber")
                    ' All rows in the group share one SourcePalletId, so the source numbers from
                    ' the first row hold for the whole group.
                    Dim fullPalletNumber = OriginalPallets.First.Item("SourceFullPalletNumber")
                    Dim alternatePalletNumber = OriginalPallets.First.Item("SourceAlternatePalletNumber")

                    ' add or update fields for original values
                    ' A row whose own pallet is an origin keeps its Weight and Quantity: the totals
                    ' above cover only the pallets made from it, not the packs it still holds.
                    For Each kp In valueFieldDict
                        ' Weight and Quantity keys receive the totals summed over the pallets sharing this origin.
                        Select Case kp.Key
                            Case ValueFields.PalletNumber
                                dt.Rows(i).Item(kp.Value) = palletNumber
                            Case ValueFields.FullPalletNumber
                                dt.Rows(i).Item(kp.Value) = fullPalletNumber
                            Case ValueFields.AlternatePalletNumber
                                dt.Rows(i).Item(kp.Value) = alternatePalletNumber
                            Case ValueFields.Weight
                                If Not rowIsOrigin Then dt.Rows(i).Item(kp.Value) = weight
                            Case ValueFields.Quantity
                                If Not rowIsOrigin Then dt.Rows(i).Item(kp.Value) = quantity
                        End Select
                    Next

                    ' record palletids added
                    For Each dr As DataRow In OriginalPallets
                        ' Only split pallets are marked, never the origin itself, so a row keyed
                        ' by the origin pallet is still processed and kept after its group was
                        ' written elsewhere.
                        processedPallets.Add(CInt(dr.Item("PalletId")))
                    Next

                End If

            End If
        Next i

        Return dt

    End Function

    ''' <summary>
    ''' Builds a grouping key by appending the listed fields' values with no separator, so values
    ''' "1","23" and "12","3" give the same key "123".
    ''' </summary>
    Protected Friend Shared Function GroupData(dr As DataRow, groupFields As String()) As String

        Dim sb As New Text.StringBuilder
        For Each fld In groupFields
            sb.Append(dr.Item(fld))
        Next fld

        Return sb.ToString

    End Function

    Private Shared Function GetOriginalPalletDetails(sysargs As ISystemArguments, args As FilterArguments) As DataTable

        ' Yields one row per split pallet. The inner join on PalletLine leaves out split pallets
        ' with no lines, and Quantity and Weight are totals over that pallet's lines.
        Const sqlfields As String = "
            SELECT 
                dbo.Pallet.PalletId, 
                dbo.Pallet.PalletNumber,
                dbo.Pallet.SourcePalletId, 
                p.PalletNumber AS SourcePalletNumber, 
                p.FullPalletNumber AS SourceFullPalletNumber, 
                p.AlternatePalletNumber AS SourceAlternatePalletNumber,
                SUM(Quantity) AS Quantity,
                SUM(Weight) AS Weight
            FROM dbo.Pallet 
                INNER JOIN dbo.Pallet AS p 
                    ON dbo.Pallet.SourcePalletId = p.PalletId
                INNER JOIN dbo.PalletLine ON dbo.Pallet.PalletId = dbo.PalletLine.PalletId"

        Const sqlGroup As String = "
                GROUP BY
                dbo.Pallet.PalletId, 
                dbo.Pallet.PalletNumber,
                dbo.Pallet.SourcePalletId, 
                p.PalletNumber, 
                p.FullPalletNumber, 
                p.AlternatePalletNumber"

        ' DirectCast throws InvalidCastException when sysargs is not a SystemArguments.
        Dim db = DirectCast(sysargs, SystemArguments).Db

        Try
            ' The appended condition limits the result to pallets that have a source pallet.
            Dim whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(args) + " AND Pallet.SourcePalletId > 0"
            Dim cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(db, Nothing, args, sqlfields, whereSql, String.Empty, sqlGroup)

            Dim dt As DataTable =
                Torvovia.Core.Data.ExecuteDataTable(sysargs, Nothing, cmd)

            Return dt

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
