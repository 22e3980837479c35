' Shows tax calculation steps as an HTML page in WebBrowser1, in one or two columns. sendoption
' builds the page shell and inline styles, turns each list of label and value pairs into an inner
' table through BindWebBrowser, wraps the results in an outer table with column headings, and
' resizes the form. Each call replaces the whole page. Escape or Button1 closes the form.
Imports System.Collections.Generic
Public Class frm_10E_Showcalculation
    ''' <summary>
    ''' Escape closes the form the same way Button1 does.
    ''' </summary>
    Private Sub frm_10E_Showcalculation_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyValue = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <param name="_haswitharr">Key Valuepair with Arrears</param>
    ''' <param name="_haswithoutarr">Key Valuepair without Arrears</param>
    Public Sub sendoption(ByVal _haswitharr As List(Of KeyValuePair(Of String, String)), ByVal _haswithoutarr As List(Of KeyValuePair(Of String, String)), Optional ByVal title As String = "")
        Dim Htmlstart As New Text.StringBuilder()
        Htmlstart.Append("<html>")
        Htmlstart.Append("<head>")
        Htmlstart.Append("<style type='text/css'>")
        Htmlstart.Append("body { margin:0px;}table{font-size:12px;width:100%;color:#333;font-family: Helvetica, Arial, sans-serif; border-spacing:5px;}td, th {border: 1px solid #CCC;padding: 2px; }th {background: #F3F3F3; font-weight: bold;}td {background: #FAFAFA;}")
        Htmlstart.Append("</style>")
        Htmlstart.Append("</head>")
        Htmlstart.Append("<body>")


        ' BindWebBrowser returns an empty string for Nothing, so a missing first list leaves
        ' stringhasarr empty rather than failing.
        Dim stringhasarr As String = BindWebBrowser(_haswitharr)
        Dim stringhaswithoutarr As String = String.Empty
        ' The second list is optional and stays an empty string when it is Nothing.
        If _haswithoutarr IsNot Nothing Then
            stringhaswithoutarr = BindWebBrowser(_haswithoutarr)
        End If

        ' An empty but non-Nothing list still yields "<table></table>" (15 characters), so it
        ' counts as present and can select the two-column layout.
        If stringhasarr.Trim.Length > 0 AndAlso stringhaswithoutarr.Trim.Length > 0 Then
            Htmlstart.Append("<table>")
            Htmlstart.Append("<tr>")
            Htmlstart.Append("<th style='text-align:center;'>Income Tax Calculation on Income without Arrears</th>")
            Htmlstart.Append("<th style='text-align:center;'>Tax Calculation on Income with Arrears</th>")
            Htmlstart.Append("</tr>")
            Htmlstart.Append("<tr>")
            Htmlstart.Append("<td style='vertical-align: top;'>" & stringhasarr & "</td>")
            Htmlstart.Append("<td style='vertical-align: top;'>" & stringhaswithoutarr & "</td>")
            Htmlstart.Append("</tr>")
            Htmlstart.Append("</table>")
            ' The height drops to 450 only when neither column has a Marginal Relief section;
            ' otherwise the form keeps its design height to fit the longer table.
            If (Not stringhasarr.Contains("Marginal Relief calculation")) AndAlso (Not stringhaswithoutarr.Contains("Marginal Relief calculation")) Then
                Me.Height = 450
            End If

        ElseIf stringhasarr.Trim.Length > 0 Then
            Htmlstart.Append("<table>")
            Htmlstart.Append("<tr>")
            ' title only chooses which of two headings is shown; the cell contents are the same
            ' either way.
            If title = "with Arrears" Then
                Htmlstart.Append("<th style='text-align:center;'>Tax Calculation on Income without Arrears</th>")
            Else
                Htmlstart.Append("<th style='text-align:center;'>Income Tax Calculation on Income with Arrears</th>")
            End If
            Htmlstart.Append("</tr>")
            Htmlstart.Append("<tr>")
            Htmlstart.Append("<td>" & stringhasarr & "</td>")
            Htmlstart.Append("</tr>")
            Htmlstart.Append("</table>")
            ' A single column gets a narrower form.
            Me.Width = 490
            If Not stringhasarr.Contains("Marginal Relief calculation") Then
                Me.Height = 450
            End If
        End If
        Htmlstart.Append("</body>")
        Htmlstart.Append("</html>")
        ' Assigning DocumentText discards any page from an earlier call.
        WebBrowser1.DocumentText = Htmlstart.ToString()
    End Sub
    ''' <param name="_hastarr">Key Valuepair with Arrears</param>
    Private Function BindWebBrowser(ByVal _hastarr As List(Of KeyValuePair(Of String, String))) As String
        Dim Html As New Text.StringBuilder()
        If _hastarr IsNot Nothing Then
            Html.Append("<table>")
            For Each itm As KeyValuePair(Of String, String) In _hastarr

                Html.Append("<tr>")
                ' In VB string comparison a Nothing value also equals "", so such a pair takes
                ' this branch.
                If itm.Value = "" Then
                    If itm.Key.Length > 0 Then
                        ' A key with no value becomes a centred heading that spans both columns,
                        ' which marks a section.
                        Html.Append("<th style='text-align:center;' colspan='2'>" & itm.Key & "</th>")
                    Else
                        ' An empty key and an empty value give a borderless spacer row.
                        Html.Append("<td style='text-align:center;border: 0px;' colspan='2'></td>")
                    End If

                ElseIf itm.Key = "Net Income Tax" OrElse itm.Key = "Actual surcharge payable (b-e)" Then
                    Html.Append("<td><strong>" & itm.Key & "</strong></td>")
                    Html.Append("<td align='right'>" & itm.Value & "</td>")
                Else
                    Html.Append("<td>" & itm.Key & "</td>")
                    Dim d As Double
                    ' TryParse uses the current culture, so "1,250.00" parses and is
                    ' right-aligned, while text such as "Yes" fails and is centred.
                    If Double.TryParse(itm.Value, d) Then
                        Html.Append("<td align='right'>" & itm.Value & "</td>")
                    Else
                        Html.Append("<td align='center'>" & itm.Value & "</td>")
                    End If
                End If

                Html.Append("</tr>")
            Next
            Html.Append("</table>")
        End If
        Return Html.ToString()
    End Function


End Class
