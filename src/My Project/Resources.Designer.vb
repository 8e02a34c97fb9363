Namespace My.Resources
    ''' <summary>
    ''' The program's images, embedded from My Project\Resources. The three button images are
    ''' blank placeholders for the missing art.
    ''' </summary>
    Friend Module Resources
        Private Function Image(ByVal name As String) As System.Drawing.Bitmap
            Using stream As System.IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("teszt_vb." & name & ".png")
                Return New System.Drawing.Bitmap(New System.Drawing.Bitmap(stream))
            End Using
        End Function

        Friend ReadOnly Property xml_4 As System.Drawing.Bitmap
            Get
                Return Image("xml_4")
            End Get
        End Property

        Friend ReadOnly Property Actions_document_preview_icon As System.Drawing.Bitmap
            Get
                Return Image("Actions_document_preview_icon")
            End Get
        End Property

        Friend ReadOnly Property xsd As System.Drawing.Bitmap
            Get
                Return Image("xsd")
            End Get
        End Property
    End Module
End Namespace
