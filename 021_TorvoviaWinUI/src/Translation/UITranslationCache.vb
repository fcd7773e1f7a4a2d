' Records each control's original text under its own name plus its parent's name, so the entry can
' be found again from the control later. Entries added without a parent store an empty parent
' name, and Find picks which key form to match from whether the control has a Parent.
Namespace Translation

    Public Class UITranslationCache
        Inherits List(Of Torvovia.WinUI.Translation.UITranslationCacheItem)

        Public Overloads Sub Add(ByVal controlName As String, ByVal text As String, ByVal parentName As String)
            MyBase.Add(New Torvovia.WinUI.Translation.UITranslationCacheItem With {.ControlParentName = parentName, .ControlName = controlName, .OriginalControlText = text})
        End Sub

        Public Overloads Sub Add(ByVal controlName As String, ByVal text As String)
            MyBase.Add(New Torvovia.WinUI.Translation.UITranslationCacheItem With {.ControlParentName = String.Empty, .ControlName = controlName, .OriginalControlText = text})
        End Sub

        Public Function Find(ByVal uiObject As System.Windows.Forms.Control) As Torvovia.WinUI.Translation.UITranslationCacheItem

            If uiObject Is Nothing Then

                Return Nothing

            ElseIf uiObject.Parent Is Nothing Then

                ' A control without a parent matches only entries added through the two-argument
                ' Add, because those store String.Empty as the parent name.
                Return MyBase.Find(Function(item) item.ControlName = uiObject.Name AndAlso item.ControlParentName = String.Empty)

            Else

                ' Only the immediate parent's name is compared, and List.Find returns the first
                ' match, so a later entry with the same name pair is never returned.
                Return MyBase.Find(Function(item) item.ControlName = uiObject.Name AndAlso item.ControlParentName = uiObject.Parent.Name)

            End If

        End Function

    End Class

    Public Class UITranslationCacheItem

        Public Property ControlName As String

        Public Property ControlParentName As String

        Public Property OriginalControlText As String

    End Class

End Namespace
