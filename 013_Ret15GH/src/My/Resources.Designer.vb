Namespace My.Resources
    ''' <summary>
    ''' The program's images, kept as embedded files.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property Processingdata1() As System.Drawing.Bitmap
            Get
                Using s As IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream("Ret15GH.Processingdata1.png")
                    Return New System.Drawing.Bitmap(New System.Drawing.Bitmap(s))
                End Using
            End Get
        End Property
    End Module
End Namespace
