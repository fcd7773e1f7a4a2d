' Reads rows of the vw_PalletSuppliers view into a DataTable, filtered by a nested FilterArguments
' object. A caller creates the instance with system arguments and a transaction, fills a
' FilterArguments with column conditions, then calls ListAsDataTable. That method builds a WHERE
' clause from those conditions and runs the fixed four-column SELECT through the shared data
' helpers. FieldNames, the column index enum and the SELECT text all list the same four columns in
' the same order, so a change to one must be mirrored in the others.
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports Torvovia.Interfaces


<DataContract>
Public Class vw_PalletSuppliers

	''' <summary>
	''' Kept from the constructor and handed to every data helper call in ListAsDataTable, so the
	''' query runs with the caller's system arguments and transaction.
	''' </summary>
	Private mSysArgs As ISystemArguments
	Private mdbTransaction As Common.DbTransaction


	Public Const TABLE_NAME As String = "vw_PalletSuppliers"
	
#Region "Shared Methods"
	
	''' <summary>
	''' Maps a member name to its column name for filter expressions. Each supported name maps to
	''' itself, e.g. a member named SupplierCode gives "SupplierCode", while any other name throws
	''' NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name 
			Case "PalletId" 
				Return "PalletId" 
			Case "SupplierId" 
				Return "SupplierId" 
			Case "SupplierCode" 
				Return "SupplierCode" 
			Case "SupplierDescription" 
				Return "SupplierDescription" 
				
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")   
		End Select
	End Function
	
#End Region

#Region "Methods"

	''' <summary>
	''' 	Returns the name of this type as a string.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function

	''' <summary>
	''' 	The name of the database table handled by this class..
	''' </summary>
	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

  Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

    ' Both stay empty, so this class supplies no ORDER BY or GROUP BY text to the command.
    Dim sqlOrderBy As String = String.Empty
    Dim sqlGroupBy As String = String.Empty
	
    ' The column order here fixes the DataTable column order that ListAsDataTableColumnIndex
    ' relies on.
    Dim sqlStatement As String = "SELECT " & _
       " dbo.vw_PalletSuppliers.PalletId, " & _
       "dbo.vw_PalletSuppliers.SupplierId, " & _
       "dbo.vw_PalletSuppliers.SupplierCode, " & _
       "dbo.vw_PalletSuppliers.SupplierDescription" & _
       " FROM dbo.vw_PalletSuppliers"
	
    ' The WHERE text is built from filterArgs, and the same filterArgs are also passed to
    ' CreateCommand next.
    Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
	
    Try
      Dim dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlStatement, sqlWhere, sqlOrderBy, sqlGroupBy)
      ' The command is disposed once the DataTable has been returned.
      Using dbCommand
        Dim dataTable As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
        Return dataTable
      End Using
    Catch ex As Exception
      ' Rethrows as a plain Exception carrying only the message, so callers cannot catch by the
      ' original exception type.
      Throw New Exception(ex.Message)
		
    End Try

  End Function

#End Region

#Region "Constructors"

	''' <summary>
	''' 	Create a vw_PalletSuppliersClass object.
	''' </summary>
	Public Sub New( _
		 ByVal sysArgs As ISystemArguments, _
		 ByVal transaction As Common.DbTransaction _
		)
		MyBase.New()
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

#End Region


	Public Class FilterArguments
	 Inherits Torvovia.Core.BaseFilterArguments

		Public Sub New()
			MyBase.New()
		End Sub
			
		''' <summary>
		''' The getter reads back the stored PalletId filter with 0 as the default argument. The
		''' setter records a condition using arithOperator, which is "=" unless given.
		''' </summary>
		<DisplayName("False"), RadPropertyKey(TABLE_NAME, "PalletId")> _
		Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return GetFilterValue(Of Int32)(TABLE_NAME, "PalletId", 0)
			End Get
			Set(ByVal Value As Int32)
				SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Write-only list form that filters the same PalletId column, passing "PalletIds" as extra
		''' names to SetFilter. There is no getter to read the list back.
		''' </summary>
		Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
			Set(ByVal value As List(Of Int32))
				SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
			End Set
		End Property

	Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
		Get
			Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplierId", 0)
		End Get
		Set(ByVal Value As Int32)
			SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, Value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
		Set(ByVal value As List(Of Int32))
				SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
	End Property

	Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
		End Get
		Set(ByVal Value As String)
			SetFilter(TABLE_NAME, "SupplierCode", DbType.String, Value, arithOperator)
		End Set
	End Property
	
	Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
		End Get
		Set(ByVal Value As String)
			SetFilter(TABLE_NAME, "SupplierDescription", DbType.String, Value, arithOperator)
		End Set
	End Property
	
	End Class

	Public Class FieldNames

		Public Sub New()
		End Sub				

		Public Const PalletId As String = "PalletId"
		Public Const SupplierId As String = "SupplierId"
		Public Const SupplierCode As String = "SupplierCode"
		Public Const SupplierDescription As String = "SupplierDescription"

Public Const OpenRecordSelect As String = "SELECT " & _
	" PalletId, SupplierId, SupplierCode, SupplierDescription" & _
	" FROM dbo.vw_PalletSuppliers"

		Public Shared Function ToArray() As String()
		' fields(3) declares an upper bound of 3, giving four slots, indices 0 to 3.
		Dim fields(3) As String
		fields(0) = PalletId
		fields(1) = SupplierId
		fields(2) = SupplierCode
		fields(3) = SupplierDescription
		Return fields
		End Function
	End Class
	
	''' <summary>
	''' Values match the column positions of ListAsDataTable's SELECT, e.g.
	''' ListAsDataTableColumnIndex.SupplierCode reads column 2 of a row.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
	PalletId = 0
	SupplierId = 1
	SupplierCode = 2
	SupplierDescription = 3
		End Enum
	
End Class
