Imports DorleZa.BusinessObjects

''' <summary>
''' The records that a screen would offer for picking before it runs a job, made here when the catalog lacks
''' them (each found by its code first, so a second run reuses it).
''' </summary>
Public Module ExampleRecords

    ''' <summary>The master records of the examples' files: master.sql in their folder, run once (on a catalog without supplier SUP1).</summary>
    Public Sub Master(ByVal sysArgs As ISystemArguments, ByVal dataFolder As String)
        If New Supplier(sysArgs).OpenRecordBySupplierCode("SUP1").IsSuccessful Then Return
        Dim script As String = IO.File.ReadAllText(IO.Path.Combine(dataFolder, "master.sql"))
        For Each statement In Text.RegularExpressions.Regex.Split(script, "^GO\s*$", Text.RegularExpressions.RegexOptions.Multiline)
            If statement.Contains("INSERT") OrElse statement.Contains("UPDATE") Then sysArgs.Db.ExecuteNonQuery(sysArgs.Db.GetSqlStringCommand(statement))
        Next
    End Sub

    ''' <summary>The facility with this code and a packer of its own (pallet and batch numbers come from the packer).</summary>
    Public Function FacilityWithPacker(ByVal sysArgs As ISystemArguments, ByVal code As String) As Facility
        Dim site As New Facility(sysArgs)
        If site.OpenRecordByFacilityCode(code).IsSuccessful Then Return site
        Dim packer As New Packer(sysArgs) With {.PackerCode = code, .PackerDescription = code & " line", .PackerPackingCode = "88",
            .NextUniquePackNumber = 1, .NextUniquePalletNumber = 1, .BatchCreationRuleId = BatchCreationRule.BatchCreationRuleIndex.BatchPerPlanting}
        packer.SaveRecord().ThrowIfError()
        site.AddNew()
        site.FacilityCode = code
        site.FacilityDescription = "Packhouse " & code
        site.PackerId = CInt(packer.ID)
        site.SaveRecord().ThrowIfError()
        Return site
    End Function

    ''' <summary>A pallet with this number in the facility, made as the packing line makes one.</summary>
    Public Function PalletInStore(ByVal sysArgs As ISystemArguments, ByVal palletNumber As String, ByVal facilityId As Integer) As Pallet
        Dim pallet As New Pallet(sysArgs)
        If Not pallet.OpenRecordByPalletNumber(palletNumber).IsSuccessful Then
            Dim errMsg As String = ""
            Dim palletId As Integer
            If Not pallet.CreateNewPallet(-1, errMsg, palletId, facilityId:=facilityId, palletNumber:=palletNumber) Then Throw New ApplicationException(errMsg)
            pallet.OpenRecord(palletId).ThrowIfError()
        End If
        Return pallet
    End Function

End Module
