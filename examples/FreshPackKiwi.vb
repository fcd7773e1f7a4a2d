Imports DorleZa.DataImport
Imports DorleZa.BusinessObjects

''' <summary>
''' 011's FreshPackKiwiPalletImport against the FreshPack RF web service's stand-in (stubs/FreshPackKiwi): the
''' collaborative marketing settings that the import reads (AppRegistry's CM_*) and the inventory records of the
''' packhouse side, posted to the stand-in first.
''' </summary>
Public Module FreshPackKiwiExamples

    ''' <summary>
    ''' freshpack-kiwi-import &lt;service url&gt; &lt;marketer&gt; &lt;facility&gt; [inventory.json]: the settings (UseFreshPackKiwi),
    ''' the records of the file posted to the stand-in's inventory route, then ImportPalletData: the pallets, packs and
    ''' packruns of the records since the last import.
    ''' </summary>
    Public Function FreshPackKiwiImport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        UseFreshPackKiwi(sysArgs, "examples/data", args(0), args(1), args(2))
        If args.Length > 3 Then
            Using client As New Net.Http.HttpClient()
                Dim inventoryUrl = New Uri(New Uri(args(0)), "/inventory")
                Dim posted = client.PostAsync(inventoryUrl, New Net.Http.StringContent(IO.File.ReadAllText(args(3)), Text.Encoding.UTF8, "application/json")).Result
                Console.WriteLine($"POST {inventoryUrl}: {CInt(posted.StatusCode)} {posted.Content.ReadAsStringAsync().Result}")
            End Using
        End If
        Dim result = New FreshPackKiwiPalletImport(sysArgs).ImportPalletData()
        Dim ok = result.Result = IMethodResult.MethodResultStatus.Success
        Console.WriteLine(If(ok, "done", $"failed ({CInt(result.Result)})") & If(result.ErrorMessage = "", "", ": " & result.ErrorMessage))
        Return If(ok, 0, 1)
    End Function

    ''' <summary>
    ''' The settings the import reads: the service address and marketer, the facility the pallets go to (made with a
    ''' packer when missing), grader KIWI and packrun charge type KIWI (made when missing); pallets created in Packed
    ''' status; master.sql's records (product APL-80) from dataFolder.
    ''' </summary>
    Public Sub UseFreshPackKiwi(ByVal sysArgs As ISystemArguments, ByVal dataFolder As String, ByVal url As String, ByVal marketer As String, ByVal facilityCode As String)
        ExampleRecords.Master(sysArgs, dataFolder)
        With Registry.AppReg(sysArgs)
            .CM_WebserviceAddress = url
            .CM_Marketer = marketer
            .CM_KiwiPlusFilePath = "KiwiPlus"
            .CM_FacilityId = CInt(WebApi.ExampleFacility(sysArgs, facilityCode).ID)
            .CM_GraderId = WebApi.CodeId(sysArgs, "Grader", "GraderCode", "KIWI")
            .CM_PackrunChargeTypeId = WebApi.CodeId(sysArgs, "PackrunChargeType", "PackrunChargeTypeCode", "KIWI")
            ' The import makes its packs Packed and moves them onto their pallet, which takes packs in that status only
            ' where pallets are created in Packed status.
            .PalletsCreatedInPackedStatus = True
        End With
    End Sub

End Module
