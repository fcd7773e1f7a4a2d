''' <summary>
''' Offers two lookup editors that pick a lower and an upper bound from one DataTable. Setting
''' DataSource binds both editors the same way. GetFilter turns each non-empty bound into a "&gt;="
''' or "&lt;=" filter parameter, SetValues reads those parameters back, and Clear resets both bounds
''' to DBNull. Set ValueMember and DisplayMember before DataSource, because they are read only at
''' binding time.
''' </summary>
Public Class ReportRangeControl

#Region "Properties"
    Protected mValueMember As String = "ID"
    <ComponentModel.DefaultValue("ID")>
    Public Property ValueMember() As String
        Get
            Return mValueMember
        End Get
        Set(value As String)
            mValueMember = value
        End Set
    End Property

    Protected mDisplayMember As String = "Code"
    <ComponentModel.DefaultValue("Code")>
    Public Property DisplayMember() As String
        Get
            Return mDisplayMember
        End Get
        Set(value As String)
            mDisplayMember = value
        End Set
    End Property

    Private _DataSource As DataTable
    <ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <ComponentModel.Browsable(False)>
    Public Property DataSource(Optional ByVal addAllRow As Boolean = True) As DataTable
        Get
            Return _DataSource
        End Get
        Set(ByVal value As DataTable)
            _DataSource = value
            DataSourceChanged(value)
        End Set
    End Property
#End Region

    Private Sub DataSourceChanged(data As DataTable)
        ComboBoxBindDataTable(CmbFrom, data, ValueMember, DisplayMember)
        ComboBoxBindDataTable(CmbTo, data, ValueMember, DisplayMember)
    End Sub

    Private Sub ComboBoxBindDataTable(lookUpEdit As DevExpress.XtraEditors.LookUpEdit, data As DataTable, valueMemb As String, displayMemb As String)
        With lookUpEdit.Properties
            .ValueMember = valueMemb
            .DisplayMember = displayMemb
            .DataSource = data

            ' Columns are cleared first, so the Count = 0 check below always passes and every
            ' DataTable column becomes a popup column.
            .Columns.Clear()
            .NullText = "< Any >"

            If .Columns.Count = 0 Then
                For Each dc As DataColumn In data.Columns
                    .Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dc.ColumnName))
                Next
            End If
            ' The first column is hidden when there is more than one column, and headers appear
            ' only when two or more columns stay visible. With three columns, two are visible with
            ' headers; with two columns, one is visible without headers.
            If .Columns.Count > 1 Then
                .Columns(0).Visible = False
                If .Columns.Count > 2 Then
                    .ShowHeader = True
                Else
                    .ShowHeader = False
                End If
            End If

            .BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
            .BestFit()
        End With
    End Sub

    Public Property RangeFrom() As Object
        Get
            Return CmbFrom.EditValue
        End Get
        Set(value As Object)
            CmbFrom.EditValue = value
        End Set
    End Property

    Public Property RangeTo() As Object
        Get
            Return CmbTo.EditValue
        End Get
        Set(value As Object)
            CmbTo.EditValue = value
        End Set
    End Property

    Public Sub GetFilter(filterArgs As Torvovia.Core.FilterArguments, tableName As String, fieldName As String, dataType As System.Data.DbType, description As String, parameterName As String)
        Dim comparisonStr As String
        Dim filter As Torvovia.Core.FilterParameter

        ' Nothing and DBNull both convert to "", so an unset bound adds no filter and that side of
        ' the range stays open. The description joins the caption, the operator and the shown
        ' text, for example "Code>=A100".
        If Convert.ToString(RangeFrom) <> "" Then
            comparisonStr = ">="
            filter = New Torvovia.Core.FilterParameter(tableName, fieldName, dataType, RangeFrom, comparisonStr, FromParameterName(parameterName))
            filter.Description = description & comparisonStr & CmbFrom.Text
            filterArgs.FilterParameters.Add(filter)
        End If

        If Convert.ToString(RangeTo) <> "" Then
            comparisonStr = "<="
            filter = New Torvovia.Core.FilterParameter(tableName, fieldName, dataType, RangeTo, comparisonStr, ToParameterName(parameterName))
            filter.Description = description & comparisonStr & CmbTo.Text
            filterArgs.FilterParameters.Add(filter)
        End If
    End Sub

    Public Sub Clear()
        RangeFrom = DBNull.Value
        RangeTo = DBNull.Value
    End Sub

    Public Sub SetValues(args As Torvovia.Core.FilterArguments, tableName As String, fieldName As String, parameterName As String)
        ' Parameters are found by the same derived names GetFilter writes, so arguments built by
        ' GetFilter restore both bounds. Only the first match is used, and when there is no match
        ' the current bound is kept.
        Dim FromFilter = From params As Interfaces.IFilterParameter In args.FilterParameters Where (params.ParameterName = FromParameterName(parameterName))
        If FromFilter.Count > 0 Then
            RangeFrom = FromFilter(0).FieldValue
        End If
        Dim ToFilter = From params As Interfaces.IFilterParameter In args.FilterParameters Where (params.ParameterName = ToParameterName(parameterName))
        If ToFilter.Count > 0 Then
            RangeTo = ToFilter(0).FieldValue
        End If

    End Sub

    ''' <summary>
    ''' GetFilter and SetValues both go through these two helpers, so the from/to names they write
    ''' and look up agree.
    ''' </summary>
    Private Function FromParameterName(fieldName As String) As String
        Return Torvovia.Core.BaseFilterArguments.CreateFromParameterName(fieldName)
    End Function

    Private Function ToParameterName(fieldName As String) As String
        Return Torvovia.Core.BaseFilterArguments.CreateToParameterName(fieldName)
    End Function

End Class
