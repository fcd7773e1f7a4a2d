Partial Class DeliveryDocketPdlDataSource
	Partial Class vw_DeliveryDocketPdlDataTable
	End Class

End Class
