' Constructs the view object, storing the system arguments and transaction that ListAsDataTable
' uses.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Partial Public Class vw_TruckLoadManifest

	Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

End Class
