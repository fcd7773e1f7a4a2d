' Holds one sundry cost line charged to a packrun as a single DataTable row, whose columns and
' defaults are laid out by mDataTableInit; the scalar properties read and write that row directly.
' The Packrun and SundryCostType properties open their related records on demand and keep the
' loaded object only while its ID still matches the row's foreign key. The ICharacteristicParent
' members let characteristic code open a line by ID, list lines by ID or by packrun, read a line's
' operational cost characteristics, and map cost-line IDs back to packrun IDs. The nested
' FilterArguments builds the column filters that the list and count methods hand to the base
' class.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Structures

''' <summary>
''' An operational cost of a sundry cost type charged to a packrun.
''' </summary>
Public Class PackrunOperationalCost
    Inherits TableBusinessClass
    Implements ICharacteristicParent

    ''' <summary>
    ''' DisplayMember returns this name, so a cost line is displayed by its packrun ID rather than
    ''' by its own key.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackrunId"
    Public Const ClassNameToText As String = "Packrun Operational Cost"
    Public Const TABLE_NAME As String = "[dbo].[PackrunOperationalCost]"

    Public SkipZeroQuantityValidation As Boolean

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

    ''' <summary>
    ''' Sets the readable class name that GetBusinessObject puts into its error message when a
    ''' record fails to open.
    ''' </summary>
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

    Public Property PackrunId As Integer
        Get
            ' A new row holds -1 here from the column default, and the Packrun property treats -1
            ' as no packrun chosen yet.
            Return CType(mDataRow("PackrunId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackrunId") = value
        End Set
    End Property

    Public Property SundryCostTypeId As Integer
        Get
            Return CType(mDataRow("SundryCostTypeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("SundryCostTypeId") = value
        End Set
    End Property

    Private _packrun As Packrun
    ''' <summary>
    ''' The cost's packrun, opened when read (a blank new one for -1); RadQueryBuilder joins a packrun through this property.
    ''' </summary>
    Public ReadOnly Property Packrun As Packrun
        Get
            ' The cached object is compared with the current foreign key, so changing PackrunId
            ' from 5 to 7 makes the next read open packrun 7 instead of returning the old one.
            If _packrun Is Nothing OrElse CInt(_packrun.ID) <> PackrunId Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                ' The default -1 gives an unsaved blank Packrun rather than an open attempt; any
                ' other ID that fails to open throws through ThrowIfError.
                If PackrunId = -1 Then _packrun.AddNew() Else _packrun.OpenRecord(PackrunId).ThrowIfError()
            End If
            Return _packrun
        End Get
    End Property

    Private _sundryCostType As SundryCostType
    ''' <summary>
    ''' The cost's type, opened when read as Packrun is; RadQueryBuilder joins a sundry cost type through this property.
    ''' </summary>
    Public ReadOnly Property SundryCostType As SundryCostType
        Get
            ' Follows the same rule as Packrun: a mismatched ID reopens the type, and a failed
            ' open throws.
            If _sundryCostType Is Nothing OrElse CInt(_sundryCostType.ID) <> SundryCostTypeId Then
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                If SundryCostTypeId = -1 Then _sundryCostType.AddNew() Else _sundryCostType.OpenRecord(SundryCostTypeId).ThrowIfError()
            End If
            Return _sundryCostType
        End Get
    End Property

    Public Property Quantity As Decimal
        Get
            ' Quantity and Rate default to 0 in a new row, so reading them before they are set
            ' returns 0 instead of failing the cast.
            Return CType(mDataRow("Quantity"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property

    Public Property Rate As Decimal
        Get
            Return CType(mDataRow("Rate"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Rate") = value
        End Set
    End Property

    Public Property GstApplicable As Boolean
        Get
            Return CType(mDataRow("GstApplicable"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow("GstApplicable") = value
        End Set
    End Property

    Public Property VendorId As Integer
        Get
            ' A new row holds -1 here from its column default.
            Return CType(mDataRow("VendorId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("VendorId") = value
        End Set
    End Property

    Public Property Exported As Boolean
        Get
            ' Defaults to False for a new row; FilterArguments.Exported can select lines by this
            ' flag.
            Return CType(mDataRow("Exported"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Exported") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Both list methods and the count below use the base class's parent filter on one foreign-key
    ''' column, passing deletedDate through unchanged.
    ''' </summary>
    Public Function ListAsPackrunOperationalCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PackrunOperationalCost)
        Return ListAs(Of PackrunOperationalCost)(ParentFilterArguments("SundryCostTypeId", value, deletedDate))
    End Function

    Public Function ListAsPackrunOperationalCostsByPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PackrunOperationalCost)
        Return ListAs(Of PackrunOperationalCost)(ParentFilterArguments("PackrunId", value, deletedDate))
    End Function

    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Return RecordCount(ParentFilterArguments("SundryCostTypeId", value, deletedDate))
    End Function

    ''' <summary>
    ''' Defines a new record's defaults: key 0, foreign keys -1, amounts 0, flags False and
    ''' DeletedDate set to EmptyDateValue. CreatedDateTime and ConcurTimeStamp have no default, so
    ''' they stay null until a stored row fills them.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn("PackrunOperationalCostId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackrunId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("SundryCostTypeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("Quantity", GetType(Decimal)) With {.DefaultValue = 0D})
            .Columns.Add(New DataColumn("Rate", GetType(Decimal)) With {.DefaultValue = 0D})
            .Columns.Add(New DataColumn("GstApplicable", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("VendorId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("Exported", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " ICharacteristicParent implementation "

    ''' <summary>
    ''' Characteristic code looks up cost lines by this class's own primary key field.
    ''' </summary>
    Public ReadOnly Property IdFieldName As String Implements ICharacteristicParent.IdFieldName
        Get
            Return PrimaryKeyFieldName
        End Get
    End Property

    Public Function GetBusinessObject(ByVal objectId As Integer) As BaseBusinessClass Implements ICharacteristicParent.GetBusinessObject
        ' A separate instance is opened, so this object's own row is left untouched; it shares the
        ' same system arguments and transaction.
        Dim costLine As New PackrunOperationalCost(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = costLine.OpenRecord(objectId)
        ' Any status other than Success throws, with the readable class name and the open's error
        ' message in the text.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & costLine.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return costLine
    End Function

    ''' <summary>
    ''' The characteristics of one cost line that are still live after the given date.
    ''' </summary>
    Public Function GetCharacteristics(ByVal value As Integer, ByVal deleted As Date) As IEnumerable(Of ICharacteristicValue) Implements ICharacteristicParent.GetCharacteristics
        Dim args As New OperationalCostCharacteristic.FilterArguments
        ' Characteristics are matched by the Packrun parent index together with value as the
        ' unique parent ID.
        args.CharacteristicParentId = CharacteristicParent.CharacteristicParentIndex.Packrun
        args.UniqueParentId = value
        ' Keeps only characteristics whose DeletedDate is later than the given date.
        args.DeletedDate(">") = deleted
        Return New OperationalCostCharacteristic(mSysArgs, mDbTransaction).ListAsOperationalCostCharacteristicsWithProperties(args, New String() _
            {OperationalCostCharacteristic.FieldNames.CharacteristicValue,
             OperationalCostCharacteristic.FieldNames.CharacteristicTypeId,
             OperationalCostCharacteristic.FieldNames.FromDate,
             OperationalCostCharacteristic.FieldNames.ToDate})
    End Function

    ''' <summary>
    ''' One cost line, or every line when objectId is zero or less.
    ''' </summary>
    Public Function ListAsDataTableById(ByVal objectId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableById
        ' For example, objectId 12 returns only the line with key 12, while 0 or -1 returns the
        ' unfiltered table.
        If objectId > 0 Then Return ListAsDataTable(KeyFilterArguments(objectId))
        Return ListAsDataTable()
    End Function

    Public Function ListAsDataTableByParentId(ByVal parentId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableByParentId
        ' Returns the rows whose PackrunId equals parentId, since the packrun is this line's
        ' parent.
        Return ListAsDataTable(ParentFilterArguments("PackrunId", parentId))
    End Function

    ''' <summary>
    ''' The distinct packruns of the given cost lines, read 1000 at a time; a failure comes back inside the ReturnValue.
    ''' </summary>
    Public Function FetchParentIds(ByVal costIds As IEnumerable(Of Integer)) As ReturnValue(Of IEnumerable(Of Integer)) Implements ICharacteristicParent.FetchParentIds
        Try
            Dim resultTable As New DataTable
            ' Each batch becomes one IN query, so 2500 IDs run three queries whose rows are merged
            ' into resultTable.
            For Each idBatch In costIds.InBatches(1000)
                Dim args As New FilterArguments
                args.AddParameter(TABLE_NAME, PrimaryKeyFieldName, DbType.Int32, idBatch.ToList, "IN")
                resultTable.Merge(ListAsDataTable(args))
            Next
            ' Distinct collapses packruns shared by several lines, so two cost lines on packrun 8
            ' yield 8 once.
            Return New ReturnValue(Of IEnumerable(Of Integer))((From dr As DataRow In resultTable Select dr.NzInt("PackrunId")).Distinct)
        Catch ex As Exception
            ' Any exception during the queries is returned as a failed result inside the
            ' ReturnValue instead of being thrown.
            Return New ReturnValue(Of IEnumerable(Of Integer))(New MethodResult(ex))
        End Try
    End Function

#End Region

#Region " Inner Classes "

    ''' <summary>
    ''' Each property writes a filter on one column of TABLE_NAME with the given comparison; its
    ''' getter reads back the stored value, or the stated default when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional operator is passed to SetFilter, so args.PackrunId("&gt;") = 10 sets a
        ''' greater-than comparison on PackrunId instead of equality.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "PackrunIds", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                ' Filters the PackrunId column with a list but is stored under the name
                ' PackrunIds, which is the same key the getter reads back.
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                ' Filters the table's own primary key column with a list, stored and read back
                ' under that column's name.
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, "PackrunOperationalCostId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Limits lines by their CreatedDateTime between fromDate and toDate, using the base
            ' class's date-range filter.
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

    End Class

#End Region

End Class
