' Maps one supplier-to-brand link row onto the shared table business object: mDataTableInit
' declares the columns, and the base class derives the key, the SQL and the written fields from
' that list. Lookups by supplier go through ParentFilterArguments and reach either RecordCount or
' the generic ListAs. During a file import, ValidateRecordForImport first checks the code text and
' then opens a Brand through the same system arguments and transaction.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A brand that a supplier packs under.
''' </summary>
Public Class SupplierSpecificBrand
    Inherits TableBusinessClass
    Implements Interfaces.IFileImportObjectValidator

    Public Const DISPLAY_FIELDNAME As String = "BrandId"
    Public Const ClassNameToText As String = "Supplier Specific Brand"
    Public Const TABLE_NAME As String = "[dbo].[SupplierSpecificBrand]"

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
        ' ClassNameAsWords becomes the noun in this object's messages, for example "Supplier
        ' Specific Brand is required" from the import check or "Error Saving Supplier Specific
        ' Brand" from SaveRecord.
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

    Public Property SupplierId As Integer
        Get
            ' CType on a DBNull value throws, so this getter needs a row whose SupplierId has been
            ' filled in, either by the -1 default or from the database.
            Return CType(mDataRow("SupplierId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("SupplierId") = value
        End Set
    End Property

    Public Property BrandId As Integer
        Get
            Return CType(mDataRow("BrandId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("BrandId") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' mDataTableInit declares DeletedDate, so UsesDeletedDate is true here and a DateTime
        ' passed as deletedDate always adds the DeletedDate filter.
        Return RecordCount(ParentFilterArguments("SupplierId", value, deletedDate))
    End Function

    Public Function ListAsSupplierSpecificBrandsBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of SupplierSpecificBrand)
        ' ListAs creates each item through the (ISystemArguments, DbTransaction) constructor, so
        ' that overload must stay.
        Return ListAs(Of SupplierSpecificBrand)(ParentFilterArguments("SupplierId", value, deletedDate))
    End Function

    Protected Overrides Sub mDataTableInit()
        ' Column order matters: the base takes column 0 as the identity key, and a key of 0 marks
        ' a record not yet saved.
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn("SupplierSpecificBrandId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("SupplierId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("BrandId", GetType(Integer)) With {.DefaultValue = -1})
            ' The presence of this column is what sets UsesDeletedDate in the base NewCommon.
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " File import "

    ''' <summary>
    ''' This forwards to the base ID, which writes the key column and stores Nothing as DBNull.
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
    ''' A supplier file names the brand by its brand code; the id taken is the brand's, as the supplier's brand row stores it.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements Interfaces.IFileImportObjectValidator.ValidateRecordForImport
        ' When the code check reports ValidationFailed, its message is replaced with the
        ' required-field text and the brand lookup is skipped.
        Dim result As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
        If result.Result = IMethodResult.MethodResultStatus.ValidationFailed Then
            result.ErrorMessage = ClassNameAsWords & " is required"
            Return result
        End If
        Dim brand As New DorleZa.DapperObjects.BusinessObjects.Brand(mSysArgs, mDbTransaction)
        Dim opened As IMethodResult = brand.OpenRecordByBrandCode(code)
        ' On a successful open, the key of this object takes the opened brand's BrandId.
        If opened.Result = IMethodResult.MethodResultStatus.Success Then ID = brand.Model.BrandId
        ' Placeholders {2}, {0} and {1} give, for example, "Error opening Supplier Specific Brand
        ' 'ABC'. " followed by the brand's own error message.
        If opened.Result <> IMethodResult.MethodResultStatus.Success Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, String.Format("Error opening {2} '{0}'. {1}", code, opened.ErrorMessage, ClassNameAsWords))
        ' When the open succeeds, the status returned is the code check's own, not the brand
        ' open's.
        Return result
    End Function

#End Region

#Region " Inner Classes "

    ''' <summary>
    ''' CreateInstanceOfFilterArguments returns this type, so the base key and parent filters are
    ''' built on it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

    End Class

#End Region

End Class
