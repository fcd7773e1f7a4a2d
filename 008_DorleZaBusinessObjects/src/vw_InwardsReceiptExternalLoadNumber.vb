' Maps member names to view column names and fetches the most recent matching row of the view.
' ListAsDataTable builds the select text and gets a where clause from the filter arguments through
' CreateWhereFromArrayList. It then passes these, with the stored system arguments and
' transaction, to CreateCommand and ExecuteDataTable.
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Data.Common
Partial Public Class vw_InwardsReceiptExternalLoadNumber

  ''' <summary>
  ''' Matches on m.Name and returns the column name. Any other member, such as one named
  ''' ReceiptedDate, falls through to the NotSupportedException.
  ''' </summary>
  Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
      Case "InwardsReceiptId" : Return vw_InwardsReceiptExternalLoadNumber.FieldNames.InwardsReceiptId
      Case "SupplierId" : Return vw_InwardsReceiptExternalLoadNumber.FieldNames.SupplierId
      Case "SupplierCode" : Return vw_InwardsReceiptExternalLoadNumber.FieldNames.SupplierCode
      Case "ProduceId" : Return vw_InwardsReceiptExternalLoadNumber.FieldNames.ProduceId
      Case "LabelCode" : Return vw_InwardsReceiptExternalLoadNumber.FieldNames.LabelCode
      Case "ExternalLoadNumber" : Return vw_InwardsReceiptExternalLoadNumber.FieldNames.ExternalLoadNumber
    End Select
    Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
  End Function

  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function

#Region " List Method "
  Public ReadOnly Property TableName() As String
    Get
      Return vw_InwardsReceiptExternalLoadNumber.TABLE_NAME
    End Get
  End Property
  ''' <summary>
  ''' TOP (1) with the descending ReceiptedDate order passed to CreateCommand returns at most one
  ''' row, the latest by ReceiptedDate. After the six FieldNames columns, the row also carries
  ''' ReceiptedDate at position 6.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim where As String = String.Empty
    Dim orderBy As String = String.Empty
    Dim sp As String = String.Empty
    Dim sql As String = _
"SELECT TOP (1) " & _
" dbo.vw_InwardsReceiptExternalLoadNumber.InwardsReceiptId," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.SupplierId," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.SupplierCode," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.ProduceId," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.LabelCode," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.ExternalLoadNumber," & _
        " dbo.vw_InwardsReceiptExternalLoadNumber.ReceiptedDate" & _
        " FROM dbo.vw_InwardsReceiptExternalLoadNumber"

    where = CreateWhereFromArrayList(filterArgs)
    sql = "SELECT TOP (1) " & _
" dbo.vw_InwardsReceiptExternalLoadNumber.InwardsReceiptId," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.SupplierId," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.SupplierCode," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.ProduceId," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.LabelCode," & _
" dbo.vw_InwardsReceiptExternalLoadNumber.ExternalLoadNumber," & _
        " dbo.vw_InwardsReceiptExternalLoadNumber.ReceiptedDate" & _
        " FROM dbo.vw_InwardsReceiptExternalLoadNumber"

    orderBy = "ORDER BY vw_InwardsReceiptExternalLoadNumber.ReceiptedDate Desc"
    Try
      Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, orderBy, sp)
        Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
    Catch ex As Exception
      ' Callers receive a plain System.Exception holding only the original message, so they cannot
      ' catch on the original exception type.
      Throw New System.Exception(ex.Message)
    End Try
  End Function
#End Region

End Class
