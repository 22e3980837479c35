' Stand-in for the maker's WebCombo control (WebControl library, not to be had): a Windows Forms
' ComboBox that changes colours on enter and leave, completes typed text from its items when
' AutoFormat is True, and shows its balloon tool tip.
Public Class WebCombo
    Inherits ComboBox

    Public Enum AUTOFORMAT_SETTINGS
        [False]
        [True]
    End Enum

    Private _autoFormat As AUTOFORMAT_SETTINGS
    Private _tip As NewCBToolTip

    Public Property EnterColor As Color
    Public Property EnterForeColor As Color
    Public Property LeaveColor As Color
    Public Property LeaveForeColor As Color

    Public Property AutoFormat As AUTOFORMAT_SETTINGS
        Get
            Return _autoFormat
        End Get
        Set(ByVal value As AUTOFORMAT_SETTINGS)
            _autoFormat = value
            If value = AUTOFORMAT_SETTINGS.True Then
                AutoCompleteSource = AutoCompleteSource.ListItems
                AutoCompleteMode = AutoCompleteMode.SuggestAppend
            Else
                AutoCompleteMode = AutoCompleteMode.None
            End If
        End Set
    End Property

    Public Property BaloonToolTip As NewCBToolTip
        Get
            Return _tip
        End Get
        Set(ByVal value As NewCBToolTip)
            _tip = value
            If value IsNot Nothing Then value.Attach(Me)
        End Set
    End Property

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        If Not EnterColor.IsEmpty Then BackColor = EnterColor
        If Not EnterForeColor.IsEmpty Then ForeColor = EnterForeColor
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        If Not LeaveColor.IsEmpty Then BackColor = LeaveColor
        If Not LeaveForeColor.IsEmpty Then ForeColor = LeaveForeColor
        MyBase.OnLeave(e)
    End Sub
End Class
