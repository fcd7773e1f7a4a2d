' Upserts each imported carrier row as a transport company keyed by carrier code, but only when
' the registry's UseCarrierAsTransportCompany flag is set. A single TransportCompany object is
' reopened or reset for every row, and save errors are collected and reported without a failure
' status.
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces

Public Class RequestCarrierImport
  Implements IDataImport

  Public Property CancelImport As Boolean Implements IDataImport.CancelImport

  Public Function ProcessImport(sysargs As Torvovia.Interfaces.ISystemArguments, dataSource As DispatchRequestDataSet, facility As Facility, dbtrans As System.Data.Common.DbTransaction) As Torvovia.Interfaces.IMethodResult Implements IDataImport.ProcessImport
    ' This check runs before the row count, so nothing is read when the flag is off.
    If Not Registry.AppReg(sysargs, dbtrans).UseCarrierAsTransportCompany Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

    Dim result As Torvovia.Core.MethodResult

    If dataSource.Carrier.Rows.Count = 0 Then
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
    End If

    Dim error_list As New List(Of String)
    Dim TransportCompany As New TransportCompany

    For Each Carrier As DispatchRequestDataSet.CarrierRow In dataSource.Carrier.Rows
      ' Rows saved before cancellation stay saved, and the result still reports success.
      If Me.CancelImport Then Exit For

      result = TransportCompany.OpenRecordByTransportCompanyCode(Carrier.CarrierCode)
      ' Any non-successful lookup starts a new record, so an unknown code such as "C9" is created
      ' and a known one is overwritten.
      If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then TransportCompany.AddNew()
      TransportCompany.TransportCompanyCode = Carrier.CarrierCode
      TransportCompany.TransportCompanyDescription = Carrier.CarrierDescription
      TransportCompany.EmailAddress = Carrier.EmailAddress

      TransportCompany.DeletedDate = CDate(Carrier.DeletedDate)

      result = TransportCompany.SaveRecord
      If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then error_list.Add(String.Format("Error saving Market record '{0}': {1}", Carrier.CarrierCode, result.ErrorMessage))
    Next

    'We've finished with the imported records so now release the refences.
    TransportCompany = Nothing

    If error_list.Count > 0 Then
      ' SuccessMsg carries the collected save errors without marking the import as failed.
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.SuccessMsg, String.Join(vbNewLine, error_list))
    Else
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
    End If
  End Function
End Class
