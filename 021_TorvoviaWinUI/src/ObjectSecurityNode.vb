' Holds the names that identify one secured UI element: security object, parent, child, inheriting
' name and optional key. It also holds the element's original Visible and Enabled values and a
' translation row, and implements IObjectSecurityNode. FullDescription and ToString build display
' text from these names.
Imports Torvovia.Core.Translation

Public Class ObjectSecurityNode
    Implements Torvovia.Interfaces.IObjectSecurityNode

    Public ObjectSecurityId As Integer

    Public ObjectSecurityName As String
    Public AssemblyName As String

    Public ParentName As String
    Public ParentTypeName As String

    Public ChildTypeName As String

    Public Property KeyName As String Implements Torvovia.Interfaces.IObjectSecurityNode.KeyName
    Public Property OriginalStateVisible As Boolean
    Public OriginalStateEnabled As Boolean


    Public ReadOnly Property FullDescription As String
        Get
            Dim mStr As String
            ' With "Orders", "MainForm", "btnSave" and KeyName "K1", the result is
            ' "Orders.MainForm.btnSave [K1]". Len returns 0 for Nothing, so a missing key just
            ' leaves out the bracket.
            mStr = Me.ObjectSecurityName + "." + Me.ParentName + "." + Me.ChildName
            If Len(Me.KeyName) > 0 Then
                mStr = mStr & " [" & Me.KeyName & "]"
            End If
            Return mStr
        End Get
    End Property

    Public ObjectSecurityGroupId As Integer

    ''' <summary>
    ''' Shadows, not Overrides, so only calls made through an ObjectSecurityNode-typed reference
    ''' reach this method. Calls through Object get the base ToString. Because .Length is read
    ''' directly, InheritingName must not be Nothing, and neither may KeyName when InheritingName is
    ''' non-empty. With InheritingName "Base", the result is "Base:K1" for key "K1", or
    ''' "Base.btnSave" when there is no key.
    ''' </summary>
    Public Shadows Function ToString() As String
        If Me.InheritingName.Length > 0 Then
            If Me.KeyName.Length > 0 Then
                Return String.Format("{0}:{1}", Me.InheritingName, Me.KeyName)
            Else
                Return String.Format("{0}.{1}", Me.InheritingName, Me.ChildName)
            End If
        Else
            Return Me.ChildName
        End If
    End Function

    Public Property ChildName As String Implements Interfaces.IObjectSecurityNode.ChildName

    Public Property InheritingName As String Implements Interfaces.IObjectSecurityNode.InheritingName


    Public Property TranslateRow As UITranslationDataSet.TranslateableControlRow
        Get
            Return mTranslateRow
        End Get
        Set(value As UITranslationDataSet.TranslateableControlRow)
            mTranslateRow = value
        End Set
    End Property
    Dim mTranslateRow As UITranslationDataSet.TranslateableControlRow

End Class
