''' <summary>
''' Keeps a list of forms, which AppLogEdit joins when built and leaves when closed, and raises
''' FormAdded or FormRemoved after each change. Add does not check for duplicates. Remove raises
''' FormRemoved even when the form was not in the list. Indexing, enumeration and Count all read the
''' same list.
''' </summary>
Public Class FormsCollectionClass
    Implements System.Collections.IEnumerable

    Dim mForms As New List(Of Windows.Forms.Form)
    Public Event FormAdded(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event FormRemoved(ByVal sender As Object, ByVal e As System.EventArgs)


    Sub Add(ByVal f As Windows.Forms.Form)
        mForms.Add(f)
        RaiseEvent FormAdded(Me, New System.EventArgs)
    End Sub


    Sub Remove(ByVal f As Windows.Forms.Form)
        If mForms.Contains(f) Then
            mForms.Remove(f)
        End If
        RaiseEvent FormRemoved(Me, New System.EventArgs)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Windows.Forms.Form
        Get
            Return mForms.Item(index)
        End Get
    End Property

    Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mForms.GetEnumerator
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return mForms.Count
        End Get
    End Property

End Class
