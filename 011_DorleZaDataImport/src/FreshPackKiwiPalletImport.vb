' Pulls pallet inventory from a SOAP service into a DataSet held by the object, hands that DataSet
' to FreshPackKiwiPalletProcess, and moves the stored last-import date forward only when the whole
' run succeeds. ImportPalletData drives the sequence: FetchKiwiPlusData reads address, file path,
' marketer and last date from the registry and fills _palletData, then the processor reads that
' same DataSet.
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ServiceModel
Imports DorleZa.Models
Imports System.Data
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Public Class FreshPackKiwiPalletImport

	Private _sysArgs As ISystemArguments
	''' <summary>
	''' Created once per instance and never replaced, so repeated ImportPalletData calls on one
	''' object reuse this DataSet.
	''' </summary>
	Private _palletData As DataSet
	Sub New(sysArgs As ISystemArguments)
		_sysArgs = sysArgs
		_palletData = New DataSet()
	End Sub

	Public Function ImportPalletData() As IMethodResult
		Dim result As IMethodResult
		' Taken before the fetch starts. If the fetch or processing fails, the next run asks
		' again from the previous date.
		Dim currentTime As DateTime = Now()
		result = FetchKiwiPlusData()
		If result.Result = IMethodResult.MethodResultStatus.Success Then
			result = New FreshPackKiwiPalletProcess(_sysArgs).ProcessDataSet(_palletData)
		ElseIf result.ErrorMessage.ToLower().Contains("no data found") Then
			result = New MethodResult(IMethodResult.MethodResultStatus.Success, result.ErrorMessage.Replace("Error fetching pallet data from Kiwiplus: ", ""))
		End If
		If result.Result = IMethodResult.MethodResultStatus.Success Then
			Registry.AppReg(_sysArgs).CM_LastPalletImportDate = currentTime
		End If
		Return result
	End Function

	Private Function FetchKiwiPlusData() As IMethodResult
		Dim resultMessage As String = ""
		Dim webServiceAddress As String = ""
		Dim kiwiPlusFilePath As String = ""
		Dim marketer As String = ""

		Dim lastPalletImportday As Date = Now()

		With Registry.AppReg(_sysArgs)
			webServiceAddress = .CM_WebserviceAddress
			kiwiPlusFilePath = .CM_KiwiPlusFilePath
			marketer = .CM_Marketer
			lastPalletImportday = .CM_LastPalletImportDate
		End With

		' The binding is built before the empty-address check, and each timeout is one minute; the
		' size cap allows responses up to 200,000,000 bytes.
		Dim httpBase As HttpBindingBase = HttpHelper.GetHttpBaseByAddress(webServiceAddress, False)
		httpBase.OpenTimeout = New TimeSpan(0, 1, 0)
		httpBase.CloseTimeout = New TimeSpan(0, 1, 0)
		httpBase.SendTimeout = New TimeSpan(0, 1, 0)
		httpBase.ReceiveTimeout = New TimeSpan(0, 1, 0)
		httpBase.MaxReceivedMessageSize = 200000000

		If String.IsNullOrEmpty(webServiceAddress) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.BadParameters, "Please specify the web service address in Application settings -> Collaborative marketing")
		Else
			Dim service As New FreshPackKiwiService.FreshPackRFSoapClient(httpBase, New EndpointAddress(webServiceAddress))

			Try

				' A False return gives Failure carrying resultMessage; exceptions become a
				' MethodResult in the Catch.
				If Not service.GetFPMultiInventory(_palletData, kiwiPlusFilePath, lastPalletImportday, marketer, resultMessage) = True Then
					Return (New MethodResult(IMethodResult.MethodResultStatus.Failure, resultMessage))
				Else
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If
			Catch ex As Exception
				Return (New MethodResult(ex))
			Finally
				' A faulted channel is aborted because Close on it throws; a failed Close also
				' falls back to Abort.
				If service.State = CommunicationState.Faulted Then
					service.Abort()
				Else
					Try
						service.Close()
					Catch
						service.Abort()
					End Try
				End If
			End Try
		End If
	End Function

End Class
