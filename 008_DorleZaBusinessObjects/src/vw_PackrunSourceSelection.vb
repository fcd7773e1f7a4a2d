''' <summary>
''' Reads packrun source rows from the database view vw_PackrunSourceSelection into DataTables. The
''' nested FilterArguments class collects WHERE conditions, one per column. A caller builds the
''' object with system arguments and a transaction, fills a FilterArguments, and passes it to one of
''' the List methods. Each List method joins a fixed SELECT to a WHERE clause generated from those
''' conditions and runs it through the shared Torvovia.Core.Data helpers. FieldNames, the
''' ListAsDataTableColumnIndex enum and the ListAsDataTable SELECT list keep the same 19 columns in
''' the same order, so an enum value names a column position in the result. GetPropertysFieldName
''' turns a reflected property name back into its column spelling.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class vw_PackrunSourceSelection

    ''' <summary>
    ''' System arguments set only by the constructor. They go to every CreateCommand and
    ''' ExecuteDataTable call, and to AppReg when the season condition is added.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction set only by the constructor. Each List method passes it unchanged to
    ''' CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ' -------------------------------------------------------------------------------------------------
    ' PROPERTIES FILTER ARGUMENTS CLASS
    ' -------------------------------------------------------------------------------------------------
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        '' Fields
        <Torvovia.Interfaces.RadPropertyKey(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Produce)> _
        <System.ComponentModel.DisplayName("False")> _
        Public Property Produce(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the value stored for the Produce column, or an empty string when no
                ' condition was set. The arithOperator argument is not used on read, so the getter
                ' cannot report which operator was stored.
                Return GetFilterValue(Of String)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Produce, "")
            End Get
            Set(ByVal value As String)
                ' Records a string-typed condition on the Produce column using arithOperator,
                ' which defaults to "=". For example, Produce("<>") = "X" stores a "not equal to
                ' X" condition.
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Produce, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Only Produce, Variety and Id carry RadPropertyKey and DisplayName attributes, which tie
        ''' each property to this table and column. The other filter properties have neither.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Variety)> _
        Public Property Variety(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the same way as Produce: an empty string when no Variety condition exists.
                Return GetFilterValue(Of String)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Variety, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Variety, DbType.String, value, arithOperator)
            End Set
        End Property
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Id)> _
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Gives 0 when no Id condition was set, so an unset filter and a stored value of 0
                ' look the same to a caller.
                Return GetFilterValue(Of Integer)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                ' Stores the condition against the column constant "ID" rather than the property
                ' name, typed as Int32.
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only because it stores a list of values for one column, and there is no single
        ''' value to read back.
        ''' </summary>
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Passes the whole list, plus the name "Ids" twice, to the list form of SetFilter.
                ' Most other list setters build that name by appending "s" to the column constant.
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Id, DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property
        Public Property Code(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty string when no Code condition was set.
                Return GetFilterValue(Of String)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Code, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.Code, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 when no ProduceId condition exists, with the same ambiguity as Id.
                Return GetFilterValue(Of Integer)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The extra names become "ProduceIds", built from the column constant plus "s".
                ' Renaming FieldNames.ProduceId therefore renames them too.
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.ProduceId, DbType.Int32, value, arithOperator, vw_PackrunSourceSelection.FieldNames.ProduceId & "s", vw_PackrunSourceSelection.FieldNames.ProduceId & "s")
            End Set
        End Property
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.VarietyId, DbType.Int32, value, arithOperator, vw_PackrunSourceSelection.FieldNames.VarietyId & "s", vw_PackrunSourceSelection.FieldNames.VarietyId & "s")
            End Set
        End Property
        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Same integer pattern: the getter falls back to 0, and the setter stores Int32
                ' with the given operator.
                Return GetFilterValue(Of Integer)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.GraderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.GraderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property GraderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The names "GraderIds" come from FieldNames.GraderId & "s", as in the other list
                ' setters.
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.GraderId, DbType.Int32, value, arithOperator, vw_PackrunSourceSelection.FieldNames.GraderId & "s", vw_PackrunSourceSelection.FieldNames.GraderId & "s")
            End Set
        End Property
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.PlantingId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.PlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List of planting ids stored under the name "PlantingIds".
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.PlantingId, DbType.Int32, value, arithOperator, vw_PackrunSourceSelection.FieldNames.PlantingId & "s", vw_PackrunSourceSelection.FieldNames.PlantingId & "s")
            End Set
        End Property
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.FacilityId, DbType.Int32, value, arithOperator, vw_PackrunSourceSelection.FieldNames.FacilityId & "s", vw_PackrunSourceSelection.FieldNames.FacilityId & "s")
            End Set
        End Property
        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.PackrunTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackrunTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Uses the literal "PackrunTypeIds" rather than appending "s" to the column
                ' constant, which would give "PackrunTypeIDs".
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator, "PackrunTypeIds", "PackrunTypeIds")
            End Set
        End Property
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list form for SupplierModuleId uses the name "SupplierModuleIds".
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, vw_PackrunSourceSelection.FieldNames.SupplierModuleId & "s", vw_PackrunSourceSelection.FieldNames.SupplierModuleId & "s")
            End Set
        End Property
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 when no SupplierId condition was set.
                Return GetFilterValue(Of Integer)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.SupplierId, DbType.Int32, value, arithOperator, vw_PackrunSourceSelection.FieldNames.SupplierId & "s", vw_PackrunSourceSelection.FieldNames.SupplierId & "s")
            End Set
        End Property
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' In VB, Nothing converted to DateTime is DateTime.MinValue, so an unset
                ' StartDateTime reads back as DateTime.MinValue rather than Nothing.
                Return GetFilterValue(Of DateTime)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.StartDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                ' Stored as DbType.DateTime with the chosen operator. A single value with ">="
                ' gives an open-ended lower bound.
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets both ends of a StartDateTime range in one call through SetDateRange. fromDate
            ' and toDate are passed through as given, with no check that fromDate is the earlier
            ' one.
            SetDateRange(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.StartDateTime, fromDate, toDate)
        End Sub
        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.EndDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.EndDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EndDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Same range form as StartDateTimeRangeSet, applied to the EndDateTime column.
            SetDateRange(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.EndDateTime, fromDate, toDate)
        End Sub
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.HarvestDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Range form for HarvestDate, passed straight to SetDateRange.
            SetDateRange(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.HarvestDate, fromDate, toDate)
        End Sub
        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String conditions from here on follow the Produce pattern: an empty string when
                ' unset, and DbType.String on write.
                Return GetFilterValue(Of String)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.PackrunTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.PackrunTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.FacilityCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.SupplierCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Last filter property. Every column in FieldNames has a scalar filter here, and
                ' only the integer id columns also have a list form.
                Return GetFilterValue(Of String)(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.GraderCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_PackrunSourceSelection.TABLE_NAME, vw_PackrunSourceSelection.FieldNames.GraderCode, DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    ' *************************************************************************************************
    ' Column Names - if these are changed, change the enum below
    ' *************************************************************************************************
    Public Class FieldNames
        ''' <summary>
        ''' Column spellings used in filters and in GetPropertysFieldName. They must match the
        ''' view's column names.
        ''' </summary>
        Public Const Produce As String = "Produce"
        Public Const Variety As String = "Variety"
        ''' <summary>
        ''' The column is spelled "ID", while the filter property and the enum member are spelled
        ''' "Id".
        ''' </summary>
        Public Const Id As String = "ID"
        Public Const Code As String = "Code"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GraderId As String = "GraderId"
        Public Const PlantingId As String = "PlantingId"
        Public Const FacilityId As String = "FacilityId"
        ''' <summary>
        ''' The column is spelled "PackrunTypeID", while the property and the enum member end in
        ''' "Id".
        ''' </summary>
        Public Const PackrunTypeId As String = "PackrunTypeID"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierId As String = "SupplierId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const GraderCode As String = "GraderCode"
        ''' <summary>
        ''' Lists the same 19 columns, in the same order as ToArray and the enum, with no WHERE or
        ''' GROUP BY.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Produce, Variety, ID, Code, ProduceId, VarietyId, GraderId, PlantingId, FacilityId, PackrunTypeID, SupplierModuleId, SupplierId, StartDateTime, EndDateTime, HarvestDate, PackrunTypeDescription, FacilityCode, SupplierCode, GraderCode FROM dbo.vw_PackrunSourceSelection"
        Public Shared Function ToArray() As String()
            ' Builds a new array on each call, in enum order. For example,
            ' ToArray()(ListAsDataTableColumnIndex.HarvestDate) is "HarvestDate", at index 14.
            Return New String() {FieldNames.Produce, FieldNames.Variety, FieldNames.Id, FieldNames.Code, FieldNames.ProduceId, FieldNames.VarietyId, FieldNames.GraderId, FieldNames.PlantingId, FieldNames.FacilityId, FieldNames.PackrunTypeId, FieldNames.SupplierModuleId, FieldNames.SupplierId, FieldNames.StartDateTime, FieldNames.EndDateTime, FieldNames.HarvestDate, FieldNames.PackrunTypeDescription, FieldNames.FacilityCode, FieldNames.SupplierCode, FieldNames.GraderCode}
        End Function
    End Class

    ' *************************************************************************************************

    ' The Enum values must be actual numeric values so that they can be passed from Javascript web applns
    ' If they could be text then simply use the field name in the SELECT statement
    Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Values are zero-based positions in the ListAsDataTable SELECT list. For example,
        ''' PackrunTypeId = 9 is the tenth selected column, PackrunTypeID. Inserting a column means
        ''' renumbering every member after it.
        ''' </summary>
        Produce = 0
        Variety = 1
        Id = 2
        Code = 3
        ProduceId = 4
        VarietyId = 5
        GraderId = 6
        PlantingId = 7
        FacilityId = 8
        PackrunTypeId = 9
        SupplierModuleId = 10
        SupplierId = 11
        StartDateTime = 12
        EndDateTime = 13
        HarvestDate = 14
        PackrunTypeDescription = 15
        FacilityCode = 16
        SupplierCode = 17
        ''' <summary>
        ''' GraderCode = 18 is the last of 19 columns, so a ListAsDataTable result has column
        ''' indexes 0 to 18.
        ''' </summary>
        GraderCode = 18
    End Enum

    ' -------------------------------------------------------------------------------------------------
    ' Sql TVF: SELECT queries - returning Database data
    ' -------------------------------------------------------------------------------------------------
    Public ReadOnly Property TableName() As String
        Get
            ' Instance access to TABLE_NAME for callers that hold an object rather than the type.
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Used by FilterArguments as the table key for every condition. It is the view name without
    ''' the dbo schema prefix used in the SQL.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunSourceSelection"

    ''' <summary>
    ''' Maps a reflected member to its column. For example, a member named "PackrunTypeId" yields
    ''' "PackrunTypeID" and one named "Id" yields "ID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        ' Only the member's Name is examined, so a member of any type with one of these names maps
        ' here.
        Select Case propertyName
            Case "Produce"
                Return FieldNames.Produce
            Case "Variety"
                Return FieldNames.Variety
            Case "Id"
                Return FieldNames.Id
            Case "Code"
                Return FieldNames.Code
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "GraderId"
                Return FieldNames.GraderId
            Case "PlantingId"
                Return FieldNames.PlantingId
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "PackrunTypeId"
                Return FieldNames.PackrunTypeId
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "StartDateTime"
                Return FieldNames.StartDateTime
            Case "EndDateTime"
                Return FieldNames.EndDateTime
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "PackrunTypeDescription"
                Return FieldNames.PackrunTypeDescription
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "GraderCode"
                Return FieldNames.GraderCode
            Case Else
                ' Any other name throws NotSupportedException quoting the property, including list
                ' properties such as "Ids" or "ProduceIds" and the TableName property.
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns one row for each distinct combination of all 19 columns that passes the filters,
    ''' with columns in ListAsDataTableColumnIndex order.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' The empty order string leaves row order to the database.
        Dim sOrderParam = String.Empty
        ' Columns are qualified with dbo.vw_PackrunSourceSelection and listed in enum order. A
        ' change here needs matching changes to the enum, FieldNames and the GROUP BY.
        Dim sSelectStatement As String = "SELECT " _
        & " dbo.vw_PackrunSourceSelection.Produce, dbo.vw_PackrunSourceSelection.Variety, dbo.vw_PackrunSourceSelection.ID, dbo.vw_PackrunSourceSelection.Code, dbo.vw_PackrunSourceSelection.ProduceId," _
        & " dbo.vw_PackrunSourceSelection.VarietyId, dbo.vw_PackrunSourceSelection.GraderId, dbo.vw_PackrunSourceSelection.PlantingId, dbo.vw_PackrunSourceSelection.FacilityId," _
        & " dbo.vw_PackrunSourceSelection.PackrunTypeID, dbo.vw_PackrunSourceSelection.SupplierModuleId, dbo.vw_PackrunSourceSelection.SupplierId," _
        & " dbo.vw_PackrunSourceSelection.StartDateTime, dbo.vw_PackrunSourceSelection.EndDateTime, dbo.vw_PackrunSourceSelection.HarvestDate," _
        & " dbo.vw_PackrunSourceSelection.PackrunTypeDescription, dbo.vw_PackrunSourceSelection.FacilityCode, dbo.vw_PackrunSourceSelection.SupplierCode," _
        & " dbo.vw_PackrunSourceSelection.GraderCode" _
        & " FROM dbo.vw_PackrunSourceSelection"
        ' Turns the conditions collected in filterArgs into WHERE text for CreateCommand.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Grouping on every selected column collapses duplicate view rows, like DISTINCT. SQL
        ' Server rejects a selected column that is neither grouped nor aggregated, so a column
        ' added to the SELECT must be added here too.
        Dim sGroup As String = " GROUP BY ID, VarietyId, ProduceId, GraderId, PlantingId, FacilityId, PackrunTypeID, SupplierModuleId, SupplierId, Code, Variety, Produce, StartDateTime, EndDateTime, HarvestDate, PackrunTypeDescription, FacilityCode, SupplierCode, GraderCode"

        Try
            ' The Using block disposes the command after ExecuteDataTable has produced the table,
            ' even though the Return sits inside it.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelectStatement, sWhere, sOrderParam, sGroup)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch exp As Exception
            ' Rethrows as a plain Exception carrying only the message, so callers see neither the
            ' original exception type nor its stack trace.
            Throw New Exception(exp.Message)
        Finally

        End Try
    End Function


    ''' <summary>
    ''' Stores the two values every query needs. The object keeps no other state between calls.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns only ID and Code for rows passing the filters, with no grouping or ordering.
    ''' </summary>
    Public Function ListAsPackrunIds(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sOrderParam = String.Empty
        Dim sGroup = String.Empty
        ' DISTINCT over ID and Code returns each pair once, even when the view has several rows
        ' for it.
        Dim sSelectStatement As String = "SELECT DISTINCT dbo.vw_PackrunSourceSelection.ID,dbo.vw_PackrunSourceSelection.Code FROM dbo.vw_PackrunSourceSelection"
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelectStatement, sWhere, sOrderParam, sGroup)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch exp As Exception
            ' Same message-only rethrow as ListAsDataTable.
            Throw New Exception(exp.Message)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' This routine returns distinct packrun IDs, copied from ListAsPackrunIds. However, it also filters to only return this season's packruns.
    ''' </summary>
    ''' <remarks>Created for Sales Contract unallocation.</remarks>
    Public Function ListAsPackrunIdsThisSeason(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sOrderParam = String.Empty
        Dim sGroup = String.Empty
        ' Same SELECT as ListAsPackrunIds, so both methods return the same two columns.
        Dim sSelectStatement As String = "SELECT DISTINCT dbo.vw_PackrunSourceSelection.ID,dbo.vw_PackrunSourceSelection.Code FROM dbo.vw_PackrunSourceSelection"
        ' The generated clause is extended next with a SeasonId condition. When the clause is
        ' empty the code writes its own WHERE keyword; otherwise it joins with AND. For example,
        ' with no filters and a SeasonId of 7 the text becomes "WHERE SeasonId = 7". SeasonId is
        ' filtered on but not selected.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' This appends another filter to the where clause.
        sWhere &= If(sWhere = "", "WHERE ", " AND ") & "SeasonId = " & AppReg(mSysArgs).SeasonId
        Try
            ' Runs like ListAsPackrunIds, but with the extra season condition in sWhere.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelectStatement, sWhere, sOrderParam, sGroup)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch exp As Exception
            ' Message-only rethrow, as in the other List methods.
            Throw New Exception(exp.Message)
        Finally

        End Try
    End Function

    Public Overrides Function ToString() As String
        ' Returns the type name "vw_PackrunSourceSelection" rather than any row data, since the
        ' object holds no row.
        Return Me.GetType.Name
    End Function

End Class
