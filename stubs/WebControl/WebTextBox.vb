' Stand-in for the maker's WebTextBox control (WebControl library, not to be had): a Windows Forms
' TextBox with the members its callers set. It changes colours on enter and leave, moves the focus
' with Enter/Backspace and the arrow keys, marks an empty mandatory field and, when connected to a
' ListView, selects the first item whose search column starts with the text. The format, input-type,
' precision and range settings are kept but not enforced.
Public Class WebTextBox
    Inherits TextBox

    Public Enum AUTOFORMAT_SETTINGS
        None
        PANNUMBER
    End Enum

    Public Enum INPUTTYPES_SETTINGS
        Any
        Alpha
        ALPHANUMERIC
        ALPHANUMERIC_All
        INPUTTYPE_STRING
    End Enum

    Public Enum PRECISION_SETTINGS
        None
        ANY
        NOPRECISION
    End Enum

    Public Property AutoFormat As AUTOFORMAT_SETTINGS
    Public Property InputType As INPUTTYPES_SETTINGS
    Public Property Precision As PRECISION_SETTINGS
    Public Property Backcolor1 As Color
    Public Property CustomInputTypeString As String
    Public Property EnterColor As Color
    Public Property EnterFocusColor As Color
    Public Property EnterForeColor As Color
    Public Property LeaveColor As Color
    Public Property LeaveFocusColor As Color
    Public Property LeaveForeColor As Color
    Public Property MandatoryColor As Color
    Public Property MandatoryField As Boolean
    Public Property HelpString As String
    Public Property ShowHelp As Boolean
    Public Property ShowMessage As Boolean
    Public Property IsValidated As Boolean
    Public Property Max As Double
    Public Property Min As Double
    Public Property OnEnterBackMoveFocus As Boolean
    Public Property OnLeftRightMoveFocus As Boolean
    Public Property RegularExpression As String
    Public Property RegularExpressionErrorMessage As String
    Public Property ConnectToListView As Boolean
    Public Property ListView As ListView
    Public Property SearchColumnIndex As Integer

    ''' <summary>Selects the first item of the connected ListView whose search column starts with the name.</summary>
    Public Sub SearchName(ByVal name As String)
        If ListView Is Nothing OrElse String.IsNullOrEmpty(name) Then Exit Sub
        For Each item As ListViewItem In ListView.Items
            If SearchColumnIndex < item.SubItems.Count AndAlso
               item.SubItems(SearchColumnIndex).Text.StartsWith(name, StringComparison.CurrentCultureIgnoreCase) Then
                ListView.SelectedItems.Clear()
                item.Selected = True
                item.EnsureVisible()
                Exit Sub
            End If
        Next
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        If ConnectToListView Then SearchName(Text)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        If Not EnterColor.IsEmpty Then BackColor = EnterColor
        If Not EnterForeColor.IsEmpty Then ForeColor = EnterForeColor
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        If Not LeaveColor.IsEmpty Then BackColor = LeaveColor
        If Not LeaveForeColor.IsEmpty Then ForeColor = LeaveForeColor
        If MandatoryField AndAlso Text.Trim = "" AndAlso Not MandatoryColor.IsEmpty Then BackColor = MandatoryColor
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.Handled OrElse Parent Is Nothing OrElse Multiline Then Exit Sub
        Dim forward As Boolean
        If OnEnterBackMoveFocus AndAlso e.KeyCode = Keys.Enter Then
            forward = True
        ElseIf OnEnterBackMoveFocus AndAlso e.KeyCode = Keys.Back AndAlso TextLength = 0 Then
            forward = False
        ElseIf OnLeftRightMoveFocus AndAlso e.KeyCode = Keys.Right AndAlso SelectionStart = TextLength Then
            forward = True
        ElseIf OnLeftRightMoveFocus AndAlso e.KeyCode = Keys.Left AndAlso SelectionStart = 0 AndAlso SelectionLength = 0 Then
            forward = False
        Else
            Exit Sub
        End If
        Parent.SelectNextControl(Me, forward, True, True, True)
        e.Handled = True
    End Sub
End Class
