' Creates or updates vessel records from the request dataset's Vessel rows inside the caller's
' transaction, reusing one Vessel object for every row. Save errors are collected rather than
' stopping the loop, and setting CancelImport stops before the next row, keeping rows already
' saved.
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports GardeLin.MasterData

Public Class RequestVesselImport
	Implements IDataImport
	Private _CancelImport As Boolean
	Public Property CancelImport As Boolean Implements IDataImport.CancelImport
		Get
			Return _CancelImport
		End Get
		Set(ByVal value As Boolean)
			_CancelImport = value
		End Set
	End Property

	Public Function ProcessImport(sysArgs As ISystemArguments, dataSource As DispatchRequestDataSet, facility As Facility, dbTrans As Common.DbTransaction) As IMethodResult Implements IDataImport.ProcessImport
		' An empty Vessel table returns success without creating a Vessel object.
		If dataSource.Vessel.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Dim msgs As New List(Of String)
		Dim vessel As New DorleZa.BusinessObjects.Vessel(sysArgs, dbTrans)
		Dim methodResult As MethodResult
		For Each vesselrow As DispatchRequestDataSet.VesselRow In dataSource.Vessel
			If CancelImport Then
				' quit being busy
				Exit For
			End If

			methodResult = vessel.OpenRecordByVesselCode(vesselrow.VesselCode)
			' Any lookup failure, not only a missing code, leads to AddNew.
			If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
				vessel.AddNew()
			End If

			vessel.VesselCode = vesselrow.VesselCode
			vessel.VesselDescription = vesselrow.VesselDescription
			' The source DeletedDate is copied as is, so a deletion date set or cleared upstream
			' is mirrored here.
			vessel.DeletedDate = vesselrow.DeletedDate

			methodResult = vessel.SaveRecord()
			If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
				msgs.Add(String.Format("Error saving vessel record '{0}': {1}", vesselrow.VesselCode, methodResult.ErrorMessage))
			End If
		Next
		vessel = Nothing

		' For example, two failed saves out of five rows give Failure with two lines joined by
		' newlines, while the other three were still saved.
		If msgs.Count > 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failure, String.Join(vbNewLine, msgs))
		Else
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End If
	End Function

End Class
