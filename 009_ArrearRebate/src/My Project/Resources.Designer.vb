'------------------------------------------------------------------------------
' Strongly typed access to My Project\Resources.resx (the wait picture).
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
                    resourceMan = New Global.System.Resources.ResourceManager("ArrearRebate.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Processingdata1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Processingdata1"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
