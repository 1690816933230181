''' <summary>
''' Dialog that gets a category name, refuses names the bookmark manager reports as existing, adds a
''' new Category through FB_Win.BM_Mgr, then shows a five-second notice.
''' </summary>
Public Class AddCat_Win

    Private Sub AddCat_Win_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = FB_Win.Icon
        Me.Name_TB.Text = ""
        ' Disabled here as well, because clearing an already empty box may not raise TextChanged.
        Add_Btn.Enabled = False
    End Sub

    Private Sub Name_TB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Name_TB.TextChanged
        ' Only a truly empty string blocks adding, so names made only of spaces are allowed.
        If Name_TB.Text = "" Then
            Add_Btn.Enabled = False
        Else
            Add_Btn.Enabled = True
        End If
    End Sub

    Private Sub Add_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add_Btn.Click
        If FB_Win.BM_Mgr.CheckCatName(Name_TB.Text) Then
            MsgBox("A category with the name '" & Name_TB.Text & "' already exists." & vbNewLine & "Please choose a different name.")
            ' The dialog stays open with the text kept, so the user can edit and retry.
            Exit Sub
        End If
        'add Cat via BM_Mgr
        Dim Cat As New Bookmark_Manager.Category
        With Cat
            .Name = Name_TB.Text
        End With
        FB_Win.BM_Mgr.AddCat(Cat)
        FB_Win.NotifyMsg("'" & Name_TB.Text & "' category created!", 5000)
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub
End Class
