''' <summary>
''' Parse a field name and values into a dictionary
''' </summary>
Public Class FieldNameValueParser

    Public Property PropertySeperator() As Char = ","c
    Public Property KeyValueSeperator() As Char = "="c

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Field initialisers, including mValues declared below, run before this body, so parsing
    ''' always uses the default ',' and '=' separators. Each segment must contain '=' or Substring
    ''' throws, a repeated key makes Add throw, and only the first '=' splits: "a=1, b = x=y" gives
    ''' a→"1" and b→"x=y".
    ''' </summary>
    Public Sub New(ByVal value As String)
        If Not String.IsNullOrEmpty(value) Then

            For Each prop As String In value.Split(PropertySeperator)
                Dim i As Integer = prop.IndexOf(KeyValueSeperator)
                Dim key As String = Trim(prop.Substring(0, i))
                Dim content As String = Trim(prop.Substring(i + 1))

                mValues.Add(key, content)
            Next
        End If
    End Sub

    Private mValues As New Dictionary(Of String, String)

    ''' <summary>
    ''' Reading a missing field returns an empty string instead of throwing; writing adds the field
    ''' or overwrites it.
    ''' </summary>
    Default Public Property Value(ByVal fieldName As String) As String
        Get
            If Not mValues.ContainsKey(fieldName) Then
                Return ""
            Else
                Return mValues(fieldName)
            End If
        End Get
        Set(ByVal value As String)
            If Not mValues.ContainsKey(fieldName) Then
                mValues.Add(fieldName, value)
            Else
                mValues(fieldName) = value
            End If
        End Set
    End Property

    Public Sub Clear()
        mValues = New Dictionary(Of String, String)
    End Sub


    ''' <summary>
    ''' Combine into a single delmited string
    ''' </summary>
    Public Overrides Function ToString() As String
        If mValues.Count = 0 Then
            Return ""
        End If

        Dim builder As New System.Text.StringBuilder
        ' Pairs are written in the dictionary's enumeration order with no escaping, so values
        ' containing either separator do not parse back to the same pairs.
        For Each fieldName In mValues.Keys
            If builder.Length > 0 Then builder.Append(PropertySeperator)

            builder.Append(fieldName)
            builder.Append(KeyValueSeperator)
            builder.Append(mValues(fieldName))
        Next

        Return builder.ToString
    End Function

End Class
