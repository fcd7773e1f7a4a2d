' Connects a StarNet TCP client to the printing request interface. StartListening builds the drop
' configuration message from the cached printing station areas and then starts the client. When
' the connection moves to Open from Closed or Connecting, that message is sent, and every state
' change is passed on. Incoming data is split on "|", its drop code is mapped to a printing
' station area id, and online label requests are raised as LabelRequested. Failures are logged and
' raised as LabelRequestException, and CreatePrintingService reuses the same client for output.
Imports DorleZa.BusinessObjects.LabelPrinting
Imports DorleZa.Interfaces.Enumerators
Imports Torvovia.Interfaces

Namespace Packing
	Public Class StarNetPrintingRequestService
		Implements IPrintingRequestService

		Public Event LabelRequested As IPrintingRequestService.LabelRequestedEventHandler Implements IPrintingRequestService.LabelRequested
		Public Event ConnectionStateChanged As IPrintingRequestService.ConnectionStateChangedEventHandler Implements IPrintingRequestService.ConnectionStateChanged
		Public Event LabelRequestException As IPrintingRequestService.LabelRequestExceptionEventHandler Implements IPrintingRequestService.LabelRequestException

		''' <summary>
		''' WithEvents lets the Handles clauses below receive this client's connection and data
		''' events.
		''' </summary>
		Private WithEvents Client As StarNetClient
		Private Property InitialConnectionMessage As String
		Private Property GraderID As Integer
		Private Property GraderDropSettingsTable As DataTable

		Private _packrunId As Integer
		Private _sysArgs As ISystemArguments
		Private _printingStationAreaCacheService As IPrintingStationAreaCacheLookupService
		''' <summary>
		''' Area entries "Name=EvdaniaId" follow, joined by "|"; areas A1/X and A2/Y give
		''' "0|9|A1=X|A2=Y".
		''' </summary>
		Private Const MSG_INITIAL_DROP_CONFIG_TO_STARNET As String = "0|9|"
		Private Const MSG_REQUEST_VERSION As String = "*|12" 'the command "*|12" will cause Starnet to printout the version number. (haven't been able to view this)

		Public ReadOnly Property PrintingStationAreaCacheService As IPrintingStationAreaCacheLookupService
			Get
				Return _printingStationAreaCacheService
			End Get
		End Property

		Public ReadOnly Property PackrunId As Integer Implements IPrintingRequestService.PackrunId
			Get
				Return _packrunId
			End Get
		End Property

		Public Sub New(ipAddress As String, port As Integer, graderID As Integer, packrunId As Integer, printingStationAreaCacheService As IPrintingStationAreaCacheLookupService, sysArgs As ISystemArguments)
			Me.Client = New StarNetClient(ipAddress, port, True)
			Me.GraderID = graderID
			_printingStationAreaCacheService = printingStationAreaCacheService
			Me._packrunId = packrunId
			_sysArgs = sysArgs
		End Sub

		Public Sub StartListening() Implements IPrintingRequestService.StartListening
			' The message must exist before the client starts, because the connection handler
			' sends it on the first Open; building it can already raise LabelRequestException for
			' areas that lack an EvdaniaId.
			Me.InitialConnectionMessage = GetInitialConnectionMessage()
			Me.Client.StartClientAsync()
		End Sub

		Private Function GetInitialConnectionMessage() As String
			Dim connectionMessage As String = MSG_INITIAL_DROP_CONFIG_TO_STARNET
			Dim lst As New List(Of String)
			For Each printingStationArea In _printingStationAreaCacheService.PrintingStationAreas
				' Areas without an EvdaniaId are reported and left out, but the rest are still
				' sent; if none qualify the message is just the prefix.
				If String.IsNullOrEmpty(printingStationArea.EvdaniaId) Then
					Dim errorMessage = $"StarNet printer is not setup for Printing Station Area: {printingStationArea.PrintingStationAreaName}"

					TcpIpPrintLogger.LogMessage(_sysArgs, $"GetInitialConnectionMessage (SN) - {errorMessage}", TcpIpPrintLogger.MessageType.ErrorMessage)
					RaiseEvent LabelRequestException(Me, New ApplicationException(errorMessage))
				Else
					lst.Add($"{printingStationArea.PrintingStationAreaName}={printingStationArea.EvdaniaId}")
				End If
			Next
			connectionMessage += String.Join("|", lst)
			Return connectionMessage

		End Function

		Public Sub StopListening() Implements IPrintingRequestService.StopListening
			Me.Client.StopClientAsync()
		End Sub

		''' <summary>
		''' Remembers the previous state so the configuration message goes out only on a transition
		''' into Open.
		''' </summary>
		Private Property LastConnectionState As ConnectionState

		Private Sub Client_ConnectionStateChanged(sender As Object, state As ConnectionState) Handles Client.ConnectionStateChanged
			Dim justConnected = False
			If state = ConnectionState.Open Then
				' For example, Connecting then Open sends the message, but Open followed by
				' another Open does not.
				justConnected = Me.LastConnectionState = ConnectionState.Closed OrElse Me.LastConnectionState = ConnectionState.Connecting
			End If
			' Updated before sending and raising, so the next event compares against this state.
			Me.LastConnectionState = state

			If justConnected Then
				' on initial connection send the drop config message
				Me.Client.SendDataAsync(Me.InitialConnectionMessage)
			End If

			' this will just pass through the event to the presenter.
			RaiseEvent ConnectionStateChanged(Me, state)
		End Sub

		Private Sub StarNetClient_DataReceived(sender As Object, data As String) Handles Client.DataReceived
			ProcessDataReceived(data)
		End Sub


		Private Sub ProcessDataReceived(data As String)
			' format = versionNumber(label type)|SN|GraderDropID|label text|thisDrop|thisDrop date|Dest|expected weight|
			If Not String.IsNullOrEmpty(data) Then
				' A message such as "a|SN|D1" gives three elements, the fewest accepted; shorter
				' or empty data is ignored silently, with no log entry or event.
				Dim elements = data.Split("|"c)
				If (elements IsNot Nothing) AndAlso (elements.Length >= 3) Then
					Try
						' Parsing the elements may throw, and that is handled by the Catch below
						' like any other failure.
						Dim requestData As New LBLDataEvdania(GraderID, elements.ToList)
						Dim packingStationAreaId As Integer = 0
						packingStationAreaId = _printingStationAreaCacheService.GetPrintingStationAreaIdFromName(requestData.DropCode)

						' A zero or negative id counts as an unknown drop code, and throwing sends
						' it through the same logging and event path.
						If packingStationAreaId <= 0 Then
							Throw New KeyNotFoundException($"PrintingStationAreaID not found for Printing Station Area {requestData.DropCode}")
						End If

						' Only online labels are handled; every other operation type is reported
						' as NotImplementedException through the Catch.
						Select Case requestData.OperationType
							Case LBLDataEvdania.StarnetOperationType.OnlineLabel
								ProcessOnlineLabel(packingStationAreaId, requestData)
							Case Else
								Throw New NotImplementedException($"Starnet Operation Type {requestData.OperationTypeValue} not implemented.")
						End Select
					Catch ex As Exception
						' No exception escapes to the client's DataReceived handler; each one is
						' logged and then handed to subscribers.
						TcpIpPrintLogger.LogMessage(_sysArgs, $"ProcessDataReceived (SN) - {ex.Message}", TcpIpPrintLogger.MessageType.ErrorMessage)
						RaiseEvent LabelRequestException(Me, ex)
					End Try

				End If
			End If
		End Sub


		''' <summary>
		''' The printing station area id is passed as the grader drop id, together with the drop
		''' code and the chosen template.
		''' </summary>
		Private Sub ProcessOnlineLabel(graderDropID As Integer, requestData As LBLDataEvdania, labelTemplate As Integer)
			RaiseEvent LabelRequested(Me, New LabelRequestedEventArgs(graderDropID, requestData.DropCode, labelTemplate, requestData))

		End Sub

		Private Sub ProcessOnlineLabel(graderDropID As Integer, requestData As LBLDataEvdania)
			' CInt throws on a non-numeric label format, and ProcessDataReceived catches and
			' reports it.
			Dim labelTemplate = CInt(requestData.LabelFormat)
			ProcessOnlineLabel(graderDropID, requestData, labelTemplate)
		End Sub

		Public Function CreatePrintingService() As IPrintingService Implements IPrintingRequestService.CreatePrintingService
			' The new printing service shares this Client, so labels go out over the same
			' connection that receives requests.
			Return New LabelPrinting.StarNetPrintingService(Client, True, 400)

		End Function

		Public Sub NotifyLabelRequestedFailed(sender As Object, e As LabelRequestedEventArgs) Implements IPrintingRequestService.NotifyLabelRequestedFailed
			' unimplemented
		End Sub

	End Class

End Namespace
