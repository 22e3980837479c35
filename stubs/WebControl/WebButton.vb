' Stand-in for the maker's WebButton control (WebControl library, not to be had): a plain Windows
' Forms Button. The gradient colours, font and transparency that callers set are kept, not painted.
Public Class WebButton
    Inherits Button

    Public Property cuteColor1 As Color
    Public Property cuteColor2 As Color
    Public Property cuteFont As Font
    Public Property cuteTransParent1 As Integer
    Public Property cuteTransParent2 As Integer
End Class
