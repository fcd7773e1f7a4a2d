Namespace My.Resources

    ''' <summary>
    ''' Resources of DorleZa.Reporting: the resource base name the packout reports take their font
    ''' folder from, and the expand and collapse images of the supplier deductions summary, which
    ''' are the one blank placeholder image embedded with the assembly.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property ResourceManager As New Global.System.Resources.ResourceManager("DorleZa.Reporting.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property btn_Maximise As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Friend ReadOnly Property btn_Minimise As System.Drawing.Bitmap
            Get
                Return BlankImage()
            End Get
        End Property

        Private Function BlankImage() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("DorleZa.Reporting.Blank.png"))
        End Function

    End Module

End Namespace
