' Keeps forms in a Visual Basic Collection and offers adding, removing by reference, 1-based
' indexed access and enumeration for For Each.
Namespace BaseForms
Public Class FormsCollectionClass
    Implements System.Collections.IEnumerable

    Dim c As New Collection
    Public Sub Add(ByVal f As Form)
        c.Add(f)
    End Sub
    Public Sub Remove(ByVal f As Form)
        Dim i As Integer
        With c
            ' The Collection is 1-based, and only the first item with the same reference is
            ' removed. Exit For stops the loop, because the upper bound was fixed before the
            ' removal and would otherwise run past the shortened collection.
            For i = 1 To .Count
                If f Is c.Item(i) Then
                    c.Remove(i)
                    Exit For
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Index is 1-based, as in the Collection.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Form
        Get
            Item = CType(c.Item(index), Form)
        End Get
    End Property

    Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return c.GetEnumerator
    End Function
End Class
End Namespace
