' Reads rows from the database view vw_CustomFileExportPackrunData as a DataTable, filtered by
' values the caller sets on the nested FilterArguments class. A caller constructs the object with
' system arguments and a transaction, fills a FilterArguments instance with per-column conditions,
' then calls ListAsDataTable. That method joins a fixed SELECT with a WHERE clause built from
' those filters and runs it through the Torvovia.Core.Data helpers using the stored arguments and
' transaction. FieldNames, the SELECT text, GetPropertysFieldName and ListAsDataTableColumnIndex
' all list the same 21 columns in the same order, so adding or moving a column means changing all
' of them together.
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Linq.Expressions
''' <summary>
''' Marked as a DataContract so instances can be serialized; the query behaviour itself comes from
''' ListAsDataTable and the base class constructor it shares arguments with.
''' </summary>
<DataContract()> Public Class vw_CustomFileExportPackrunData
    Inherits BaseViewObject

#Region " Class Definitions "

    ''' <summary>
    ''' Copy of the constructor's system arguments, handed to both CreateCommand and
    ''' ExecuteDataTable when the list is built.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction given to the constructor; the same object is passed to command creation and
    ''' execution, so both steps use whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' The view name, used by TableName and as the table key in every FilterArguments getter,
    ''' setter and attribute; it must match the view named in the SELECT text or filters would be
    ''' keyed to a different table.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomFileExportPackrunData"

#End Region

#Region " Properties "
    ''' <summary>
    ''' Maps a member used in a filter expression to its view column name. For each of the 21
    ''' columns the property name and column name are identical, so "StartDate" returns "StartDate".
    ''' Any member not listed falls to the Else branch, so a new column needs a new Case here as
    ''' well as in FieldNames.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "PackrunId" : Return "PackrunId"
            Case "AllocatedPalletNumber" : Return "AllocatedPalletNumber"
            Case "AllocatedPalletNumber10Digit" : Return "AllocatedPalletNumber10Digit"
            Case "AllocatedProductCode" : Return "AllocatedProductCode"
            Case "AllocatedProductDescription" : Return "AllocatedProductDescription"
            Case "AllocatedProductVarietyCode" : Return "AllocatedProductVarietyCode"
            Case "AllocatedProductVarietyDescription" : Return "AllocatedProductVarietyDescription"
            Case "AllocatedProductGradeCode" : Return "AllocatedProductGradeCode"
            Case "AllocatedProductGradeDescription" : Return "AllocatedProductGradeDescription"
            Case "AllocatedProductProduceCode" : Return "AllocatedProductProduceCode"
            Case "AllocatedProductProduceDescription" : Return "AllocatedProductProduceDescription"
            Case "AllocatedProductHandlingUnitCode" : Return "AllocatedProductHandlingUnitCode"
            Case "AllocatedProductHandlingUnitDescription" : Return "AllocatedProductHandlingUnitDescription"
            Case "AllocatedProductSizeCode" : Return "AllocatedProductSizeCode"
            Case "AllocatedProductSizeDescription" : Return "AllocatedProductSizeDescription"
            Case "AllocatedProductBrandCode" : Return "AllocatedProductBrandCode"
            Case "AllocatedProductBrandDescription" : Return "AllocatedProductBrandDescription"
            Case "PackrunCode" : Return "PackrunCode"
            Case "Comments" : Return "Comments"
            Case "StartDate" : Return "StartDate"
            Case "Instructions" : Return "Instructions"
            ' Unlisted members throw rather than return a guess; for example the write-only list
            ' property "PackrunIds" is not listed, so passing its MemberInfo raises
            ' NotSupportedException naming "PackrunIds".
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports the view name from the shared constant so the base class and the filter keys agree
    ''' on one table name.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region " ToString "
    ''' <summary>
    ''' Returns only the type name, so every instance prints the same text whatever filters or data
    ''' it holds.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
#End Region

#Region " ListAsDataTable "

    ''' <summary>
    ''' Builds and runs the query for this view. The WHERE text comes from filterArgs, and the same
    ''' filterArgs is also handed to CreateCommand along with the SELECT, WHERE and ordering
    ''' strings; the resulting DataTable is returned directly. Columns arrive in the order written
    ''' in sSelect, which is what ListAsDataTableColumnIndex relies on.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable

        Dim selectFieldNames As String = String.Empty
        ' Both ordering strings stay empty, so this method asks CreateCommand for no ordering of
        ' its own.
        Dim orderByClause As String = String.Empty
        Dim orderByFields As String = String.Empty

        ' Columns are fully qualified with the schema and view name and listed in the same order
        ' as ListAsDataTableColumnIndex; for example StartDate is the twentieth column, so it is
        ' read at index 19.
        Dim sSelect As String = "SELECT  dbo.vw_CustomFileExportPackrunData.PackrunId, dbo.vw_CustomFileExportPackrunData.AllocatedPalletNumber, dbo.vw_CustomFileExportPackrunData.AllocatedPalletNumber10Digit, dbo.vw_CustomFileExportPackrunData.AllocatedProductCode, dbo.vw_CustomFileExportPackrunData.AllocatedProductDescription, dbo.vw_CustomFileExportPackrunData.AllocatedProductVarietyCode, dbo.vw_CustomFileExportPackrunData.AllocatedProductVarietyDescription, dbo.vw_CustomFileExportPackrunData.AllocatedProductGradeCode, dbo.vw_CustomFileExportPackrunData.AllocatedProductGradeDescription, dbo.vw_CustomFileExportPackrunData.AllocatedProductProduceCode, dbo.vw_CustomFileExportPackrunData.AllocatedProductProduceDescription, dbo.vw_CustomFileExportPackrunData.AllocatedProductHandlingUnitCode, dbo.vw_CustomFileExportPackrunData.AllocatedProductHandlingUnitDescription, dbo.vw_CustomFileExportPackrunData.AllocatedProductSizeCode, dbo.vw_CustomFileExportPackrunData.AllocatedProductSizeDescription, dbo.vw_CustomFileExportPackrunData.AllocatedProductBrandCode, dbo.vw_CustomFileExportPackrunData.AllocatedProductBrandDescription, dbo.vw_CustomFileExportPackrunData.PackrunCode, dbo.vw_CustomFileExportPackrunData.Comments, dbo.vw_CustomFileExportPackrunData.StartDate, dbo.vw_CustomFileExportPackrunData.Instructions FROM dbo.vw_CustomFileExportPackrunData"
        ' Built before the Try, so an exception thrown while building the WHERE text reaches the
        ' caller as it is and is not rewrapped by the Catch below.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned; the
            ' DataTable itself is handed back to the caller and is not disposed here.
            Using cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelect, sWhere, orderByClause, orderByFields)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message text; the
            ' original exception type and inner exception are not attached, so code above cannot
            ' catch a more specific data exception type coming from here.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#Region " New "

    ''' <summary>
    ''' Passes both arguments to the base class and also keeps its own copies, which ListAsDataTable
    ''' uses directly.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

    ''' <summary>
    ''' Returns a new array of the 21 column names on every call, in the same order as the SELECT
    ''' and the column index enum.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#Region " Filter Arguments "

    ''' <summary>
    ''' Filter values for ListAsDataTable. Each property reads or writes one stored condition keyed
    ''' by TABLE_NAME and a FieldNames constant through the base class; the optional arithOperator
    ''' argument defaults to "=", so filterArgs.PackrunId("&gt;") = 5 stores PackrunId with operator
    ''' "&gt;" and value 5, while filterArgs.PackrunId = 5 stores it with "=". Getters return the
    ''' given default when the base class supplies no stored value.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " PackrunId "

        ''' <summary>
        ''' Among the filter properties only PackrunId carries these two attributes; RadPropertyKey
        ''' names the same table and field that the getter and setter use.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackrunId)>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The third argument is the default handed back; for this Integer filter it is 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(value As Integer)
                ' Sent as an Int32 parameter type, matching the Integer property.
                SetFilter(TABLE_NAME, FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only, so a list filter can be set but not read back through this class. It targets
        ''' the same PackrunId column as the single-value property, with two extra "PackrunIds"
        ''' arguments passed on to the base SetFilter overload.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

#End Region

#Region " AllocatedPalletNumber "

        ''' <summary>
        ''' All string filters follow this pattern: the default is an empty string and the parameter
        ''' type is AnsiString, a non-Unicode string type, rather than String.
        ''' </summary>
        Public Property AllocatedPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedPalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedPalletNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedPalletNumber10Digit "

        ''' <summary>
        ''' Kept as a separate column and filter from AllocatedPalletNumber; setting one does not
        ''' set the other, because each is keyed by its own FieldNames constant.
        ''' </summary>
        Public Property AllocatedPalletNumber10Digit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedPalletNumber10Digit, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedPalletNumber10Digit, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductCode "

        Public Property AllocatedProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductDescription "

        ''' <summary>
        ''' Description filters use the same default and parameter type as the code filters; any
        ''' operator passed as arithOperator is handed to SetFilter unchanged.
        ''' </summary>
        Public Property AllocatedProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductVarietyCode "

        Public Property AllocatedProductVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductVarietyCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductVarietyCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductVarietyDescription "

        Public Property AllocatedProductVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductVarietyDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductVarietyDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductGradeCode "

        Public Property AllocatedProductGradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductGradeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductGradeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductGradeDescription "

        Public Property AllocatedProductGradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductGradeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductGradeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductProduceCode "

        Public Property AllocatedProductProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductProduceCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductProduceCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductProduceDescription "

        Public Property AllocatedProductProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductProduceDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductProduceDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductHandlingUnitCode "

        Public Property AllocatedProductHandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductHandlingUnitCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductHandlingUnitCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductHandlingUnitDescription "

        Public Property AllocatedProductHandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductHandlingUnitDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductHandlingUnitDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductSizeCode "

        Public Property AllocatedProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductSizeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductSizeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductSizeDescription "

        Public Property AllocatedProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductSizeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductSizeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductBrandCode "

        Public Property AllocatedProductBrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductBrandCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductBrandCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " AllocatedProductBrandDescription "

        Public Property AllocatedProductBrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AllocatedProductBrandDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AllocatedProductBrandDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackrunCode "

        ''' <summary>
        ''' Same pattern as the other string filters, keyed by the PackrunCode constant.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " Comments "

        ''' <summary>
        ''' Same string pattern, keyed by the Comments constant.
        ''' </summary>
        Public Property Comments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comments, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Comments, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " StartDate "

        ''' <summary>
        ''' For DateTime the default Nothing converts to DateTime.MinValue, which is what the getter
        ''' gets back when the base class finds no StartDate filter.
        ''' </summary>
        Public Property StartDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.StartDate, Nothing)
            End Get
            Set(value As DateTime)
                ' Sent as DbType.DateTime, the only date parameter among these filters.
                SetFilter(TABLE_NAME, FieldNames.StartDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' StartDate is the only column with a range helper; it hands both dates to the base
        ''' SetDateRange under the same table and field key the StartDate property uses.
        ''' </summary>
        Public Sub StartDateRangeSet(fromDate As DateTime, toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.StartDate, fromDate, toDate)
        End Sub

#End Region

#Region " Instructions "

        ''' <summary>
        ''' Last filter property, following the same string pattern and keyed by the Instructions
        ''' constant.
        ''' </summary>
        Public Property Instructions(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Instructions, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Instructions, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region


    End Class

#End Region

#Region " FieldNames "

    ''' <summary>
    ''' Column-name constants shared by the filter keys, GetFieldNames and ToArray; each value
    ''' equals both its constant name and the view column name.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunId As String = "PackrunId"
        Public Const AllocatedPalletNumber As String = "AllocatedPalletNumber"
        Public Const AllocatedPalletNumber10Digit As String = "AllocatedPalletNumber10Digit"
        Public Const AllocatedProductCode As String = "AllocatedProductCode"
        Public Const AllocatedProductDescription As String = "AllocatedProductDescription"
        Public Const AllocatedProductVarietyCode As String = "AllocatedProductVarietyCode"
        Public Const AllocatedProductVarietyDescription As String = "AllocatedProductVarietyDescription"
        Public Const AllocatedProductGradeCode As String = "AllocatedProductGradeCode"
        Public Const AllocatedProductGradeDescription As String = "AllocatedProductGradeDescription"
        Public Const AllocatedProductProduceCode As String = "AllocatedProductProduceCode"
        Public Const AllocatedProductProduceDescription As String = "AllocatedProductProduceDescription"
        Public Const AllocatedProductHandlingUnitCode As String = "AllocatedProductHandlingUnitCode"
        Public Const AllocatedProductHandlingUnitDescription As String = "AllocatedProductHandlingUnitDescription"
        Public Const AllocatedProductSizeCode As String = "AllocatedProductSizeCode"
        Public Const AllocatedProductSizeDescription As String = "AllocatedProductSizeDescription"
        Public Const AllocatedProductBrandCode As String = "AllocatedProductBrandCode"
        Public Const AllocatedProductBrandDescription As String = "AllocatedProductBrandDescription"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const Comments As String = "Comments"
        Public Const StartDate As String = "StartDate"
        Public Const Instructions As String = "Instructions"

        ''' <summary>
        ''' Lists the same columns in the same order as the SELECT in ListAsDataTable, but with
        ''' unqualified column names.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, AllocatedPalletNumber, AllocatedPalletNumber10Digit, AllocatedProductCode, AllocatedProductDescription, AllocatedProductVarietyCode, AllocatedProductVarietyDescription, AllocatedProductGradeCode, AllocatedProductGradeDescription, AllocatedProductProduceCode, AllocatedProductProduceDescription, AllocatedProductHandlingUnitCode, AllocatedProductHandlingUnitDescription, AllocatedProductSizeCode, AllocatedProductSizeDescription, AllocatedProductBrandCode, AllocatedProductBrandDescription, PackrunCode, Comments, StartDate, Instructions FROM dbo.vw_CustomFileExportPackrunData"

        ''' <summary>
        ''' Builds a fresh array on each call, in the order used by the SELECT and
        ''' ListAsDataTableColumnIndex, so callers can change the result without affecting later
        ''' calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, AllocatedPalletNumber, AllocatedPalletNumber10Digit, AllocatedProductCode, AllocatedProductDescription, AllocatedProductVarietyCode, AllocatedProductVarietyDescription, AllocatedProductGradeCode, AllocatedProductGradeDescription, AllocatedProductProduceCode, AllocatedProductProduceDescription, AllocatedProductHandlingUnitCode, AllocatedProductHandlingUnitDescription, AllocatedProductSizeCode, AllocatedProductSizeDescription, AllocatedProductBrandCode, AllocatedProductBrandDescription, PackrunCode, Comments, StartDate, Instructions}
        End Function
    End Class

#End Region

#Region " List Field Enumeration "

    ''' <summary>
    ''' Zero-based positions of the columns in the table returned by ListAsDataTable. They hold only
    ''' while the column order in sSelect is unchanged; for example Instructions = 20 is the last of
    ''' the 21 columns.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        AllocatedPalletNumber = 1
        AllocatedPalletNumber10Digit = 2
        AllocatedProductCode = 3
        AllocatedProductDescription = 4
        AllocatedProductVarietyCode = 5
        AllocatedProductVarietyDescription = 6
        AllocatedProductGradeCode = 7
        AllocatedProductGradeDescription = 8
        AllocatedProductProduceCode = 9
        AllocatedProductProduceDescription = 10
        AllocatedProductHandlingUnitCode = 11
        AllocatedProductHandlingUnitDescription = 12
        AllocatedProductSizeCode = 13
        AllocatedProductSizeDescription = 14
        AllocatedProductBrandCode = 15
        AllocatedProductBrandDescription = 16
        PackrunCode = 17
        Comments = 18
        StartDate = 19
        Instructions = 20
    End Enum

#End Region


End Class
