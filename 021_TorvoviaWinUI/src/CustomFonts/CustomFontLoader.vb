Imports System.Drawing.Text
Imports System.IO

Namespace CustomFonts

    ''' <summary>
    ''' For using custom fonts in WinForms.
    ''' </summary>
    Public Module CustomFontLoader

        Dim _fontCollection As PrivateFontCollection = Nothing
        ''' <summary>
        ''' Default folder, resolved against the application base directory; Location can replace it
        ''' before InitCustomFonts runs.
        ''' </summary>
        Dim _location As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CustomFonts/Fonts")

        ''' <summary>
        ''' Global font collection
        ''' </summary>
        Public ReadOnly Property FontCollection() As PrivateFontCollection
            Get
                'lazy instantiation
                If (_fontCollection Is Nothing) Then _fontCollection = New PrivateFontCollection()
                ' Before InitCustomFonts runs this returns an empty collection, and
                ' InitCustomFonts later replaces it, so callers should read it again afterwards.
                Return _fontCollection
            End Get
        End Property

        ''' <summary>
        ''' Folder location of custom fonts
        ''' </summary>
        Public WriteOnly Property Location() As String
            Set(ByVal value As String)
                ' Only affects the next InitCustomFonts call; fonts already loaded stay as they
                ' are.
                _location = value
            End Set
        End Property

        ''' <summary>
        ''' Adds the TTF files to the private font collections
        ''' We are using custom fonts to use the font inside our application
        ''' </summary>
        Public Sub InitCustomFonts()
            _fontCollection = New PrivateFontCollection()
            Dim f As String
            For Each f In IO.Directory.GetFiles(_location)
                _fontCollection.AddFontFile(f)
            Next
        End Sub

        ''' <summary>
        ''' Searches within the collection and gets the font family
        ''' </summary>
        ''' <param name="familyName">font family name. If name is not defined in the collection it returns null. Ex: "Bauhaus 93", "Broadway"</param>
        Public Function GetFamily(ByVal familyName As String) As FontFamily
            ' InitCustomFonts must run first, since the collection is otherwise Nothing here.
            ' Returns Nothing when no family matches.
            Return _fontCollection.Families.FirstOrDefault(Function(ff) ff.Name = familyName)
        End Function

        ''' <summary>
        ''' Disposes the font collection
        ''' </summary>
        Public Sub Dispose()
            _fontCollection.Dispose()
        End Sub

    End Module

End Namespace
