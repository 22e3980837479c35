Namespace FormResizer
    ''' <summary>
    ''' Fits a form to the working area of its screen and scales its controls by the same factors.
    ''' </summary>
    Public Class FormResizer
        Public Sub ResizeForm(ByVal frm As Form, ByVal DesignHeight As Integer, ByVal DesignWidth As Integer)
            Dim area As Rectangle = Screen.FromControl(frm).WorkingArea
            If DesignHeight <= 0 Or DesignWidth <= 0 Then Exit Sub
            Dim fx As Single = area.Width / DesignWidth
            Dim fy As Single = area.Height / DesignHeight
            frm.SuspendLayout()
            For Each c As Control In frm.Controls
                If c.Dock = DockStyle.None Then
                    c.Scale(New SizeF(fx, fy))
                End If
            Next
            frm.Size = New Size(area.Width, area.Height)
            frm.Location = area.Location
            frm.ResumeLayout()
        End Sub
    End Class
End Namespace
