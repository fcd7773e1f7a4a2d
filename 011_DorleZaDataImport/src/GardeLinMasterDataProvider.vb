Imports DorleZa.BusinessObjects

''' <summary>
''' This class will ensure that there is a single instance of GardeLin.MasterData.MasterDataSet that gets used by the various importers
''' </summary>
''' <remarks>
''' This was created because originally, the code that used this was embedded directly in the import dialog.  Due to errors in the dialog
''' closing correctly, I converted it into a default dialog instance but could then not populate the MasterDataSet and hand it to the various
''' classes that used it within the one pass.  Instead, we now instantiate this class in the dialog (as appropriate) and then the other classes
''' ask it for a reference to the master data set to use.  Also allows us to capuslate the code for fetching data from GardeLin
''' in one place.
''' </remarks>
Public Class GardeLinMasterDataProvider

	''' <summary>
	''' The one data set handed to every importer. It stays Nothing until a caller assigns
	''' MasterDataSet.
	''' </summary>
	Private _MasterDataSet As GardeLin.MasterData.MasterDataSet

	''' <summary>
	''' This is our master data reference.  Everyone gets given a reference to this object so the important thing in implementation is ensuring that everyone gets a reference to the one instance of it.
	''' </summary>
	Public Property MasterDataSet() As GardeLin.MasterData.MasterDataSet
		Get
			Return _MasterDataSet
		End Get
		Set(ByVal value As GardeLin.MasterData.MasterDataSet)
			_MasterDataSet = value
		End Set
	End Property

	''' <summary>
	''' This is called to fetch the data from the site.  Note it's passed a list of tables because I don't think we need it all for some processes.
	''' </summary>
	''' <param name="sysArgs"></param>
	''' <param name="tablesToFetch">The names of the tables as given in the MasterDataSet</param>
	''' <returns>The result of the process</returns>
	Public Function GetData(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal tablesToFetch As List(Of String)) As Torvovia.Interfaces.IMethodResult

		Dim errorMessage As String = ""

		' The service address comes from the registry on every call, so a changed setting
		' takes effect on the next fetch.
		Dim webServiceAddress As String = Registry.AppReg(sysArgs).GardeLinWebService
		Dim binding As ServiceModel.HttpBindingBase = BusinessObjects.HttpHelper.GetHttpBaseByAddress(webServiceAddress, True)

		Dim client As New GardeLinDataSync.GardeLinDataSyncClient(binding, New ServiceModel.EndpointAddress(webServiceAddress))

		' tablesToFetch must not be Nothing, because ToArray is called on it. A False return
		' gives a Failed result carrying whatever errorMessage holds after the call; it starts
		' as an empty string.
		Try
		If Not client.GetGardeLinMasterData(MasterDataSet, tablesToFetch.ToArray, errorMessage) Then

			' Close runs on both the failure and success paths before returning.
			client.Close()
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, errorMessage)
		Else
			client.Close()
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
		End If
		Catch
			client.Abort()
			Throw
		End Try


	End Function
End Class
