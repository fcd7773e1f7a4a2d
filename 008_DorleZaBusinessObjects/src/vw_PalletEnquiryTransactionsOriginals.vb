' Reads rows from the database view vw_PalletEnquiryTransactionsOriginals into a DataTable, with
' optional filtering. The caller builds a FilterArguments object, whose properties record
' conditions against the view's columns, and passes it to ListAsDataTable. ListAsDataTable
' combines a fixed SELECT with the WHERE text produced from those arguments and runs it using the
' system arguments and transaction given to the constructor. FieldNames maps property names to
' column names, where ExternalPackScanDate maps to the column Date, and GetPropertysFieldName does
' the same mapping for a reflected member.
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports Torvovia.Core

<Runtime.Serialization.DataContract()> _
Public Class vw_PalletEnquiryTransactionsOriginals

	''' <summary>
	''' Maps a member by its name alone, so a member named ExternalPackScanDate on any type returns
	''' "Date". A name outside the eleven cases throws NotSupportedException rather than returning
	''' an empty string.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
		Select Case m.Name
			Case "PalletId": Return FieldNames.PalletId
			Case "ExternalPackScanDate": Return FieldNames.ExternalPackScanDate
			Case "TransTypeDescription": Return FieldNames.TransTypeDescription
			Case "PalletNumber": Return FieldNames.PalletNumber
			Case "Reference": Return FieldNames.Reference
			Case "CustomOrderNumber": Return FieldNames.CustomOrderNumber
			Case "AppUserName": Return FieldNames.AppUserName
			Case "Quantity": Return FieldNames.Quantity
			Case "Room": Return FieldNames.Room
			Case "Row": Return FieldNames.Row
			Case "Column": Return FieldNames.Column
			Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function
	
	''' <summary>
	''' Gives the class name, vw_PalletEnquiryTransactionsOriginals, not any row data.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' The filter arguments go to CreateWhereFromArrayList, and the resulting text goes to
	''' CreateCommand together with the select text, an empty sort and an empty final string. The
	''' command then runs against the stored system arguments and transaction.
	''' </summary>
	Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		Dim sort As String = String.Empty
		' Columns are table-qualified and listed in the same order as ListAsDataTableColumnIndex,
		' so the enum can index the returned table's columns. Column is bracketed because COLUMN
		' is a reserved word in T-SQL.
		Dim selectStatement As String = "SELECT  dbo.vw_PalletEnquiryTransactionsOriginals.PalletId, dbo.vw_PalletEnquiryTransactionsOriginals.Date, dbo.vw_PalletEnquiryTransactionsOriginals.TransTypeDescription, dbo.vw_PalletEnquiryTransactionsOriginals.PalletNumber, dbo.vw_PalletEnquiryTransactionsOriginals.Reference, dbo.vw_PalletEnquiryTransactionsOriginals.CustomOrderNumber, dbo.vw_PalletEnquiryTransactionsOriginals.AppUserName, dbo.vw_PalletEnquiryTransactionsOriginals.Quantity, dbo.vw_PalletEnquiryTransactionsOriginals.Room, dbo.vw_PalletEnquiryTransactionsOriginals.Row, dbo.vw_PalletEnquiryTransactionsOriginals.[Column] FROM dbo.vw_PalletEnquiryTransactionsOriginals"
		
		Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
	
		Try
			' The Using block disposes the command once ExecuteDataTable returns, so the DataTable
			' must be fully loaded by then.
			Using command As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereClause, sort, String.Empty)
				Return ExecuteDataTable(mSysArgs, mdbTransaction, command)
			End Using
		Catch ex As Exception
			' Any failure reaches the caller as a plain Exception carrying only the original
			' message text.
			Throw New Exception(ex.Message)
		End Try

	End Function

	''' <summary>
	''' The transaction is only stored, not opened or committed here. Every ListAsDataTable call on
	''' this instance runs with the same transaction reference.
	''' </summary>
	Public Sub New(sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

	Dim mSysArgs As ISystemArguments
	Dim mdbTransaction As System.Data.Common.DbTransaction


	''' <summary>
	''' Serves as the table key for every FilterArguments property and is what TableName returns.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_PalletEnquiryTransactionsOriginals"


	''' <summary>
	''' Each property setter records one condition keyed by table and column, with a comparison
	''' operator that defaults to "=". Each getter reads that condition back through GetFilterValue.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments
		
		<RadPropertyKey("vw_PalletEnquiryTransactionsOriginals", "PalletId")> _
			<System.ComponentModel.DisplayName("False")> _
		Public Property PalletId(Optional arithOperator As String = "=") As Integer
			Get
				' Passes 0 as the fallback value, so a stored filter of 0 and an unset filter read
				' back the same.
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
			End Set
		End Property
		
		''' <summary>
		''' Write-only, so a list of ids can be set but not read back. It reuses the PalletId column
		''' and passes "PalletIds" as both of the last two SetFilter arguments.
		''' </summary>
		Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
			End Set
		End Property
		
		Public Property ExternalPackScanDate(Optional arithOperator As String = "=") As DateTime
			Get
				' Passes Nothing as the fallback value, which for a DateTime is DateTime.MinValue.
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ExternalPackScanDate, Nothing)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.ExternalPackScanDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property
		
		''' <summary>
		''' Sets both ends of the range on the Date column in a single call, rather than through two
		''' separate ExternalPackScanDate assignments.
		''' </summary>
		Public Sub ExternalPackScanDateRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.ExternalPackScanDate, fromDate, toDate)	
		End Sub	
		
		Public Property TransTypeDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransTypeDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.TransTypeDescription, DbType.String, value, arithOperator)
			End Set
		End Property
		
		Public Property PalletNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, value, arithOperator)
			End Set
		End Property
		
		Public Property Reference(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Reference, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.Reference, DbType.String, value, arithOperator)
			End Set
		End Property
		
		Public Property CustomOrderNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomOrderNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.CustomOrderNumber, DbType.String, value, arithOperator)
			End Set
		End Property
		
		Public Property AppUserName(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AppUserName, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.AppUserName, DbType.String, value, arithOperator)
			End Set
		End Property
		
		Public Property Quantity(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
			End Set
		End Property
		
		Public Property Room(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Room, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.Room, DbType.String, value, arithOperator)
			End Set
		End Property
		
		Public Property Row(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Row, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.Row, DbType.String, value, arithOperator)
			End Set
		End Property
		
		''' <summary>
		''' Column is filtered as Int32, while Room and Row are filtered as strings.
		''' </summary>
		Public Property Column(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Column, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.Column, DbType.Int32, value, arithOperator)
			End Set
		End Property
		
	End Class

	Public Class FieldNames

		Public Const PalletId As String = "PalletId"
		''' <summary>
		''' The property and the column differ here: ExternalPackScanDate maps to the view column
		''' Date.
		''' </summary>
		Public Const ExternalPackScanDate As String = "Date"
		Public Const TransTypeDescription As String = "TransTypeDescription"
		Public Const PalletNumber As String = "PalletNumber"
		Public Const Reference As String = "Reference"
		Public Const CustomOrderNumber As String = "CustomOrderNumber"
		Public Const AppUserName As String = "AppUserName"
		Public Const Quantity As String = "Quantity"
		Public Const Room As String = "Room"
		Public Const Row As String = "Row"
		Public Const Column As String = "Column"
		''' <summary>
		''' Uses unqualified column names in the same order as the select in ListAsDataTable.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PalletId, Date, TransTypeDescription, PalletNumber, Reference, CustomOrderNumber, AppUserName, Quantity, Room, Row, [Column] FROM dbo.vw_PalletEnquiryTransactionsOriginals"

		''' <summary>
		''' Returns the column names in enum order. Index 1 is therefore "Date", not
		''' "ExternalPackScanDate".
		''' </summary>
		Shared Function ToArray() As String()
			Return New String(){PalletId, ExternalPackScanDate, TransTypeDescription, PalletNumber, Reference, CustomOrderNumber, AppUserName, Quantity, Room, Row, Column}
		End Function
		
	End Class
	
	''' <summary>
	''' These positions match the column order of both select statements. For example, Quantity = 7
	''' because Quantity is the eighth column selected.
	''' </summary>
	Enum ListAsDataTableColumnIndex
		PalletId = 0
		ExternalPackScanDate = 1
		TransTypeDescription = 2
		PalletNumber = 3
		Reference = 4
		CustomOrderNumber = 5
		AppUserName = 6
		Quantity = 7
		Room = 8
		Row = 9
		Column = 10
	End Enum

End Class
