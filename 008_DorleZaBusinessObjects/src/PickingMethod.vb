' Maps one row of the PickingMethod table into a business object whose values live in mDataRow,
' with the columns laid out by mDataTableInit. The constructors hand straight to the base class,
' and NewCommon sets ClassNameAsWords, which the import messages use. During a file import,
' ValidateRecordForImport first checks the code through the shared validator. It then looks up the
' picking method by code, and a failed lookup becomes a ValidationError.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A picking method of products.
''' </summary>
Public Class PickingMethod
    Inherits TableBusinessClass
    Implements Interfaces.IFileImportObjectValidator

    Public Const DISPLAY_FIELDNAME As String = "PickingMethodDescription"
    Public Const ClassNameToText As String = "Picking Method"
    Public Const TABLE_NAME As String = "[dbo].[PickingMethod]"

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
        ' ClassNameAsWords supplies the subject of both error messages in ValidateRecordForImport,
        ' for example "Picking Method is required".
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

    Public Property PickingMethodCode As String
        Get
            ' A direct cast with no DBNull check; the "" column default keeps a newly added row
            ' from returning DBNull here.
            Return CType(mDataRow("PickingMethodCode"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("PickingMethodCode") = value
        End Set
    End Property

    Public Property PickingMethodDescription As String
        Get
            Return CType(mDataRow("PickingMethodDescription"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("PickingMethodDescription") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            ' The key defaults to 0. Code and description default to "", so their getters can cast
            ' without a DBNull check; CreatedDateTime and ConcurTimeStamp have no default.
            .Columns.Add(New DataColumn("PickingMethodId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PickingMethodCode", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("PickingMethodDescription", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " File import "

    ''' <summary>
    ''' Private explicit implementation of the interface ID; reads and writes go straight to the
    ''' base ID property.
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
    ''' A product file names the picking method by its code.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements Interfaces.IFileImportObjectValidator.ValidateRecordForImport
        Dim result As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
        If result.Result = IMethodResult.MethodResultStatus.ValidationFailed Then
            ' The validator's own message is replaced, so a failed code check always reads
            ' "Picking Method is required".
            result.ErrorMessage = ClassNameAsWords & " is required"
            Return result
        End If
        Dim filter As New FilterArguments
        ' FilterArguments declares no properties of its own, so the code condition is written
        ' straight through the base SetFilter as an equality on PickingMethodCode.
        filter.SetFilter(TABLE_NAME, "PickingMethodCode", DbType.String, code, "=")
        Dim opened As IMethodResult = OpenRecordByFilterArguments(filter)
        ' Format slots are reordered: {2} is the label, {0} the code and {1} the lookup error, so
        ' code "HP" with error "Not found" gives "Error opening Picking Method 'HP'. Not found".
        If opened.Result <> IMethodResult.MethodResultStatus.Success Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, String.Format("Error opening {2} '{0}'. {1}", code, opened.ErrorMessage, ClassNameAsWords))
        ' On a successful lookup the caller gets the code-check result, not the open result.
        Return result
    End Function

#End Region

#Region " Inner Classes "

    Public Class FilterArguments
        Inherits BaseFilterArguments

    End Class

#End Region

End Class
