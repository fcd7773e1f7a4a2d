' Reads rows from the vw_BctiReportInwardsBins view into a DataTable, using filters that callers
' build with the nested FilterArguments class. An instance keeps the system arguments and
' transaction it is constructed with. ListAsDataTable passes both, unchanged, to every
' Torvovia.Core.Data call it makes. The caller sets filter properties on a FilterArguments object
' and hands it to ListAsDataTable, which derives the where string from it and runs a fixed SELECT.
' GetPropertysFieldName, FieldNames and ListAsDataTableColumnIndex give the column names and their
' positions, and all three must stay in step with the SELECT.
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces

<DataContract()>
Public Class vw_BctiReportInwardsBins

	''' <summary>
	''' Both fields are set only by the constructor, so the command runs inside whatever transaction
	''' the caller supplied.
	''' </summary>
	Private mSysArgs As ISystemArguments
	Private mdbTransaction As Data.Common.DbTransaction

   ''' <summary>
   ''' The name of the table in the database this class works with.
   ''' </summary>
   Public Const TABLE_NAME As String = "vw_BctiReportInwardsBins"

   ''' <summary>
   ''' Given a MemberInfo instance (Could be a Field or Type) returns the table and (optionally) field names to be used in SQL queries.
   ''' </summary>
   ''' <param name="m">Could be a Field or Type</param>
   ''' <returns>In SQL query format e.g. [TableName].[FieldName]</returns>
   ''' <remarks></remarks>
   Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

     ' Each of the seven accepted member names maps to a column of the same name, with no table
     ' prefix or brackets. For example, the TippedWeight member gives "TippedWeight", while any
     ' other member, such as ToString, raises NotSupportedException.
     Select Case m.Name

       Case "InwardsReceiptId"
         GetPropertysFieldName = "InwardsReceiptId"

       Case "InwardsReceiptNumber"
         GetPropertysFieldName = "InwardsReceiptNumber"

       Case "ReceiptedDate"
         GetPropertysFieldName = "ReceiptedDate"

       Case "TippedBins"
         GetPropertysFieldName = "TippedBins"

       Case "TippedWeight"
         GetPropertysFieldName = "TippedWeight"

       Case "SupplierId"
         GetPropertysFieldName = "SupplierId"

       Case "SourceFacilityId"
         GetPropertysFieldName = "SourceFacilityId"

       Case Else
         Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

     End Select

   End Function

   Public Overrides Function ToString() As String
           ' This reads the runtime type name, so a derived class would report its own name rather
           ' than TABLE_NAME.
           Return Me.GetType().Name
	End Function

	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property


   ''' <summary>
   ''' Given a populated FilterArguments list of filters, returns a DataTable with all vw_BctiReportInwardsBins records that match the filter criteria. 
   ''' </summary>
   Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As Data.DataTable

     Dim whereArgs As String
     ' sortArg and top stay empty, so this method asks CreateCommand for no ordering and no row
     ' limit.
     Dim sortArg As String = String.Empty
     Dim top As String = String.Empty

     Dim sql As String
     Dim dt As Data.DataTable

     ' The columns are listed in the order that ListAsDataTableColumnIndex numbers, from 0 to 6,
     ' so reordering them here also means changing that enum.
     sql = "SELECT  dbo.vw_BctiReportInwardsBins.InwardsReceiptId, dbo.vw_BctiReportInwardsBins.InwardsReceiptNumber, dbo.vw_BctiReportInwardsBins.ReceiptedDate, dbo.vw_BctiReportInwardsBins.TippedBins, dbo.vw_BctiReportInwardsBins.TippedWeight, dbo.vw_BctiReportInwardsBins.SupplierId, " &
              "dbo.vw_BctiReportInwardsBins.SourceFacilityId FROM dbo.vw_BctiReportInwardsBins"

     ' The where string is built outside the Try, so an error while building it reaches the caller
     ' unwrapped.
     whereArgs = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

     Try
       ' The command is disposed once the table is filled, and dt still holds the rows it read.
       Using cmd As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereArgs, sortArg, top)
         dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
       End Using

       Return dt

     Catch ex As Exception
       ' Callers receive a plain Exception that carries only the message, without the original
       ' type, inner exception or stack trace.
       Throw New Exception(ex.Message)
     End Try

   End Function


	Public Sub New(sysArgs As ISystemArguments, transaction As Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

   ''' <summary>
   ''' Used for specifying filter criteria used when listing data from the vw_BctiReportInwardsBins table. 
   ''' </summary>

   Public Class FilterArguments
     Inherits Torvovia.Core.BaseFilterArguments

     Public Sub New()
     End Sub

     ''' <summary>
     ''' Each setter records one filter keyed by table and column, using the given operator, which
     ''' defaults to "=". For example, TippedBins("&gt;=") = 5 passes column TippedBins,
     ''' DbType.Int32, the value 5 and "&gt;=". Each getter passes a fallback value as the last
     ''' argument.
     ''' </summary>
     <RadPropertyKey("vw_BctiReportInwardsBins", "InwardsReceiptId")>
     <DisplayName("False")>
     Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Int32
       Get
         Return GetFilterValue(Of Int32)(TABLE_NAME, "InwardsReceiptId", 0)
       End Get
       Set(value As Int32)
         SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
       End Set
     End Property

     ''' <summary>
     ''' This write-only list form targets the same InwardsReceiptId column as the single-value
     ''' property, and it passes two extra names that SetFilter receives.
     ''' </summary>
     Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
       Set(value As List(Of Integer))
         SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
       End Set
     End Property

     Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
       Get
         Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
       End Get
       Set(value As String)
         SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.String, value, arithOperator)
       End Set
     End Property

     Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
       Get
         ' Nothing converted to Date is Date.MinValue, which is the fallback passed here.
         Return GetFilterValue(Of Date)(TABLE_NAME, "ReceiptedDate", Nothing)
       End Get
       Set(value As Date)
         SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
       End Set
     End Property
     ''' <summary>
     ''' Both bounds go to SetDateRange in a single call against the ReceiptedDate column.
     ''' </summary>
     Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
       SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
     End Sub

     Public Property TippedBins(Optional arithOperator As String = "=") As Int32
       Get
         Return GetFilterValue(Of Int32)(TABLE_NAME, "TippedBins", 0)
       End Get
       Set(value As Int32)
         SetFilter(TABLE_NAME, "TippedBins", DbType.Int32, value, arithOperator)
       End Set
     End Property

     ''' <summary>
     ''' TippedWeight is the only filter here typed as Decimal, with a fallback of 0.
     ''' </summary>
     Public Property TippedWeight(Optional arithOperator As String = "=") As Decimal
       Get
         Return GetFilterValue(Of Decimal)(TABLE_NAME, "TippedWeight", 0)
       End Get
       Set(value As Decimal)
         SetFilter(TABLE_NAME, "TippedWeight", DbType.Decimal, value, arithOperator)
       End Set
     End Property

     Public Property SupplierId(Optional arithOperator As String = "=") As Int32
       Get
         Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplierId", 0)
       End Get
       Set(value As Int32)
         SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
       End Set
     End Property

     ''' <summary>
     ''' Like InwardsReceiptIds, this sets a list filter on the SupplierId column.
     ''' </summary>
     Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
       Set(value As List(Of Integer))
         SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
       End Set
     End Property

     Public Property SourceFacilityId(Optional arithOperator As String = "=") As Int32
       Get
         Return GetFilterValue(Of Int32)(TABLE_NAME, "SourceFacilityId", 0)
       End Get
       Set(value As Int32)
         SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
       End Set
     End Property

     ''' <summary>
     ''' Like InwardsReceiptIds, this sets a list filter on the SourceFacilityId column.
     ''' </summary>
     Public WriteOnly Property SourceFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
       Set(value As List(Of Integer))
         SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
       End Set
     End Property

   End Class

   ''' <summary>
   ''' Provides an enumeration of vw_BctiReportInwardsBins field names.
   ''' </summary>
   Public Class FieldNames

     ''' <summary>
     ''' These constants are the same seven names that GetPropertysFieldName accepts.
     ''' </summary>
     Public Const InwardsReceiptId As String = "InwardsReceiptId"
     Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
     Public Const ReceiptedDate As String = "ReceiptedDate"
     Public Const TippedBins As String = "TippedBins"
     Public Const TippedWeight As String = "TippedWeight"
     Public Const SupplierId As String = "SupplierId"
     Public Const SourceFacilityId As String = "SourceFacilityId"

     ''' <summary>
     ''' This query selects the same columns in the same order as ListAsDataTable, but without the
     ''' table prefix on each column.
     ''' </summary>
     Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, InwardsReceiptNumber, ReceiptedDate, TippedBins, TippedWeight, SupplierId, SourceFacilityId FROM dbo.vw_BctiReportInwardsBins"
     ''' <summary>
     ''' Returns a string array of field names.
     ''' </summary>

     Public Shared Function ToArray() As String()
       ' A VB array bound of 6 gives seven slots, indexed 0 to 6, one for each column.
       Dim result(6) As String
       result(0) = "InwardsReceiptId"
       result(1) = "InwardsReceiptNumber"
       result(2) = "ReceiptedDate"
       result(3) = "TippedBins"
       result(4) = "TippedWeight"
       result(5) = "SupplierId"
       result(6) = "SourceFacilityId"
       Return result
     End Function

   End Class

   ''' <summary>
   ''' These values are the column positions in the DataTable returned by ListAsDataTable, so
   ''' dt.Columns(ListAsDataTableColumnIndex.TippedWeight) is column 4.
   ''' </summary>
   Public Enum ListAsDataTableColumnIndex
     InwardsReceiptId = 0
     InwardsReceiptNumber = 1
     ReceiptedDate = 2
     TippedBins = 3
     TippedWeight = 4
     SupplierId = 5
     SourceFacilityId = 6
   End Enum


 End Class
