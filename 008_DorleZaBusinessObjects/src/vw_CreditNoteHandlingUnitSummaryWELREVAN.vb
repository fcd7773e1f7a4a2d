' Holds the system arguments and transaction that ListAsDataTable uses for its query and GST rate
' lookups, set once by the constructor; ToString returns the runtime type name.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.BusinessObjects.GSTModeHelper

<DataContract()> _
Partial Public Class vw_CreditNoteHandlingUnitSummaryWELREVAN
#Region "Private Members"
	Private mSysArgs As Torvovia.Interfaces.ISystemArguments
	Private mdbTransaction As DbTransaction
#End Region

#Region "Constructor"
	Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub
#End Region

	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

End Class
