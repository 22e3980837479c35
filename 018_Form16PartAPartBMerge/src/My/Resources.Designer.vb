Namespace My.Resources

    ' The images that frm_Form16Parts takes from the project's resources (My/Resources.resx).
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Form16_PartA_PartB_Merge.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Import() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Import"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cross() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cross"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _Select() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Select"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
