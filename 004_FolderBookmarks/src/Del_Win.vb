' Deletes one bookmark. The combo box lists the category folders, and choosing one fills the list
' box with that folder's bookmark names. Choosing a bookmark enables Delete. After confirmation
' the matching .txt file is removed, the main window is notified and its categories are reloaded,
' and the dialog closes. Errors are shown and logged through FB_Win.
Imports System.IO
Public Class Del_Win
#Region "Declarations"
    Dim MD As String = FB_Win.MD
    Dim Data As String = FB_Win.Data
    Dim Categories As String = FB_Win.Categories
#End Region 'Declarations


    Private Sub Del_Win_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Delete stays disabled until a bookmark is picked in the list.
        Del_Btn.Enabled = False
        Try
            ComboBox1.Items.Clear()
            For Each cat In My.Computer.FileSystem.GetDirectories(Categories, FileIO.SearchOption.SearchTopLevelOnly)
                ComboBox1.Items.Add(My.Computer.FileSystem.GetName(cat))
            Next
            ComboBox1.Sorted = True
        Catch ex As Exception
            FB_Win.ErrMsg("Load Categories failed")
            FB_Win.ErrLog(ex)
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Not ComboBox1.Text = "" Then
            If Directory.Exists(Categories & ComboBox1.Text) Then
                Try
                    ListBox1.Items.Clear()
                    ' The pattern *.txt* matches files whose extension begins with .txt. Each file
                    ' name is passed with ".txt" to GetFileName to build the entry that is shown.
                    For Each bmark In My.Computer.FileSystem.GetFiles(Categories & ComboBox1.Text, FileIO.SearchOption.SearchTopLevelOnly, "*.txt*")
                        ListBox1.Items.Add(GetFileName(My.Computer.FileSystem.GetName(bmark), ".txt"))
                    Next
                    ListBox1.Sorted = True
                    ' Switching categories empties the list, so Delete must wait for a new
                    ' bookmark to be selected.
                    Del_Btn.Enabled = False
                Catch ex As Exception
                    FB_Win.ErrMsg("Load Bookmarks failed")
                    FB_Win.ErrLog(ex)
                End Try

            Else
                ' Reached when a typed category name has no matching folder.
                MsgBox("Enter a valid category")
            End If
        End If
    End Sub

    Private Sub Del_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Del_Btn.Click
        Try
            If MsgBox("Do you want to delete '" & ListBox1.SelectedItem & "' bookmark?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' The path is rebuilt from the combo text and the selected name plus .txt. For
                ' example, category Work and bookmark Docs give Categories & "Work\Docs.txt". If
                ' that file is missing, nothing happens and the dialog stays open.
                If File.Exists(Categories & ComboBox1.Text & "\" & ListBox1.SelectedItem & ".txt") Then
                    My.Computer.FileSystem.DeleteFile(Categories & ComboBox1.Text & "\" & ListBox1.SelectedItem & ".txt")
                    FB_Win.NotifyMsg("'" & ListBox1.SelectedItem & "' bookmark deleted")
                    FB_Win.LoadCats(-2)  'Update Cat ListBox
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            FB_Win.ErrMsg("Delete failed")
            FB_Win.ErrLog(ex)
        End Try
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' SelectedItem is Nothing when the selection is cleared, and VB treats Nothing = "" as
        ' True, so Delete is disabled then.
        If Not ListBox1.SelectedItem = "" Then
            Del_Btn.Enabled = True
        Else
            Del_Btn.Enabled = False
        End If
    End Sub

    Private Sub Cancel_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Btn.Click
        Me.Close()
    End Sub
End Class
