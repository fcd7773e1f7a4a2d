' ReportFilter is an abstract base that keeps every criterion in one FilterArguments bag: plain
' filter parameters, dynamic filters and options. Subclasses expose ReportFilterItem properties,
' which Items finds by reflection. Each item holds a reference back to its parent and routes its
' AddFilter, AddDynamicFilter and AddOption calls into the parent's FilterArgs, stamping them with
' its own field name, data type and parameter name. Values are read back by case-insensitive name
' lookups. A range is stored as two parameters named with fixed suffixes, and Value rebuilds it
' from them. Events on both classes let callers change parameters and values as they are added or
' read.
Imports Torvovia.Interfaces

<Serializable> _
Public MustInherit Class ReportFilter

    ''' <summary>
    ''' Replaces the BlankTableName placeholder on each parameter passed to AddFilter, and is the
    ''' table used for every dynamic filter.
    ''' </summary>
    Public MustOverride ReadOnly Property ViewTableName() As String


    Protected Sub New()

    End Sub

    ''' <summary>
    ''' The single store shared by all items. Clear empties it, while the FilterArguments setter
    ''' swaps in a whole new instance.
    ''' </summary>
    Protected FilterArgs As New FilterArguments


    ''' <summary>
    ''' Excluded from XML, data-contract and designer serialization. The FilterArgs field behind it
    ''' is not marked, so field-based serialization of this Serializable class still includes it.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()>
    <System.Runtime.Serialization.IgnoreDataMember()>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Overridable Property FilterArguments() As FilterArguments
        Get
            Return FilterArgs
        End Get
        Set(ByVal value As FilterArguments)
            FilterArgs = value
        End Set
    End Property

    ''' <summary>
    ''' ByRef lets a handler change or replace the parameter. AddFilter then stores whatever
    ''' instance the handler left in its variable.
    ''' </summary>
    Delegate Sub BeforeAddFilterEventHandler(ByRef filterParameter As FilterParameter)
    Delegate Sub AfterAddFilterEventHandler(ByRef filterParameter As FilterParameter)
    Public Event BeforeAddFilter As BeforeAddFilterEventHandler
    Public Event AfterAddFilter As AfterAddFilterEventHandler

    ''' <summary>
    ''' Raised by FilterValue only when no stored parameter matches. A handler supplies the value
    ''' through the ByRef argument.
    ''' </summary>
    Delegate Sub GetFilterValueEventHandler(ByVal parameterName As String, ByRef filterValue As Object)
    Public Event GetFilterValue As GetFilterValueEventHandler

    Public Sub Translate(ByVal coreApp As ISeltaRenApplication)
        If coreApp.ObjectWalker.Translator.Enabled Then
            ' Each item checks its translator again in its own Translate.
            For Each field In Me.Items
                field.Translate()
            Next
        End If
    End Sub

    <System.Xml.Serialization.XmlIgnore()>
    <System.Runtime.Serialization.IgnoreDataMember()>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Items() As ICollection(Of ReportFilterItem)
        Get
            ' Only properties declared exactly as ReportFilterItem are picked up, so properties
            ' typed as a subclass are skipped. The list is rebuilt on every read, so changing it
            ' has no effect on the filter.
            Dim properties = From props In Me.GetType().GetProperties() Where props.PropertyType Is GetType(ReportFilterItem)
            Dim itemList As New List(Of ReportFilterItem)
            For Each prop In properties
                Dim item As ReportFilterItem = CallByName(Me, prop.Name, CallType.Get)
                itemList.Add(item)
            Next
            Return itemList
        End Get
    End Property

    Public Function FilterValue(ByVal parameterName As String) As Object
        Dim retVal As Object = Nothing
        For Each param In Me.FilterArguments.FilterParameters
            ' Names are compared upper-cased. For example, "customerId" matches "CUSTOMERID". The
            ' first match wins and returns its FieldValue even when that value is Nothing, so the
            ' event is not raised in that case.
            If param.ParameterName.ToUpper = parameterName.ToUpper Then Return param.FieldValue
        Next
        'allow filter value to be derived from other info (query string, etc)
        RaiseEvent GetFilterValue(parameterName, retVal)
        Return retVal
    End Function

    Public Sub AddFilter(ByVal filter As FilterParameter)
        ' Items build parameters without knowing the view, so the placeholder is swapped here.
        If filter.TableName = ReportFilterItem.BlankTableName Then
            filter.TableName = Me.ViewTableName
        End If

        ' BeforeAddFilter runs before the parameter is stored, so the stored instance reflects any
        ' handler changes. AfterAddFilter sees that same stored instance.
        RaiseEvent BeforeAddFilter(filter)

        FilterArgs.FilterParameters.Add(filter)

        RaiseEvent AfterAddFilter(filter)
    End Sub

    Public Overridable Sub Clear()
        FilterArgs.Clear()
    End Sub

    Public Sub AddDynamicFilter(ByVal dynamicValue As String, ByVal fieldName As String, ByVal dataType As System.Data.DbType, ByVal description As String)
        FilterArgs.SetDynamicFilter(ViewTableName, fieldName, dataType, dynamicValue, description)
    End Sub

    Public Overridable Function DynamicFilterValue(ByVal fieldName As String) As Object
        Dim retVal As Object = Nothing
        For Each param In Me.FilterArguments.DynamicParameters
            ' Dynamic filters are matched by field name, case-insensitively, and the result is the
            ' first match's DynamicParameterTypeID. With no match, the function returns Nothing.
            If param.FieldName.ToUpper = fieldName.ToUpper Then Return param.DynamicParameterTypeID
        Next
        Return retVal
    End Function

    Public Sub AddOption(ByVal parameterName As String, ByVal value As Object)
        FilterArgs.CriteriaOptions.Add(parameterName, value)
    End Sub

    Public Function OptionValue(ByVal parameterName As String) As Object
        Dim retVal As Object = Nothing
        For Each option_ In Me.FilterArguments.CriteriaOptions
            ' Keys are compared upper-cased, and the first match wins.
            If option_.Key.ToUpper = parameterName.ToUpper Then Return option_.Value
        Next
        Return retVal
    End Function


    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

End Class

''' <summary>
''' One filterable field of a ReportFilter. It holds no values itself: everything is read from and
''' written to the parent's FilterArguments.
''' </summary>
Public Class ReportFilterItem


    Sub New(ByVal reportFilter As ReportFilter, ByVal fieldName As String, ByVal fieldDesc As String, ByVal dataType As System.Data.DbType, ByVal parameterName As String)
        Me.Parent = reportFilter
        Me.FieldName = fieldName
        Me.FieldDescription = fieldDesc
        Me.DataType = dataType
        Me.ParameterName = parameterName
    End Sub

    Sub New(ByVal reportFilter As ReportFilter, ByVal fieldName As String, ByVal fieldDesc As String, ByVal dataType As System.Data.DbType)
        ' The parameter name defaults to the field name.
        Me.New(reportFilter, fieldName, fieldDesc, dataType, fieldName)
    End Sub

    ''' <summary>
    ''' Either bound may be Nothing. Each non-null bound is stored as its own parameter.
    ''' </summary>
    Public Class Range
        Public RangeFrom As Object = Nothing
        Public RangeTo As Object = Nothing
    End Class

    Protected FieldName As String
    Protected DataType As DbType
    Protected ParameterName As String
    Delegate Sub TranslateDescriptionEventHandler(ByVal translatedDescription As String)
    Public FieldDescription As String
    Public Event TranslateDescription As TranslateDescriptionEventHandler

    ''' <summary>
    ''' Swapped for the parent's ViewTableName in ReportFilter.AddFilter.
    ''' </summary>
    Public Const BlankTableName As String = "<SetTableName>"

    Public Delegate Sub GetValueEventHandler(ByRef filterValue As Object)
    Public Event GetValue As GetValueEventHandler

    Public Delegate Sub FilterAddedEventHandler(ByVal filter As FilterParameter)
    Public Event FilterAdded As FilterAddedEventHandler


    Private _Parent As ReportFilter
    Protected Property Parent() As ReportFilter
        Get
            Return Me._Parent
        End Get
        Set(ByVal value As ReportFilter)
            _Parent = value
        End Set
    End Property

    Public Overridable ReadOnly Property Value() As Object
        Get
            ' Each FilterValue call here may raise the parent's GetFilterValue event, so one read
            ' can raise it up to three times.
            Dim filterValue As Object = Parent.FilterValue(ParameterName)
            If Not filterValue Is Nothing Then
                RaiseEvent GetValue(filterValue)
                Return filterValue
            Else
                ' With no plain value, the suffixed range parameters are tried. For example,
                ' "Amount" with only "Amount_ReportFilterRangeFrom" = 10 stored yields a Range of
                ' 10 to Nothing.
                Dim rangeFrom = Parent.FilterValue(ParameterName & rangefromsuffix)
                Dim rangeTo = Parent.FilterValue(ParameterName & rangetosuffix)
                If rangeFrom IsNot Nothing Or rangeTo IsNot Nothing Then
                    Dim range As Object = New Range With {.RangeFrom = rangeFrom, .RangeTo = rangeTo}
                    ' A GetValue handler may replace the range, but it must leave a Range, because
                    ' the DirectCast below requires one.
                    RaiseEvent GetValue(range)
                    Return DirectCast(range, Range)
                Else
                    Return Nothing
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property HasValue() As Boolean
        Get
            ' Evaluates Value in full, so reading this raises the same events as reading Value.
            Return Value IsNot Nothing
        End Get
    End Property

    Public Sub AddFilter(ByVal value As Object, ByVal valueDescription As String, ByVal fieldDescription As String, ByVal operatorString As String)
        AddFilter(value, valueDescription, fieldDescription, operatorString, Me.ParameterName)
    End Sub

    Private Const rangefromsuffix As String = "_ReportFilterRangeFrom"
    Private Const rangetosuffix As String = "_ReportFilterRangeTo"

    Public Sub AddFilter(ByVal value As Object, ByVal valueDescription As String, ByVal fieldDescription As String, ByVal operatorString As String, ByVal paramName As String)
        ' Range values are routed to the range overload, which splits them into two parameters.
        If TypeOf value Is ReportFilterItem.Range Then
            AddFilter(DirectCast(value, ReportFilterItem.Range), valueDescription, fieldDescription, operatorString, paramName)
        Else
            Dim filter As New FilterParameter(BlankTableName, Me.FieldName, Me.DataType, value, operatorString, paramName)
            ' The description is joined with no spaces. For example, "Amount", "=" and "10" give
            ' "Amount=10".
            filter.Description = fieldDescription & operatorString & valueDescription
            ' FilterAdded fires before the parent stores the parameter, while its table name is
            ' still the placeholder.
            RaiseEvent FilterAdded(filter)
            Parent.AddFilter(filter)
        End If
    End Sub

    Private Const EqualsSign As String = "="

    Public Sub AddFilter(ByVal value As Object, ByVal valueDescription As String, ByVal fieldDescription As String)
        AddFilter(value, valueDescription, fieldDescription, EqualsSign)
    End Sub

    Public Sub AddFilter(ByVal value As Object, ByVal valueDescription As String)
        AddFilter(value, valueDescription, Me.FieldDescription, EqualsSign)
    End Sub

    Public Sub AddFilter(ByVal value As Object)
        AddFilter(value, DefaultValueDescription(value), Me.FieldDescription, EqualsSign)
    End Sub

    Public Sub AddFilter(ByVal range As Range, ByVal valueDescription As String, ByVal fieldDescription As String, ByVal operatorString As String, ByVal paramName As String)
        ' The incoming description and paramName are not used. Parameter names always come from
        ' ParameterName plus a suffix, and each description comes from the bound's ToString, with
        ' the operators ">=" and "<=".
        valueDescription = Nothing
        If range.RangeFrom IsNot Nothing Then
            AddFilter(range.RangeFrom, range.RangeFrom.ToString, fieldDescription, ">=", Me.ParameterName & rangefromsuffix)
        End If
        If range.RangeTo IsNot Nothing Then
            AddFilter(range.RangeTo, range.RangeTo.ToString, fieldDescription, "<=", Me.ParameterName & rangetosuffix)
        End If
    End Sub

    Public Sub AddFilter(ByVal range As Range)
        Dim currentValue As Object = Me.Value
        ' A Range converts to Object, so this three-argument call resolves to the Object overload.
        ' That path reaches the range overload through the type check, which discards the
        ' description computed here. Reading Me.Value also raises the value events.
        AddFilter(range, If(currentValue Is Nothing, "", DefaultValueDescription(currentValue)), Me.FieldDescription)
    End Sub

    Public Sub AddDynamicFilter(ByVal dynamicValue As String)
        AddDynamicFilter(dynamicValue, Me.FieldDescription)
    End Sub

    Public Sub AddDynamicFilter(ByVal dynamicValue As String, ByVal fieldDescription As String)
        ' The parent supplies its ViewTableName, while this item supplies its field name and type.
        Me.Parent.AddDynamicFilter(dynamicValue, Me.FieldName, Me.DataType, fieldDescription)
    End Sub


    Public Overridable ReadOnly Property DynamicFilterValue() As Object
        Get
            ' Keyed by FieldName, unlike Value and OptionValue, which use ParameterName.
            Return Parent.DynamicFilterValue(Me.FieldName)
        End Get
    End Property

    Public Overridable ReadOnly Property HasDynamicFilterValue() As Boolean
        Get
            Return DynamicFilterValue IsNot Nothing
        End Get
    End Property

    Public Sub AddOption(ByVal value As Object)
        ' Options are keyed by ParameterName.
        Parent.AddOption(Me.ParameterName, value)
    End Sub

    Public Function OptionValue() As Object
        Return Parent.OptionValue(Me.ParameterName)
    End Function

    Public Function HasOptionValue() As Boolean
        Return OptionValue() IsNot Nothing
    End Function


    Private Function DefaultValueDescription(ByVal value As Object) As String
        Dim retVal As String
        ' Only an exact List(Of Object) is joined. For example, {1, 2} gives "1, 2" after the
        ' trailing ", " is trimmed, and an empty list gives "". Any other value uses ToString, so
        ' Nothing cannot be described.
        If TypeOf value Is List(Of Object) Then
            retVal = ""
            For Each value_ In DirectCast(value, List(Of Object))
                retVal &= value_.ToString & ", "
            Next
            If retVal.Length > 0 Then retVal = retVal.Substring(0, retVal.Length - 2)
        Else
            retVal = value.ToString
        End If
        Return retVal
    End Function

    Public Sub Translate()
        If gTranslator.Enabled Then
            Dim translatedDesc As String = gTranslator.GetTextTranslation(Me.FieldDescription)
            ' Handlers receive the translated text while FieldDescription still holds the original
            ' text.
            RaiseEvent TranslateDescription(translatedDesc)
            Me.FieldDescription = translatedDesc
        End If
    End Sub

End Class
