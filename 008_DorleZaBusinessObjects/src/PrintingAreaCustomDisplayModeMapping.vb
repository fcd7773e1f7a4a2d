' Represents a link row between a printing area custom display mode and a mapping field name id.
' Inherited list, count and delete calls are narrowed to one parent id through
' ParentFilterArguments. CreateMappingDataTable skips the row object and runs its own joined
' query, returning the live field names of a mode. The nested FilterArguments exposes both foreign
' keys as filter conditions with a selectable operator.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A field name shown by a printing area custom display mode.
''' </summary>
Public Class PrintingAreaCustomDisplayModeMapping
    Inherits TableBusinessClass

    ''' <summary>
    ''' The display member is the field name id column, so lists show an integer id rather than a
    ''' text name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PrintingAreaCustomDisplayModeMappingFieldNameId"
    Public Const ClassNameToText As String = "Printing Area Custom Display Mode Mapping"
    Public Const TABLE_NAME As String = "[dbo].[PrintingAreaCustomDisplayModeMapping]"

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

    Public Property PrintingAreaCustomDisplayModeId As Integer
        Get
            Return CType(mDataRow("PrintingAreaCustomDisplayModeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PrintingAreaCustomDisplayModeId") = value
        End Set
    End Property

    Public Property PrintingAreaCustomDisplayModeMappingFieldNameId As Integer
        Get
            Return CType(mDataRow("PrintingAreaCustomDisplayModeMappingFieldNameId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PrintingAreaCustomDisplayModeMappingFieldNameId") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Public Function ListAsPrintingAreaCustomDisplayModeMappingsByPrintingAreaCustomDisplayModeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PrintingAreaCustomDisplayModeMapping)
        ' deletedDate is handed to ParentFilterArguments along with the parent id; the count
        ' method below builds its filter the same way.
        Return ListAs(Of PrintingAreaCustomDisplayModeMapping)(ParentFilterArguments("PrintingAreaCustomDisplayModeId", value, deletedDate))
    End Function

    Public Function DeleteRecordsByPrintingAreaCustomDisplayModeId(ByVal value As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Unlike the list and count methods, this passes no deleted date to ParentFilterArguments.
        ' broadCastEvents and ignoreWarnings go straight to the base delete.
        Return DeleteRecordsByFilterArguments(ParentFilterArguments("PrintingAreaCustomDisplayModeId", value), broadCastEvents, ignoreWarnings)
    End Function

    Public Function ListAsPrintingAreaCustomDisplayModeMappingsByPrintingAreaCustomDisplayModeMappingFieldNameId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PrintingAreaCustomDisplayModeMapping)
        Return ListAs(Of PrintingAreaCustomDisplayModeMapping)(ParentFilterArguments("PrintingAreaCustomDisplayModeMappingFieldNameId", value, deletedDate))
    End Function

    Public Function RecordCountByPrintingAreaCustomDisplayModeMappingFieldNameId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Return RecordCount(ParentFilterArguments("PrintingAreaCustomDisplayModeMappingFieldNameId", value, deletedDate))
    End Function

    ''' <summary>
    ''' The field names mapped to the display mode; each row also carries the mode's
    ''' AllowMultipleQuantities.
    ''' </summary>
    Public Function CreateMappingDataTable(ByVal sysArgs As ISystemArguments, ByVal displayModeId As Integer) As DataTable
        ' The cast requires the concrete SystemArguments type; any other ISystemArguments
        ' implementation throws InvalidCastException here. The passed sysArgs is used rather than
        ' this object's own, while the transaction is this object's mDbTransaction.
        Dim db = CType(sysArgs, SystemArguments).Db
        ' Only the mapping row's DeletedDate is compared with the server clock; a mapping stays in
        ' the result while that date is at or after GETDATE(). The joined field name and mode rows
        ' are not date-checked. AllowMultipleQuantities comes from the mode, so it repeats on
        ' every row: a mode mapped to three field names yields three rows carrying the same value.
        Dim cmd As DbCommand = db.GetSqlStringCommand("SELECT f.FieldName, m.AllowMultipleQuantities FROM [dbo].[PrintingAreaCustomDisplayModeMapping] mp " &
            "INNER JOIN [dbo].[PrintingAreaCustomDisplayModeMappingFieldName] f ON f.PrintingAreaCustomDisplayModeMappingFieldNameId = mp.PrintingAreaCustomDisplayModeMappingFieldNameId " &
            "INNER JOIN [dbo].[PrintingAreaCustomDisplayMode] m ON m.PrintingAreaCustomDisplayModeId = mp.PrintingAreaCustomDisplayModeId " &
            "WHERE mp.PrintingAreaCustomDisplayModeId = @DisplayModeId AND mp.DeletedDate >= GETDATE()")
        ' The mode id is bound as an Int32 parameter rather than concatenated into the SQL text.
        db.AddInParameter(cmd, "DisplayModeId", DbType.Int32, displayModeId)
        Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, mDbTransaction, cmd)
    End Function

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn("PrintingAreaCustomDisplayModeMappingId", GetType(Integer)) With {.DefaultValue = 0})
            ' Both foreign keys default to -1, so a new row is linked to no mode or field name
            ' until they are set; the key itself defaults to 0.
            .Columns.Add(New DataColumn("PrintingAreaCustomDisplayModeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PrintingAreaCustomDisplayModeMappingFieldNameId", GetType(Integer)) With {.DefaultValue = -1})
            ' A new row's DeletedDate starts at EmptyDateValue, and the query above compares
            ' DeletedDate against GETDATE() to decide which mappings are live.
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' With no filter set the getter returns 0. Setting a value adds a condition on the column
        ''' using arithOperator, which defaults to "=".
        ''' </summary>
        Public Property PrintingAreaCustomDisplayModeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PrintingAreaCustomDisplayModeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PrintingAreaCustomDisplayModeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Works like the property above but on the field name id column, so setting both ANDs or
        ''' combines two conditions as the base filter class decides.
        ''' </summary>
        Public Property PrintingAreaCustomDisplayModeMappingFieldNameId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PrintingAreaCustomDisplayModeMappingFieldNameId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PrintingAreaCustomDisplayModeMappingFieldNameId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
