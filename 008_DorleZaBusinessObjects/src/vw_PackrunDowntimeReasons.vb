' Reads rows from the dbo.vw_PackrunDowntimeReasons view: twelve columns of packrun, downtime
' reason, labour role and labour role offset ids, codes and descriptions, plus Duration and
' CreatedDateTime. A caller fills a nested FilterArguments object, whose setters record conditions
' per column, and passes it to ListAsDataTable. That method turns the conditions into a where
' clause and runs a fixed SELECT using the system arguments and transaction given to the
' constructor. FieldNames holds the column name strings shared by the filter properties and
' GetPropertysFieldName, and ListAsDataTableColumnIndex numbers the columns in SELECT order.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()>
Public Class vw_PackrunDowntimeReasons
		''' <summary>
		''' Set once by the constructor and passed to every CreateCommand and ExecuteDataTable call,
		''' so all queries from one instance share these arguments and this transaction.
		''' </summary>
		Private mSysArgs As ISystemArguments
		Private mdbTransaction As DbTransaction

		''' <summary>
		''' Used by TableName and as the table key in every FilterArguments getter and setter, so
		''' filter entries and the queried view use one name.
		''' </summary>
		Public Const TABLE_NAME = "vw_PackrunDowntimeReasons"


		''' <summary>
		''' Maps a reflected member's name to the view column it filters on, and each supported name
		''' maps to the FieldNames constant with the same text: a member named "Duration" yields
		''' "Duration". Any other name, such as "TableName", throws NotSupportedException, so a new
		''' column needs a Case here as well as a FieldNames constant.
		''' </summary>
		Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
				' Given a property's name return the Fieldname.
				Select Case m.Name  'Property name
						Case "PackrunId"	
								Return FieldNames.PackrunId
						Case "DowntimeReasonId"	
								Return FieldNames.DowntimeReasonId
						Case "DowntimeReasonCode"	
								Return FieldNames.DowntimeReasonCode
						Case "DowntimeReasonDescription"	
								Return FieldNames.DowntimeReasonDescription
						Case "LabourRoleId"	
								Return FieldNames.LabourRoleId
						Case "LabourRoleCode"	
								Return FieldNames.LabourRoleCode
						Case "LabourRoleDescription"	
								Return FieldNames.LabourRoleDescription
						Case "LabourRoleOffsetId"	
								Return FieldNames.LabourRoleOffsetId
						Case "LabourRoleOffsetCode"	
								Return FieldNames.LabourRoleOffsetCode
						Case "LabourRoleOffsetDescription"	
								Return FieldNames.LabourRoleOffsetDescription
						Case "Duration"	
								Return FieldNames.Duration
						Case "CreatedDateTime"	
								Return FieldNames.CreatedDateTime

						Case Else
								Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

				End Select

		End Function

		''' <summary>
		''' Returns the runtime type name, e.g. "vw_PackrunDowntimeReasons", not any row data.
		''' </summary>
		Public Overrides Function ToString() As String
				Return Me.GetType.Name	
			End Function

		Public ReadOnly Property TableName As String
				Get
						Return TABLE_NAME	
				End Get
		End Property


		''' <summary>
		''' Builds a where clause from filterArgs, wraps it with the fixed SELECT in a command bound
		''' to the stored transaction, and returns what ExecuteDataTable yields for that command.
		''' </summary>
		Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
				Dim whereClause As String
				Dim rowFilter As String = String.Empty
				Dim strSortBy As String = String.Empty


				' Columns are fully qualified and listed in the order ListAsDataTableColumnIndex
				' numbers them, so adding, removing or reordering one here must be matched there,
				' in FieldNames.ToArray and in OpenRecordSelect.
				Const SELECT_STMT = "SELECT " & 
						" dbo.vw_PackrunDowntimeReasons.PackrunId" & 
						", dbo.vw_PackrunDowntimeReasons.DowntimeReasonId" & 
						", dbo.vw_PackrunDowntimeReasons.DowntimeReasonCode" & 
						", dbo.vw_PackrunDowntimeReasons.DowntimeReasonDescription" & 
						", dbo.vw_PackrunDowntimeReasons.LabourRoleId" & 
						", dbo.vw_PackrunDowntimeReasons.LabourRoleCode" & 
						", dbo.vw_PackrunDowntimeReasons.LabourRoleDescription" & 
						", dbo.vw_PackrunDowntimeReasons.LabourRoleOffsetId" & 
						", dbo.vw_PackrunDowntimeReasons.LabourRoleOffsetCode" & 
						", dbo.vw_PackrunDowntimeReasons.LabourRoleOffsetDescription" & 
						", dbo.vw_PackrunDowntimeReasons.Duration" & 
						", dbo.vw_PackrunDowntimeReasons.CreatedDateTime" & 
						" FROM dbo.vw_PackrunDowntimeReasons" 

				' Only filterArgs shapes the query, because rowFilter and strSortBy stay empty and
				' CreateCommand gets no extra row filter or sort from this method.
				whereClause = CreateWhereFromArrayList(filterArgs)

				Try
						' The Using block disposes the command after the table is returned or
						' after an error is raised.
						Using dbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SELECT_STMT, whereClause, rowFilter, strSortBy)
							Return ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)

						End Using
				Catch ex As Exception
						' Any failure reaches callers as a plain System.Exception carrying only
						' the original message, so handlers must catch Exception rather than a
						' provider-specific type.
						Throw New Exception(ex.Message)
				End Try

		End Function


		''' <summary>
		''' Both arguments are kept for the object's lifetime and reused by every ListAsDataTable
		''' call.
		''' </summary>
		Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
				mSysArgs = sysArgs
				mdbTransaction = transaction
		End Sub


		''' <summary>
		''' Each property takes an optional comparison operator ("=" by default) and passes value,
		''' column name and DbType to the inherited SetFilter. Getters read back through
		''' GetFilterValue by table and column name, giving a type-specific third argument.
		''' </summary>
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

			''' <summary>
			''' List form of PackrunId on the same column and DbType, but it passes "PackrunIds"
			''' (the field name plus "s") as the two extra arguments, a name distinct from the
			''' single-value setter's.
			''' </summary>
			Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
				Set(value As List(Of Integer))
					SetFilter(TABLE_NAME, FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator, FieldNames.PackrunId & "s", FieldNames.PackrunId & "s")
				End Set
			End Property

			Public Property DowntimeReasonId(Optional arithOperator As String = "=") As Integer
				Get
					Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DowntimeReasonId, 0)
				End Get
				Set(value As Integer)
					SetFilter(TABLE_NAME, FieldNames.DowntimeReasonId, System.Data.DbType.Int32, value, arithOperator)
				End Set
			End Property

			Public WriteOnly Property DowntimeReasonIds(Optional arithOperator As String = "=") As List(Of Integer)
				Set(value As List(Of Integer))
					SetFilter(TABLE_NAME, FieldNames.DowntimeReasonId, System.Data.DbType.Int32, value, arithOperator, FieldNames.DowntimeReasonId & "s", FieldNames.DowntimeReasonId & "s")
				End Set
			End Property

			Public Property DowntimeReasonCode(Optional arithOperator As String = "=") As String
				Get
					Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DowntimeReasonCode, "")
				End Get
				Set(value As String)
					' String columns are sent as DbType.AnsiString, not DbType.String.
					SetFilter(TABLE_NAME, FieldNames.DowntimeReasonCode, System.Data.DbType.AnsiString, value, arithOperator)
				End Set
			End Property

			Public Property DowntimeReasonDescription(Optional arithOperator As String = "=") As String
				Get
					Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DowntimeReasonDescription, "")
				End Get
				Set(value As String)
					SetFilter(TABLE_NAME, FieldNames.DowntimeReasonDescription, System.Data.DbType.AnsiString, value, arithOperator)
				End Set
			End Property

			Public Property LabourRoleId(Optional arithOperator As String = "=") As Integer
				Get
					Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LabourRoleId, 0)
				End Get
				Set(value As Integer)
					SetFilter(TABLE_NAME, FieldNames.LabourRoleId, System.Data.DbType.Int32, value, arithOperator)
				End Set
			End Property

			Public WriteOnly Property LabourRoleIds(Optional arithOperator As String = "=") As List(Of Integer)
				Set(value As List(Of Integer))
					SetFilter(TABLE_NAME, FieldNames.LabourRoleId, System.Data.DbType.Int32, value, arithOperator, FieldNames.LabourRoleId & "s", FieldNames.LabourRoleId & "s")
				End Set
			End Property

			Public Property LabourRoleCode(Optional arithOperator As String = "=") As String
				Get
					Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabourRoleCode, "")
				End Get
				Set(value As String)
					SetFilter(TABLE_NAME, FieldNames.LabourRoleCode, System.Data.DbType.AnsiString, value, arithOperator)
				End Set
			End Property

			Public Property LabourRoleDescription(Optional arithOperator As String = "=") As String
				Get
					Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabourRoleDescription, "")
				End Get
				Set(value As String)
					SetFilter(TABLE_NAME, FieldNames.LabourRoleDescription, System.Data.DbType.AnsiString, value, arithOperator)
				End Set
			End Property

			Public Property LabourRoleOffsetId(Optional arithOperator As String = "=") As Integer
				Get
					Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LabourRoleOffsetId, 0)
				End Get
				Set(value As Integer)
					SetFilter(TABLE_NAME, FieldNames.LabourRoleOffsetId, System.Data.DbType.Int32, value, arithOperator)
				End Set
			End Property

			Public WriteOnly Property LabourRoleOffsetIds(Optional arithOperator As String = "=") As List(Of Integer)
				Set(value As List(Of Integer))
					SetFilter(TABLE_NAME, FieldNames.LabourRoleOffsetId, System.Data.DbType.Int32, value, arithOperator, FieldNames.LabourRoleOffsetId & "s", FieldNames.LabourRoleOffsetId & "s")
				End Set
			End Property

			Public Property LabourRoleOffsetCode(Optional arithOperator As String = "=") As String
				Get
					Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabourRoleOffsetCode, "")
				End Get
				Set(value As String)
					SetFilter(TABLE_NAME, FieldNames.LabourRoleOffsetCode, System.Data.DbType.AnsiString, value, arithOperator)
				End Set
			End Property

			Public Property LabourRoleOffsetDescription(Optional arithOperator As String = "=") As String
				Get
					Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabourRoleOffsetDescription, "")
				End Get
				Set(value As String)
					SetFilter(TABLE_NAME, FieldNames.LabourRoleOffsetDescription, System.Data.DbType.AnsiString, value, arithOperator)
				End Set
			End Property

			Public Property Duration(Optional arithOperator As String = "=") As Integer
				Get
					Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Duration, 0)
				End Get
				Set(value As Integer)
					SetFilter(TABLE_NAME, FieldNames.Duration, System.Data.DbType.Int32, value, arithOperator)
				End Set
			End Property

			Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
				Get
					' In Visual Basic, Nothing passed for a DateTime becomes DateTime.MinValue.
					Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
				End Get
				Set(value As DateTime)
					SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
				End Set
			End Property

			''' <summary>
			''' Sets a from/to range on CreatedDateTime through SetDateRange instead of a single
			''' operator comparison.
			''' </summary>
			Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
				SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
			End Sub

		End Class


		Public Class FieldNames
				Public Const PackrunId = "PackrunId"
				Public Const DowntimeReasonId = "DowntimeReasonId"
				Public Const DowntimeReasonCode = "DowntimeReasonCode"
				Public Const DowntimeReasonDescription = "DowntimeReasonDescription"
				Public Const LabourRoleId = "LabourRoleId"
				Public Const LabourRoleCode = "LabourRoleCode"
				Public Const LabourRoleDescription = "LabourRoleDescription"
				Public Const LabourRoleOffsetId = "LabourRoleOffsetId"
				Public Const LabourRoleOffsetCode = "LabourRoleOffsetCode"
				Public Const LabourRoleOffsetDescription = "LabourRoleOffsetDescription"
				Public Const Duration = "Duration"
				Public Const CreatedDateTime = "CreatedDateTime"
				''' <summary>
				''' Same columns and order as SELECT_STMT, but without the table prefix.
				''' </summary>
				Public Const OpenRecordSelect = "SELECT " & 
						" PackrunId" & 
						", DowntimeReasonId" & 
						", DowntimeReasonCode" & 
						", DowntimeReasonDescription" & 
						", LabourRoleId" & 
						", LabourRoleCode" & 
						", LabourRoleDescription" & 
						", LabourRoleOffsetId" & 
						", LabourRoleOffsetCode" & 
						", LabourRoleOffsetDescription" & 
						", Duration" & 
						", CreatedDateTime" & 
						" FROM dbo.vw_PackrunDowntimeReasons" 


				''' <summary>
				''' Returns the names in SELECT order, so position i matches
				''' ListAsDataTableColumnIndex value i; ToArray()(10) is "Duration".
				''' </summary>
				Public Shared Function ToArray() As String()
						Return New String(){
								PackrunId _
								, DowntimeReasonId _
								, DowntimeReasonCode _
								, DowntimeReasonDescription _
								, LabourRoleId _
								, LabourRoleCode _
								, LabourRoleDescription _
								, LabourRoleOffsetId _
								, LabourRoleOffsetCode _
								, LabourRoleOffsetDescription _
								, Duration _
								, CreatedDateTime
						}
				End Function

		End Class


		''' <summary>
		''' Column positions in the SELECT list; row(ListAsDataTableColumnIndex.Duration) reads
		''' column 10, the eleventh.
		''' </summary>
		Public Enum ListAsDataTableColumnIndex
				PackrunId = 0  
				DowntimeReasonId = 1  
				DowntimeReasonCode = 2  
				DowntimeReasonDescription = 3  
				LabourRoleId = 4  
				LabourRoleCode = 5  
				LabourRoleDescription = 6  
				LabourRoleOffsetId = 7  
				LabourRoleOffsetCode = 8  
				LabourRoleOffsetDescription = 9  
				Duration = 10  
				CreatedDateTime = 11  
		End Enum


	End Class
