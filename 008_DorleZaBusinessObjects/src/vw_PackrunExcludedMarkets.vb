' Reads rows from the dbo.vw_PackrunExcludedMarkets view, which pairs a PackrunId with a
' MarketCode and MarketId. Callers set conditions on the nested FilterArguments and pass it to
' ListAsDataTable, which builds a where clause and runs the fixed three-column SELECT under the
' transaction supplied to the constructor. FieldNames, GetPropertysFieldName and
' ListAsDataTableColumnIndex must all list the same three columns in the same order.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()>
Public Class vw_PackrunExcludedMarkets
		''' <summary>
		''' Set only by the constructor and reused by every query.
		''' </summary>
		Private mSysArgs As ISystemArguments
		Private mdbTransaction As DbTransaction

		Public Const TABLE_NAME = "vw_PackrunExcludedMarkets"


		''' <summary>
		''' Supports only PackrunId, MarketCode and MarketId, each mapping to the same text; any
		''' other member name, e.g. "TableName", throws NotSupportedException.
		''' </summary>
		Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
				' Given a property's name return the Fieldname.
				Select Case m.Name  'Property name
						Case "PackrunId"	
								Return FieldNames.PackrunId
						Case "MarketCode"	
								Return FieldNames.MarketCode
						Case "MarketId"	
								Return FieldNames.MarketId

						Case Else
								Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

				End Select

		End Function

		Public Overrides Function ToString() As String
				Return Me.GetType.Name	
			End Function

		Public ReadOnly Property TableName As String
				Get
						Return TABLE_NAME	
				End Get
		End Property


		Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
				Dim whereClause As String
				Dim rowFilter As String = String.Empty
				Dim strSortBy As String = String.Empty


				' Column order here defines the indexes in ListAsDataTableColumnIndex: MarketId is
				' third, index 2.
				Const SELECT_STMT = "SELECT " & 
						" dbo.vw_PackrunExcludedMarkets.PackrunId" & 
						", dbo.vw_PackrunExcludedMarkets.MarketCode" & 
						", dbo.vw_PackrunExcludedMarkets.MarketId" & 
						" FROM dbo.vw_PackrunExcludedMarkets" 

				' rowFilter and strSortBy stay empty, so only filterArgs affects the command.
				whereClause = CreateWhereFromArrayList(filterArgs)

				Try
						Using dbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SELECT_STMT, whereClause, rowFilter, strSortBy)
							Return ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)

						End Using
				Catch ex As Exception
						' Errors surface as a plain Exception holding just the original message.
						Throw New Exception(ex.Message)
				End Try

		End Function


		Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
				mSysArgs = sysArgs
				mdbTransaction = transaction
		End Sub


		<Reflection.DefaultMember("PackrunId")>
		Public Class FilterArguments
			Inherits BaseFilterArguments

			<RadPropertyKey(TABLE_NAME, "PackrunId")>
			<DisplayName("False")>
			Public Property PackrunId(Optional arithOperator As String = "=") As Integer
				Get
					Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
				End Get
				Set(value As Integer)
					SetFilter(TABLE_NAME, FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator)
				End Set
			End Property

			Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
				Set(value As List(Of Integer))
					' Filters PackrunId from a list, passing "PackrunIds" to keep the list
					' condition apart from the single-value one.
					SetFilter(TABLE_NAME, FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator, FieldNames.PackrunId & "s", FieldNames.PackrunId & "s")
				End Set
			End Property

			Public Property MarketCode(Optional arithOperator As String = "=") As String
				Get
					Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketCode, "")
				End Get
				Set(value As String)
					' Market codes are compared as DbType.AnsiString.
					SetFilter(TABLE_NAME, FieldNames.MarketCode, System.Data.DbType.AnsiString, value, arithOperator)
				End Set
			End Property

			Public Property MarketId(Optional arithOperator As String = "=") As Integer
				Get
					Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketId, 0)
				End Get
				Set(value As Integer)
					SetFilter(TABLE_NAME, FieldNames.MarketId, System.Data.DbType.Int32, value, arithOperator)
				End Set
			End Property

			Public WriteOnly Property MarketIds(Optional arithOperator As String = "=") As List(Of Integer)
				Set(value As List(Of Integer))
					' MarketIds covers the MarketId column with a list, passing "MarketIds" as the
					' extra names.
					SetFilter(TABLE_NAME, FieldNames.MarketId, System.Data.DbType.Int32, value, arithOperator, FieldNames.MarketId & "s", FieldNames.MarketId & "s")
				End Set
			End Property

		End Class


		Public Class FieldNames
				Public Const PackrunId = "PackrunId"
				Public Const MarketCode = "MarketCode"
				Public Const MarketId = "MarketId"
				Public Const OpenRecordSelect = "SELECT " & 
						" PackrunId" & 
						", MarketCode" & 
						", MarketId" & 
						" FROM dbo.vw_PackrunExcludedMarkets" 


				''' <summary>
				''' Order matches SELECT_STMT, so ToArray()(1) is "MarketCode".
				''' </summary>
				Public Shared Function ToArray() As String()
						Return New String(){
								PackrunId _
								, MarketCode _
								, MarketId
						}
				End Function

		End Class


		Public Enum ListAsDataTableColumnIndex
				PackrunId = 0  
				MarketCode = 1  
				MarketId = 2  
		End Enum


	End Class
