' Stand-in for the maker's NewCBToolTip (WebControl library, not to be had): the balloon tool tip
' that a WebCombo shows, handed on to a Windows Forms ToolTip. Colours are OLE colour numbers
' (0 leaves the default); Icon values follow ToolTipIcon; any Style but Default is a balloon.
' Centered and PopupOnDemand are kept only.
Public Class NewCBToolTip

    Public Enum ttIconType
        None
    End Enum

    Public Enum ttStyleEnum
        [Default]
    End Enum

    Private ReadOnly _tip As New ToolTip()

    Public Property BackColor As Long
    Public Property ForeColor As Long
    Public Property Centered As Boolean
    Public Property DelayTime As Integer
    Public Property Icon As ttIconType
    Public Property PopupOnDemand As Boolean
    Public Property Style As ttStyleEnum
    Public Property TipFont As Font
    Public Property TipText As String
    Public Property Title As String
    Public Property VisibleTime As Integer

    ''' <summary>Shows this tip for the control with the settings made so far.</summary>
    Friend Sub Attach(ByVal ctl As Control)
        If BackColor <> 0 Then _tip.BackColor = ColorTranslator.FromOle(CInt(BackColor))
        If ForeColor <> 0 Then _tip.ForeColor = ColorTranslator.FromOle(CInt(ForeColor))
        If DelayTime > 0 Then _tip.InitialDelay = DelayTime
        If VisibleTime > 0 Then _tip.AutoPopDelay = VisibleTime
        _tip.IsBalloon = Style <> ttStyleEnum.Default
        _tip.ToolTipIcon = CType(Icon, ToolTipIcon)
        _tip.ToolTipTitle = If(Title, "")
        _tip.SetToolTip(ctl, TipText)
    End Sub
End Class
