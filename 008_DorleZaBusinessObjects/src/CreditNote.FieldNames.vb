Partial Public Class CreditNote

	''' <summary>
	''' Column-name constants for CreditNote. Id and CreditNoteId name the same key column.
	''' OpenRecordSelect repeats the text of GetOpenRecordSelect and the list queries, so change
	''' them together.
	''' </summary>
	Public Class FieldNames
		''' <summary>
		''' CreditNoteID
		''' </summary>
		Public Const Id As String = "CreditNoteID"
		''' <summary>
		''' CreditNoteID
		''' </summary>
		Public Const CreditNoteId As String = "CreditNoteID"
		''' <summary>
		''' CreditRef
		''' </summary>
		Public Const CreditRef As String = "CreditRef"
		''' <summary>
		''' CreditDate
		''' </summary>
		Public Const CreditDate As String = "CreditDate"
		''' <summary>
		''' AppUserID
		''' </summary>
		Public Const AppUserId As String = "AppUserID"
		''' <summary>
		''' Exported
		''' </summary>
		Public Const Exported As String = "Exported"
		''' <summary>
		''' DeletedDate
		''' </summary>
		Public Const DeletedDate As String = "DeletedDate"
		''' <summary>
		''' CreatedDateTime
		''' </summary>
		Public Const CreatedDateTime As String = "CreatedDateTime"
		''' <summary>
		''' ConcurTimeStamp
		''' </summary>
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		''' <summary>
		''' Total
		''' </summary>
		Public Const Total As String = "Total"
		''' <summary>
		''' CreditTypeID
		''' </summary>
		Public Const CreditTypeId As String = "CreditTypeID"
		''' <summary>
		''' PalletSpaces
		''' </summary>
		Public Const PalletSpaces As String = "PalletSpaces"
		''' <summary>
		''' EntityAddressId
		''' </summary>
		Public Const EntityAddressId As String = "EntityAddressId"
		''' <summary>
		''' FacilityId
		''' </summary>
		Public Const FacilityId As String = "FacilityId"
		''' <summary>
		''' TransportCompanyId
		''' </summary>
		Public Const TransportCompanyId As String = "TransportCompanyId"
		''' <summary>
		''' OrderId
		''' </summary>
		Public Const OrderId As String = "OrderId"
		''' <summary>
		''' TransportCost
		''' </summary>
		Public Const TransportCost As String = "TransportCost"
		''' <summary>
		''' Emailed
		''' </summary>
		Public Const Emailed As String = "Emailed"
		''' <summary>
		''' Comment
		''' </summary>
		Public Const Comment As String = "Comment"
		''' <summary>
		''' Truck
		''' </summary>
		Public Const Truck As String = "Truck"
		''' <summary>
		''' Driver
		''' </summary>
		Public Const Driver As String = "Driver"
		''' <summary>
		''' CreditCurrencyId
		''' </summary>
		Public Const CreditCurrencyId As String = "CreditCurrencyId"
		''' <summary>
		''' CreditExchangeRate
		''' </summary>
		Public Const CreditExchangeRate As String = "CreditExchangeRate"
		''' <summary>
		''' ExportedFileName
		''' </summary>
		Public Const ExportedFileName As String = "ExportedFileName"
		''' <summary>
		''' ExportedDateTime
		''' </summary>
		Public Const ExportedDateTime As String = "ExportedDateTime"
		''' <summary>
		''' SELECT  CreditNoteID, CreditRef, CreditDate, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, CreditTypeID, PalletSpaces, EntityAddressId, FacilityId, TransportCompanyId, OrderId, TransportCost, Emailed, Comment, Truck, Driver, CreditCurrencyId, CreditExchangeRate, ExportedFileName, ExportedDateTime FROM [dbo].[CreditNote]
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  CreditNoteID, CreditRef, CreditDate, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, CreditTypeID, PalletSpaces, EntityAddressId, FacilityId, TransportCompanyId, OrderId, TransportCost, Emailed, Comment, Truck, Driver, CreditCurrencyId, CreditExchangeRate, ExportedFileName, ExportedDateTime FROM [dbo].[CreditNote]"

		''' <summary>
		''' The order matches mDataTableInit and OpenRecordSelect. InitDataRow and GetFieldNames
		''' read this array, so a new column goes here, in mDataTableInit and in every SELECT
		''' text, at the same position.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {"CreditNoteID", "CreditRef", CreditDate, AppUserId, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, CreditTypeId, PalletSpaces, EntityAddressId, FacilityId, TransportCompanyId, OrderId, TransportCost, Emailed, Comment, Truck, Driver, CreditCurrencyId, CreditExchangeRate, ExportedFileName, ExportedDateTime}
		End Function
	End Class

End Class
