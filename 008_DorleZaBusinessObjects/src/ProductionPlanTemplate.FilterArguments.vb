' Defines the filter arguments used to query production plan templates. Each property setter hands
' a column of the outer class's TABLE_NAME, a DbType, the value and a comparison operator to the
' inherited SetFilter. Each getter reads the stored value back through GetFilterValue, with a
' fallback value for when no filter is set. The two range subs pass both bounds to SetDateRange
' instead. The constructor seeds a deleted-date condition before any property is set.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data

Partial Public Class ProductionPlanTemplate

#Region " Class FilterArguments "

    ''' <summary>
    ''' Every property and range sub here names TABLE_NAME, so each condition built by this class
    ''' targets the template table itself.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
              ' Every new filter starts with a default deleted-date condition on this table.
              ' Callers clear the parameters when they need rows regardless of DeletedDate.
              AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

#Region " Base Template Properties "

        ''' <summary>
        ''' The operator defaults to "=". Setting the property adds a condition on the primary key
        ''' with that operator.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no id filter is set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductionPlanTemplateId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' The operator is passed through as given. For example, Id(">") = 5 sends ">" and
                ' 5 to SetFilter against ProductionPlanTemplateId.
                SetFilter(TABLE_NAME, FieldNames.ProductionPlanTemplateId, DbType.Int32, Value, [arithOperator])
            End Set
        End Property

#Region " Class Filter Properties "

        ''' <summary>
        ''' The getter ignores arithOperator, so ProductionPlanTemplateCode("&gt;") and
        ''' ProductionPlanTemplateCode() read back the same stored value.
        ''' </summary>
        Public Property ProductionPlanTemplateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no code filter is set.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductionPlanTemplateCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductionPlanTemplateCode, DbType.String, value, [arithOperator])
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Because the fallback is 0, a getter result of 0 looks the same whether no
                ' variety filter is set or one was set to 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Int32 matches the Integer property type, so the value reaches SetFilter without
                ' conversion.
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, [arithOperator])
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Same pattern as VarietyId. Only the column differs, here FacilityId.
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, [arithOperator])
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Same pattern as VarietyId, applied to ProduceId.
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, [arithOperator])
            End Set
        End Property

        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Same pattern as VarietyId, applied to PackrunTypeId.
                SetFilter(TABLE_NAME, FieldNames.PackrunTypeId, DbType.Int32, value, [arithOperator])
            End Set
        End Property

        Public Property ValidateHarvestDate(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' The fallback is False, so reading False cannot tell an unset filter from one
                ' explicitly set to False.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ValidateHarvestDate, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ValidateHarvestDate, DbType.Boolean, value, [arithOperator])
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Returns Nothing (DateTime.MinValue) when no deleted-date filter is set.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                ' This targets the same DeletedDate column that the constructor's default
                ' condition uses.
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, [arithOperator])
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds of the deleted-date range in one call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Unlike the single-value setters, SetDateRange receives no DbType or operator, only
            ' the column and the two bounds.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                ' This uses the same DateTime type and the same Nothing fallback as DeletedDate,
                ' but on the CreatedDateTime column.
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, [arithOperator])
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Both CreatedDateTime bounds go to SetDateRange together, in the order fromDate then
            ' toDate.
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' The fallback is Nothing, so callers must handle a null array when no timestamp
                ' filter has been set.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Sent as binary so it can match the row's stored timestamp exactly.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, [arithOperator])

            End Set
        End Property


#End Region

#End Region

    End Class

#End Region

End Class
