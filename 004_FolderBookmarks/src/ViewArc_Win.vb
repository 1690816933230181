''' <summary>
''' Lists the categories and bookmarks of the archive chosen in Arc_Win.
''' </summary>
Public Class ViewArc_Win
    Private Sub ViewArc_Win_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Arc_TV.Nodes.Clear()
        Dim Cat As TreeNode = Nothing
        For Each Line As String In IO.File.ReadAllLines(Arc_Win.RA_TB.Text)
            If Line.StartsWith(">>DIR>>") Then
                Cat = Arc_TV.Nodes.Add(Line.Remove(0, 7))
            ElseIf Line.StartsWith(">>BM>>") And Cat IsNot Nothing Then
                Cat.Nodes.Add(GetFileName(Line.Remove(0, 6), ".txt"))
            End If
        Next
        Arc_TV.ExpandAll()
    End Sub
End Class
