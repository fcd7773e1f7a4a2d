''' <summary>
''' Shared helpers that turn a .NET format string into a format kind and apply both to grid columns
''' and pivot fields. FormatStringToFormatType classifies the string, and both setters call it
''' before storing the string itself. GetFormatMenuItemTags builds menu entries whose Format values
''' are meant to be passed to those setters.
''' </summary>
Public Class GridFormatHelper

  ''' <summary>
  ''' Only the first character, lower-cased, decides the result. "N2" gives Numeric, "t" gives
  ''' DateTime, and "p0" gives Custom because "p" is in neither list. Null or empty gives None.
  ''' </summary>
  Public Shared Function FormatStringToFormatType(ByVal formatString As String) As DevExpress.Utils.FormatType
    Dim result As DevExpress.Utils.FormatType
    If String.IsNullOrEmpty(formatString) Then
      result = DevExpress.Utils.FormatType.None
    ElseIf (Array.IndexOf(New [String]() {"c", "e", "n", "x"},
    Left(LCase(formatString), 1)) <> -1) Then
      result = DevExpress.Utils.FormatType.Numeric
    ElseIf (Array.IndexOf(New [String]() {"d", "t", "f", "g"},
    Left(LCase(formatString), 1)) <> -1) Then
      result = DevExpress.Utils.FormatType.DateTime
    Else
      result = DevExpress.Utils.FormatType.Custom
    End If
    Return result
  End Function ' FormatStringToFormatType As String

  ''' <summary>
  ''' A null column is ignored. Otherwise the format type is set before the string, both from the
  ''' same input.
  ''' </summary>
  Public Shared Sub SetGridColumnFormat(ByVal column As DevExpress.XtraGrid.Columns.GridColumn, ByVal formatString As String)
    If column IsNot Nothing Then
      column.DisplayFormat.FormatType = FormatStringToFormatType(formatString)
      column.DisplayFormat.FormatString = formatString
    End If
  End Sub ' SetGridColumnFormat

  ''' <summary>
  ''' Cell and value formats get the same type and string. The grouping interval is changed only
  ''' when the field already has a non-default one, and only on an exact, case-sensitive "g" or "d".
  ''' For example, "G" or "dd" leave it as it was.
  ''' </summary>
  Public Shared Sub SetPivotFieldCellFormat(ByVal field As DevExpress.XtraPivotGrid.PivotGridField, ByVal formatString As String)
    If field IsNot Nothing Then
      field.CellFormat.FormatType = FormatStringToFormatType(formatString)
      field.CellFormat.FormatString = formatString
      field.ValueFormat.FormatType = FormatStringToFormatType(formatString)
      field.ValueFormat.FormatString = formatString
      If (field.GroupInterval <> DevExpress.XtraPivotGrid.PivotGroupInterval.Default) Then
        Select Case (formatString)
          Case "g"
            field.GroupInterval = DevExpress.XtraPivotGrid.PivotGroupInterval.DateHourMinute
            Exit Select
          Case "d"
            field.GroupInterval = DevExpress.XtraPivotGrid.PivotGroupInterval.Date
            Exit Select
        End Select
      End If
    End If
  End Sub ' SetPivotFieldCellFormat

  ''' <summary>
  ''' A new list is built on each call, with the given field name copied into every tag.
  ''' </summary>
  Public Shared Function GetFormatMenuItemTags(ByVal fieldName As String) As List(Of GridFormatFieldTag)
    Return New List(Of GridFormatFieldTag) From {
    New GridFormatFieldTag(fieldName, "Number", "n"),
    New GridFormatFieldTag(fieldName, "Number  (0 decimal places)", "n0"),
    New GridFormatFieldTag(fieldName, "Number  (1 decimal places)", "n1"),
    New GridFormatFieldTag(fieldName, "Number  (2 decimal places)", "n2"),
    New GridFormatFieldTag(fieldName, "Number  (3 decimal places)", "n3"),
    New GridFormatFieldTag(fieldName, "Percent (0 decimal places)", "p0"),
    New GridFormatFieldTag(fieldName, "Percent (1 decimal places)", "p1"),
    New GridFormatFieldTag(fieldName, "Percent (2 decimal places)", "p2"),
    New GridFormatFieldTag(fieldName, "Currency", "c2"),
    New GridFormatFieldTag(fieldName, "Date", "d"),
    New GridFormatFieldTag(fieldName, "Date and time", "g"),
    New GridFormatFieldTag(fieldName, "Time", "t")}
  End Function

  ''' <summary>
  ''' Pairs a field with a menu caption and a format string. Note that the constructor takes the
  ''' caption before the format.
  ''' </summary>
  Public Class GridFormatFieldTag
    Public Property FieldName As String

    Public Property Format As String

    Public Property MenuCaption As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal fieldName As String, ByVal menuCaption As String, ByVal format As String)
      Me.FieldName = fieldName
      Me.Format = format
      Me.MenuCaption = menuCaption
    End Sub

  End Class

End Class
