' Stand-in for the maker's WebtelDataGridView grid (not to be had): the same grid as WebControlCS's
' WebDataGridView stand-in, under the name that 009's designer uses. MaxSortColumns is kept only.
Namespace WebtelDataGridView
    Public Class WebtelDataGridView
        Inherits WebControlCS.WebDataGridView.WebDataGridView

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            MyBase.New(container)
        End Sub

        Public Property MaxSortColumns As Integer
    End Class
End Namespace
