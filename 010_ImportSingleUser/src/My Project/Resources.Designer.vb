'------------------------------------------------------------------------------
' Strongly typed access to My Project\Resources.resx (the button images).
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ImportSingleUser.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property CloseButton() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CloseButton"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property download() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("download"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fileopen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fileopen"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
