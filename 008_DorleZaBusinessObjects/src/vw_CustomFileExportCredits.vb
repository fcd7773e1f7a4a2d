Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces

''' <summary>
''' Read-only access to the dbo.vw_CustomFileExportCredits view, for the credit note custom file
''' export: the mappings of the file format choose its columns.
''' </summary>
<DataContract()> Public Class vw_CustomFileExportCredits
	Inherits DorleZa.BusinessObjects.BaseViewObject

	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	Public Const TABLE_NAME As String = "vw_CustomFileExportCredits"

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Overrides Function GetFieldNames() As String()
		Return New String() {"CreditNoteID"}
	End Function

	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		Public WriteOnly Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
			End Set
		End Property
	End Class

End Class
