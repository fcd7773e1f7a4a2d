' Imports sales invoice files through BaseCustomFileImport, choosing its handling from the custom
' file format's invoice type id. Type 1, marked Xero, validates the required columns and then
' hands processing to XeroSalesInvoiceImportMethod, passing itself along. Any other type passes
' validation but throws when processing starts.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces

Public Class SalesInvoiceImport
    Inherits BaseCustomFileImport


#Region "Properties and Variables"

    ''' <summary>
    ''' Merges this class's field names with the Xero method's and removes duplicates. The nested
    ''' ImportFieldNames here declares no members of its own.
    ''' </summary>
    Public Overrides ReadOnly Property FieldList As IEnumerable(Of String)
        Get
            Dim fields As New List(Of String)

            fields.AddRange(FieldNamesToList(Of ImportFieldNames))
            fields.AddRange(FieldNamesToList(Of XeroSalesInvoiceImportMethod.ImportFieldNames))

            Return fields.Distinct
        End Get
    End Property

    Private _ImportOptions As SalesInvoiceImportOptions
    Public Property ImportOptions() As SalesInvoiceImportOptions
        Get
            Return _ImportOptions
        End Get
        Set(ByVal value As SalesInvoiceImportOptions)
            _ImportOptions = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The same options object, possibly Nothing, goes to the base constructor and to
    ''' ImportOptions.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal tran As System.Data.Common.DbTransaction, Optional options As SalesInvoiceImportOptions = Nothing)
        MyBase.New(sysArgs, tran, options)
        ImportOptions = options
    End Sub

    Public Overrides Function ProcessFile(dataTable As DataTable) As IMethodResult
        Select Case CustomFileFormat.CustomFileFormatInvoiceTypeId
            Case 1  'Xero
                Return New XeroSalesInvoiceImportMethod(SysArgs, Transaction, Me).ImportSalesInvoice(dataTable)

            Case Else
                ' Because validation succeeds for these types, the failure shows up only at this
                ' point.
                Throw New NotImplementedException("This sales invoice type has no implementation.")
        End Select
    End Function

    Protected Overrides Function ValidateDataTable(dataTable As DataTable) As IMethodResult
        Select Case CustomFileFormat.CustomFileFormatInvoiceTypeId
            Case 1  'Xero
                ' Checks only that the Xero columns are present; Nothing is passed as the third
                ' argument.
                Return ValidateFieldsExist(dataTable, FieldNamesToList(Of XeroSalesInvoiceImportMethod.ImportFieldNames), Nothing)

            Case Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Class ImportFieldNames
        Implements ICustomFileImportFieldNames


    End Class


    Public Class SalesInvoiceImportOptions
        Inherits BaseCustomFileImportOptions

    End Class

End Class
