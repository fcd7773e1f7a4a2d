' Holds caller-supplied override values for a fixed set of label fields and turns them into a
' fragment of a SQL select list. CreateOverrideSqlString walks SupportedFields and looks up each
' name through GetOverrideFieldValue. For each field it emits either a quoted literal aliased to
' the field's name, or the bare field name so the column keeps its source value.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Public Class LabelPrintOverrideValues
    Implements ILabelPrintOverrideValues

#Region "Public Auto Interface for FieldValues"
    ''' <summary>
    ''' Gets or sets the Dictionary of Overrides.
    ''' </summary>
    ''' <value>The Dictionary of Overrides.</value>
    Public Property FieldValues As Dictionary(Of String, Object) Implements ILabelPrintOverrideValues.FieldValues
#End Region

#Region "Public Methods"
    Public Sub New()
        FieldValues = New Dictionary(Of String, Object)
    End Sub

    ''' <summary>
    ''' Returns Nothing for names outside SupportedFields and also for supported names absent from
    ''' FieldValues, because the missing-key exception from Item is caught as well.
    ''' </summary>
    Public Function GetOverrideFieldValue(fieldName As String) As Object Implements ILabelPrintOverrideValues.GetOverrideFieldValue
        Dim fieldValue As Object
        Try
            If (Not SupportedFields.ContainsKey(fieldName)) Then Throw New Exception

            fieldValue = FieldValues.Item(fieldName)

        Catch ex As Exception
            fieldValue = Nothing
        End Try
        Return fieldValue
    End Function

    ''' <summary>
    ''' A new dictionary is built on every read, so callers cannot register fields through it; a
    ''' field added here with a new type also needs a matching branch in CreateOverrideSqlString.
    ''' </summary>
    Public ReadOnly Property SupportedFields As Dictionary(Of String, Type) _
    Implements ILabelPrintOverrideValues.SupportedFields
        Get
            Return New Dictionary(Of String, System.Type) From
            {
                {"PackedOnDate", GetType(DateTime)},
                {"BestBeforeDate", GetType(DateTime)},
                {"DisplayUntilDate", GetType(DateTime)},
                {"PackJobHarvestDate", GetType(DateTime)},
                {"ICANumber", GetType(String)}
            }
        End Get
    End Property

    Public Function CreateOverrideSqlString() As String Implements ILabelPrintOverrideValues.CreateOverrideSqlString
        Dim appendString As String = ""
        For Each supportedField As KeyValuePair(Of String, Type) In SupportedFields
            Dim thisOverrideValue As Object = GetOverrideFieldValue(supportedField.Key)
            Dim thisOverrideKey As String = supportedField.Key
            Dim fieldType As Type = supportedField.Value
            ' Append the string...
            If fieldType = GetType(String) Then
                ' Doubling single quotes keeps the value inside one SQL literal, so O'Neil becomes
                ' 'O''Neil' AS ICANumber; a missing or empty value falls back to the bare column
                ' name.
                Dim fieldValue As String = If(((thisOverrideValue IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(thisOverrideValue.ToString))), _
                                              "'" & thisOverrideValue.ToString.Replace("'", "''") & "' AS " & thisOverrideKey, _
                                              thisOverrideKey)
                appendString &= String.Format(", {0}", fieldValue)
            ElseIf fieldType = GetType(DateTime) Then
                Dim fieldValue As String
                If thisOverrideValue IsNot Nothing Then
                    ' A value equal to Constants.EmptyDateValue becomes an empty literal that
                    ' blanks the column; other values are written day first as dd/MM/yyyy, and
                    ' CDate throws if the stored object is not convertible to a date.
                    fieldValue = If(CDate(thisOverrideValue) <> Constants.EmptyDateValue, _
                                    "'" & CDate(thisOverrideValue).ToString("dd/MM/yyyy") & "' AS " & thisOverrideKey, _
                                    "'' AS " & thisOverrideKey)
                Else
                    fieldValue = thisOverrideKey
                End If
                appendString &= String.Format(", {0}", fieldValue)
            Else
                Throw New Exception("Override data type not supported")
            End If
        Next
        ' Every entry starts with ", " so the result can follow existing columns; with no
        ' overrides it is ", PackedOnDate, BestBeforeDate, DisplayUntilDate, PackJobHarvestDate,
        ' ICANumber".
        Return appendString
    End Function
#End Region

End Class
