''' <summary>
''' Reads one customer's credit limit in one currency as a single deserialised object rather than a
''' list.
''' </summary>
Public Class CreditLimitHandler
	''' <summary>
	''' Returns Nothing and sets errMsg for any non-success status.
	''' </summary>
	Public Function GetCreditLimits(ByVal webApiHelper As WebApiCommunicationHelper, ByVal customerCode As String, ByVal currencyCode As String, ByRef errMsg As String) As CreditLimitJson
		With webApiHelper
			' Both codes pass through Escape and are joined by a slash after the operation URI, so
			' customer C1 and currency EUR give a path ending C1/EUR in escaped form.
			Dim url = (.GetUri(WebApiCommunicationHelper.ApiOperations.CreditLimits) + ((.Escape(customerCode) + ("/" + .Escape(currencyCode)))))
			Dim response = .AuthenticatedGet(url)
			If response.IsSuccessStatusCode Then
				Return JsonSerialisationHelper.GetJsonObject(Of CreditLimitJson)(response)
			Else
				errMsg = "Error getting Credit Limits: " + WebApiCommunicationHelper.GetResponseErrorMessage(response)
				Return Nothing
			End If
		End With
	End Function
End Class
