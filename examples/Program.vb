Imports DorleZa.ApplicationLogic.NotificationHandlers

''' <summary>
''' One short example per job of the DorleZa parts that neither the program nor the data service calls: each
''' command does the caller's part and no more, on the catalog of App.config's "Primary" connection, with the
''' DorleZa tables installed as the program's start installs them. scripts/examples runs it.
''' </summary>
Public Module Program

    ''' <summary>The commands by name; each takes the system arguments and its own arguments, and returns the exit code.</summary>
    Private ReadOnly Commands As New Dictionary(Of String, Func(Of ISystemArguments, String(), Integer))(StringComparer.OrdinalIgnoreCase) From {
        {"sales-invoice", AddressOf ApplicationLogicExamples.SalesInvoice},
        {"sales-reinvoice", AddressOf ApplicationLogicExamples.SalesReinvoice},
        {"reinstate-pallet", AddressOf ApplicationLogicExamples.ReinstatePallet},
        {"payment-pool", AddressOf ApplicationLogicExamples.PaymentPool},
        {"stock-return", AddressOf ApplicationLogicExamples.StockReturn},
        {"despatch-costs", AddressOf ApplicationLogicExamples.DespatchCosts},
        {"packrun-costs", AddressOf ApplicationLogicExamples.PackrunCosts},
        {"purchase-order-costs", AddressOf ApplicationLogicExamples.PurchaseOrderCosts},
        {"fob-costs", AddressOf ApplicationLogicExamples.FobCosts}
    }

    Public Function Main(ByVal args() As String) As Integer
        If args.Length = 0 OrElse Not Commands.ContainsKey(args(0)) Then
            Console.Error.WriteLine("usage: DorleZaExamples <command> [arguments]; commands: " & String.Join(", ", Commands.Keys))
            Return 2
        End If

        Dim app As New CoreApplication(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile, "Primary", False)
        If Not app.Login("admin", "admin", False) Then
            Console.Error.WriteLine("admin could not log in")
            Return 1
        End If
        Dim installResult As IMethodResult = DorleZaApplication.InstallAndRegister(app.SysArgs)
        If installResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Console.Error.WriteLine(installResult.ErrorMessage)
            Return 1
        End If
        NotificationRegistry.Register(app)

        Return Commands(args(0))(app.SysArgs, args.Skip(1).ToArray())
    End Function

End Module
