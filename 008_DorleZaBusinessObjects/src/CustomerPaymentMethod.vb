' Wraps one row of the customer payment method table as a business object, holding a description
' and a flag for whether a market credit number is required. The typed properties read and write
' mDataRow, whose columns and defaults are laid out in mDataTableInit. Lists come from the
' inherited listing methods, and FilterArguments narrows them by id or deleted date. During file
' import, ValidateRecordForImport first checks the incoming text and then opens the record whose
' description equals it, so the match is made by description rather than by id.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A customer payment method, and whether it requires a market credit number.
''' </summary>
Public Class CustomerPaymentMethod
    Inherits TableBusinessClass
    Implements Interfaces.IFileImportObjectValidator

    Public Const DISPLAY_FIELDNAME As String = "CustomerPaymentMethodDescription"
    Public Const ClassNameToText As String = "Customer Payment Method"
    Public Const TABLE_NAME As String = "[dbo].[CustomerPaymentMethod]"

#Region " Class Contructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords is set here for all four constructors, and the import messages are
        ' built from it, for example "Customer Payment Method is required".
        ClassNameAsWords = ClassNameToText
    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Property CustomerPaymentMethodDescription As String
        Get
            ' The cast relies on the column's empty-string default; a DBNull value in the row
            ' would make CType throw.
            Return CType(mDataRow("CustomerPaymentMethodDescription"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("CustomerPaymentMethodDescription") = value
        End Set
    End Property

    Public Property RequiresMarketCreditNumber As Boolean
        Get
            Return CType(mDataRow("RequiresMarketCreditNumber"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow("RequiresMarketCreditNumber") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Payment methods for mobile devices.
    ''' </summary>
    Public Function FetchDataTableForMobile(ByVal filterArgs As IFilterArguments) As DataTable
        ' Returns the same table as the inherited ListAsDataTable for the caller's filters;
        ' nothing here narrows the list for mobile use.
        Return ListAsDataTable(filterArgs)
    End Function

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            ' A new row starts with id 0, an empty description, no credit number required and the
            ' empty-date DeletedDate, while CreatedDateTime and ConcurTimeStamp get no default and
            ' are DBNull.
            .Columns.Add(New DataColumn("CustomerPaymentMethodId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("CustomerPaymentMethodDescription", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("RequiresMarketCreditNumber", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " File import "

    ''' <summary>
    ''' Exposes this object's inherited ID through the import interface, reading and writing it
    ''' without conversion.
    ''' </summary>
    Private Property FileImportValidator_ID As Object Implements Interfaces.IFileImportObjectValidator.ID
        Get
            Return ID
        End Get
        Set(value As Object)
            ID = value
        End Set
    End Property

    ''' <summary>
    ''' A customer file names the payment method by its description.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements Interfaces.IFileImportObjectValidator.ValidateRecordForImport
        Dim result As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
        ' A ValidationFailed result comes back with its message replaced by the required-field
        ' text, and any other status falls through to the lookup.
        If result.Result = IMethodResult.MethodResultStatus.ValidationFailed Then
            result.ErrorMessage = ClassNameAsWords & " is required"
            Return result
        End If
        Dim filter As New FilterArguments
        ' The match is exact on description, so importing "Cash" opens the row whose
        ' CustomerPaymentMethodDescription equals "Cash".
        filter.SetFilter(TABLE_NAME, "CustomerPaymentMethodDescription", DbType.String, code, "=")
        Dim opened As IMethodResult = OpenRecordByFilterArguments(filter)
        ' A failed open becomes ValidationError with a message such as "Error opening Customer
        ' Payment Method 'Cash'." followed by the open's own message; on success the code-check
        ' result is returned, not the open result.
        If opened.Result <> IMethodResult.MethodResultStatus.Success Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, String.Format("Error opening {2} '{0}'. {1}", code, opened.ErrorMessage, ClassNameAsWords))
        Return result
    End Function

#End Region

#Region " Inner Classes "

    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the fallback value used when no Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerPaymentMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Each set records the column, its Int32 type, the value and the operator, so
                ' filter.Id(">") = 5 asks for ids above 5.
                SetFilter(TABLE_NAME, "CustomerPaymentMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
