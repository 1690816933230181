''' <summary>
''' Lets the user rename, add, delete and reorder the bookmark categories held by FB_Win.BM_Mgr, and
''' rebuilds the ListView from the manager after every change. Each list item carries its Category
''' in Tag, so the handlers read the manager's Index from the item rather than from the row
''' position. Selecting a row copies its name into Name_TB and its Category into PrevItem, and the
''' text box handler compares against PrevItem to decide whether Save is offered. Closing the window
''' asks FB_Win to reload its own categories.
''' </summary>
Public Class CatMgr_Win

    ''' <summary>
    ''' Holds the Category of the selected row, or a fresh Category when nothing is selected;
    ''' Save_Btn_Click takes the Index to edit from here.
    ''' </summary>
    Dim PrevItem As New Bookmark_Manager.Category

    Private Sub CatMgr_Win_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FB_Win.LoadCats(-2)
    End Sub

    Private Sub CatMgr_Win_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = FB_Win.Icon

        LoadCats()
    End Sub

    Sub LoadCats()
        Delete_Btn.Enabled = False
        Dim Categories() As Bookmark_Manager.Category = FB_Win.BM_Mgr.LoadCats(False)
        ListView1.Items.Clear()
        Name_TB.Text = ""
        Dim Cat As Bookmark_Manager.Category
        Dim Item As ListViewItem
        For Each Cat In Categories
            Item = New ListViewItem(Cat.Name)
            ' Keeping the Category in Tag lets later handlers reach its manager Index after the
            ' visible order changes.
            Item.Tag = Cat
            ListView1.Items.Add(Item)
        Next
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count > 0 Then
            Name_TB.Text = ListView1.SelectedItems(0).Text
            PrevItem = ListView1.SelectedItems(0).Tag
            Delete_Btn.Enabled = True

            ' The move buttons apply only to a single selection; e.g. with 5 rows, index 0
            ' disables Up and index 4 disables Down.
            If ListView1.SelectedItems.Count = 1 Then
                If ListView1.SelectedItems(0).Index > 0 Then
                    MoveUp_Btn.Enabled = True
                Else
                    MoveUp_Btn.Enabled = False
                End If
                If ListView1.SelectedItems(0).Index < ListView1.Items.Count - 1 Then
                    MoveDown_Btn.Enabled = True
                Else
                    MoveDown_Btn.Enabled = False
                End If
            Else
                MoveUp_Btn.Enabled = False
                MoveDown_Btn.Enabled = False
            End If
        Else
            Name_TB.Text = ""
            PrevItem = New Bookmark_Manager.Category
            ChgSelected(False)
        End If

        ' Name_TB.Text is set above before PrevItem is updated, so TextChanged compared the new
        ' text against the old selection and may have enabled Save; this resets it so a fresh
        ' selection starts with Save disabled.
        Save_Btn.Enabled = False
    End Sub

    Sub ChgSelected(ByVal Selected As Boolean)
        Delete_Btn.Enabled = Selected
        MoveUp_Btn.Enabled = Selected
        MoveDown_Btn.Enabled = Selected
    End Sub

    Private Sub Name_TB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Name_TB.TextChanged
        ' Save is offered only for non-empty text that differs from the selected name, and only
        ' while a category is selected.
        If Name_TB.Text = "" Or Name_TB.Text = PrevItem.Name Or PrevItem.Name = "" Then
            Save_Btn.Enabled = False
        Else
            Save_Btn.Enabled = True
        End If
    End Sub

    Private Sub Cancel_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Btn.Click
        Me.Close()
    End Sub

    Private Sub Add_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add_Btn.Click
        AddCat_Win.ShowDialog()
        LoadCats()
    End Sub

    Private Sub Save_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save_Btn.Click
        ' Passing the Text property ByRef writes the filtered name back into the box, so the check
        ' and the edit below use the cleaned text.
        NameFilter(Name_TB.Text)
        If FB_Win.BM_Mgr.CheckCatName(Name_TB.Text) Then
            MsgBox("A category with the name '" & Name_TB.Text & "' already exists." & vbCrLf & "Please choose another name.")
        Else
            Dim Cat As New Bookmark_Manager.Category()
            ' The edit keeps the selected category's manager Index and replaces only the name.
            Cat.Index = PrevItem.Index
            Cat.Name = Name_TB.Text

            FB_Win.BM_Mgr.EditCat(Cat)
            LoadCats()
        End If
    End Sub

    Private Sub Delete_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Delete_Btn.Click
        If ListView1.SelectedItems.Count = 0 Then
            Delete_Btn.Enabled = False
        Else
            Dim CatStr As String = ""
            Dim Ender As String = ""
            If ListView1.SelectedItems.Count = 1 Then
                CatStr = "the '" & ListView1.SelectedItems(0).Text & "' category"
                Ender = "y"
            Else
                CatStr = "the selected categories"
                Ender = "ies"
            End If
            If MsgBox("Are you sure you want to delete " & CatStr & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim DelBMs As Boolean = False
                If MsgBox("Do you want to delete the bookmarks in the categor" & Ender & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    DelBMs = True
                End If

                Dim ltvItem As ListViewItem
                ' Each selected row is deleted through its Tag's Index, with the same bookmark
                ' choice applied to all of them.
                For Each ltvItem In ListView1.SelectedItems
                    Dim Cat As Bookmark_Manager.Category = ltvItem.Tag
                    FB_Win.BM_Mgr.DelCat(Cat.Index, DelBMs)
                Next
            End If
            ' The reload also runs when the user answers No, which clears the selection.
            LoadCats()
        End If
    End Sub

    Private Sub MoveUp_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUp_Btn.Click
        If ListView1.SelectedItems.Count = 0 Then
            ChgSelected(False)
        Else
            Dim Cat As Bookmark_Manager.Category = ListView1.SelectedItems(0).Tag
            ' The row position is captured before LoadCats clears the list so the moved category
            ' can be reselected; e.g. moving row 3 up reselects row 2, while row 0 stays at 0.
            Dim Ind As Integer = ListView1.SelectedItems(0).Index
            FB_Win.BM_Mgr.MoveCatUp(Cat.Index)
            LoadCats()
            ListView1.Focus()
            If Ind > 0 Then
                ListView1.Items(Ind - 1).Selected = True
            Else
                ListView1.Items(Ind).Selected = True
            End If
        End If
    End Sub

    Private Sub MoveDown_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDown_Btn.Click
        If ListView1.SelectedItems.Count = 0 Then
            ChgSelected(False)
        Else
            Dim Cat As Bookmark_Manager.Category = ListView1.SelectedItems(0).Tag
            Dim Ind As Integer = ListView1.SelectedItems(0).Index
            FB_Win.BM_Mgr.MoveCatDown(Cat.Index)
            LoadCats()
            ListView1.Focus()
            ' Mirrors MoveUp: with 5 rows, row 2 is reselected at 3 and the last row stays put.
            If Ind < ListView1.Items.Count - 1 Then
                ListView1.Items(Ind + 1).Selected = True
            Else
                ListView1.Items(Ind).Selected = True
            End If
        End If
    End Sub
End Class
