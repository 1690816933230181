Imports Bookmark_Manager
Public Class ArcMgr_Win
    Private BMs As New List(Of BM_Item)
    Private Cats As New List(Of Category)
    Private CatLookup As New Dictionary(Of Integer, Integer)
    'A failed merge's error, for RunWorkerCompleted: a cancelled worker discards its Result
    Private MergeError As Error_Reporting.ErrorData

    Private Enum DoubleCheck
        Discard = 0
        Rename = 1
        Passed = 2
    End Enum

    Private Sub ArcMgr_Win_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = FB_Win.Icon
    End Sub

    Private Sub Merge_BW_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Merge_BW.DoWork
        Try
            Dim ArcLoc As String = e.Argument
            My.Computer.FileSystem.CreateDirectory(FB_Win.Data & "Temp\") 'SUB: Make tempoary directory incase it doesn't exist
            ' The archive is a plain copy of Bookmarks.XML (see Backup), so it goes into Temp\
            ' under that name, the folder the merge's BM_Manager is opened on.
            My.Computer.FileSystem.CopyFile(ArcLoc, FB_Win.Data & "Temp\Bookmarks.XML", True) 'SUB: Copy input bookmark database over to temp
            Merge()
        Catch ex As Exception
            e.Cancel = True
            Dim Data As New Error_Reporting.ErrorData
            Data.Ex = ex
            MergeError = Data
            Exit Sub
        End Try
    End Sub

    Private Sub Merge_BW_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Merge_BW.RunWorkerCompleted
        ' DoWork sets Cancel only in its catch, so Cancelled here means the merge failed.
        If e.Cancelled = False Then ' SUB: Process exited without error
            FB_Win.BM_Mgr.LoadDataSet(True) 'SUB: Repopulate datatable
            FB_Win.LoadCats(-2) 'SUB: Load categories
            ChgEnabled(True) 'SUB: Enable buttons

            FB_Win.NotifyMsg("Finished restoring bookmarks!", 5000)

            Me.Close()
        Else ' SUB: Process exited with error
            Dim ErrData As Error_Reporting.ErrorData = MergeError
            FB_Win.ErrLog(ErrData) 'SUB: Log error
            FB_Win.ErrMsg("Restore bookmarks failed: " & ErrData.Ex.Message)
        End If
    End Sub

    Public Sub ChgEnabled(ByVal Enabled As Boolean)
        GroupBox1.Enabled = Enabled
        GroupBox2.Enabled = Enabled
        PrevVer_Btn.Enabled = Enabled
    End Sub

    Public Sub Merge()
        Dim InDB_Mgr As New BM_Manager(FB_Win.Data & "Temp\", FB_Win.HomeDir & "ProgData\", FB_Win.RecentLeng, True)
        ' On a worker, FB_Win is that thread's own instance, which a pooled thread keeps from an
        ' earlier merge: its manager first reads the database as it is now.
        FB_Win.BM_Mgr.LoadDataSet()

        ' The lists and the category map are refilled on every merge so that name and target
        ' checks see the current database, and a second merge maps its own categories. Each
        ' bookmark added is put in the list too, so the archive's own repeats are caught.
        CatLookup.Clear()
        BMs.Clear()
        For Each Item As BM_Item In FB_Win.BM_Mgr.LoadCatItms(-1)
            BMs.Add(Item)
        Next

        Cats.Clear()
        For Each Cat As Category In FB_Win.BM_Mgr.LoadCats(False)
            Cats.Add(Cat)
        Next

        MergeCats(InDB_Mgr) 'SUB: Merge categories
        MergeBMs(InDB_Mgr) 'SUB: Merge bookmarks
    End Sub

    Private Sub MergeCats(ByVal InDB_Mgr As BM_Manager)
        For Each InDB_Cat As Category In InDB_Mgr.LoadCats(False)
            ' Categories are matched by name, ignoring case, only against the snapshot taken in
            ' Merge.
            Dim DB_CatIndex As Integer = CheckForCat(InDB_Cat.Name)
            ' The archive's index is read before AddCat. The value stored after AddCat is read
            ' again from the category, so the map goes from archive index to the index held
            ' locally.
            Dim InDB_CatIndex = InDB_Cat.Index
            If DB_CatIndex = -1 Then ' SUB: Category with same name doesn't exist
                FB_Win.BM_Mgr.AddCat(InDB_Cat)
                CatLookup.Add(InDB_CatIndex, InDB_Cat.Index)
            Else ' SUB: If a category with same name exists
                CatLookup.Add(InDB_CatIndex, DB_CatIndex)
            End If
        Next
    End Sub

    Private Sub MergeBMs(ByVal InDB_Mgr As BM_Manager)
        For Each Item As BM_Item In InDB_Mgr.LoadCatItms(-1)
            Select Case CheckForDouble(Item)
                Case DoubleCheck.Passed
                    FB_Win.BM_Mgr.AddBM(Item, False)
                    BMs.Add(Item)
                    ' A bookmark whose archive category has no mapping is still added, just
                    ' without a category.
                    If CatLookup.ContainsKey(Item.CatIndex) Then
                        FB_Win.BM_Mgr.AddtoCat(Item.Index, CatLookup(Item.CatIndex), False)
                    End If
                Case DoubleCheck.Rename
                    Rename(Item)
            End Select
        Next
        ' The database is saved once, after all entries are processed.
        FB_Win.BM_Mgr.SaveDB()
    End Sub

    Public Sub Rename(ByVal Item As BM_Item)
        Try
            ' Suffixes start at 2 and count up until no existing name matches, e.g. "Docs" becomes
            ' "Docs (2)", or "Docs (3)" if that is taken too.
            Dim n As UInt32 = 2
            Do While True
                If CheckForDouble(Item.Name & " (" & n & ")") = DoubleCheck.Passed Then ' SUB: This name has double check passed
                    Item.Name = Item.Name & " (" & n & ")"
                    FB_Win.BM_Mgr.AddBM(Item, True)
                    BMs.Add(Item)

                    If CatLookup.ContainsKey(Item.CatIndex) Then
                        FB_Win.BM_Mgr.AddtoCat(Item.Index, CatLookup(Item.CatIndex), True)
                    End If

                    Return
                End If
                n += 1
            Loop
        Catch
        End Try
    End Sub

    Private Function CheckForDouble(ByVal Item As BM_Item) As DoubleCheck
        ' Incoming entries whose target file or folder is not found on disk are dropped before
        ' any name or target comparison.
        If Not FB_Win.ExistCheck(Item.TargetLoc) Then Return DoubleCheck.Discard

        Dim UpperName As String = Item.Name.ToUpper
        Dim UpperTargetLoc As String = Item.TargetLoc.ToUpper

        ' A target shared with any existing bookmark discards the entry, even when an earlier one
        ' shares its name; a shared name alone renames it. Both comparisons ignore case.
        Dim Result As DoubleCheck = DoubleCheck.Passed
        For Each BM As BM_Item In BMs
            If BM.TargetLoc.ToUpper = UpperTargetLoc Then Return DoubleCheck.Discard
            If BM.Name.ToUpper = UpperName Then Result = DoubleCheck.Rename
        Next
        Return Result
    End Function

    Private Function CheckForDouble(ByVal Name As String) As DoubleCheck
        Name = Name.ToUpper

        For Each BM As BM_Item In BMs
            If BM.Name.ToUpper = Name Then Return DoubleCheck.Rename
        Next
        Return DoubleCheck.Passed
    End Function

    Private Function CheckForCat(ByVal Name As String) As Integer
        Name = Name.ToUpper

        For Each Cat As Category In Cats
            If Cat.Name.ToUpper = Name Then Return Cat.Index
        Next
        Return -1
    End Function

    Private Sub Restore_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Restore_Btn.Click
        ' A second restore is ignored while the worker is still running.
        If Merge_BW.IsBusy Then Exit Sub 'You are trying to restore bookmarks while it already is
        If Not (GetExt(RestoreLoc_TB.Text).ToUpper = ".FBARC" Or IO.File.Exists(RestoreLoc_TB.Text)) Then MsgBox("Invalid archive: Only use Folder Bookmark Archives (.FBArc)!") : Exit Sub

        If IO.File.Exists(RestoreLoc_TB.Text) Then
            Merge_BW.RunWorkerAsync(RestoreLoc_TB.Text)
        End If
    End Sub

    Private Sub Backup_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Backup_Btn.Click
        Backup(BackupLoc_TB.Text)
    End Sub
    Public Sub Backup(ByVal Loc As String)
        If IO.File.Exists(FB_Win.Data & "Bookmarks.XML") Then  'SUB: Copy bookmark database over (make archive)
            My.Computer.FileSystem.CopyFile(FB_Win.Data & "Bookmarks.XML", Loc, True)

            FB_Win.NotifyMsg("Archive created!", 5000)

            Me.Close()
        Else
            MsgBox("Can't find the bookmark database!")
        End If
    End Sub

    Private Sub BackupLoc_TB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupLoc_TB.TextChanged
        ' Backup needs a chosen output path.
        If BackupLoc_TB.Text = "" Then
            Backup_Btn.Enabled = False
        Else
            Backup_Btn.Enabled = True
        End If
    End Sub

    Private Sub ChooseB_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseB_Btn.Click
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        If SaveFileDialog1.FileName <> "" Then BackupLoc_TB.Text = SaveFileDialog1.FileName
    End Sub

    Private Sub ChooseR_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseR_Btn.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        RestoreLoc_TB.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub RestoreLoc_TB_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles RestoreLoc_TB.DragEnter
        ' Only files can be dropped.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Link
    End Sub

    Private Sub RestoreLoc_TB_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles RestoreLoc_TB.DragDrop
        Dim PassedLoc As String
        ' Only the first of several dropped files is used.
        PassedLoc = CType(e.Data.GetData(DataFormats.FileDrop), Array).GetValue(0).ToString

        If GetExt(PassedLoc).ToUpper = ".FBARC" Then
            RestoreLoc_TB.Text = PassedLoc
        Else
            MsgBox("Only use Folder Bookmark Archives (.FBArc)!")
        End If

    End Sub

    Private Sub RestoreLoc_TB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreLoc_TB.TextChanged
        ' Restore is enabled only for an existing file with the .FBArc extension.
        If RestoreLoc_TB.Text <> "" Then
            If IO.File.Exists(RestoreLoc_TB.Text) Then
                If GetExt(RestoreLoc_TB.Text).ToUpper = ".FBARC" Then
                    Restore_Btn.Enabled = True
                    Exit Sub
                End If
            End If
        End If
        Restore_Btn.Enabled = False
    End Sub

    Private Sub PrevVer_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevVer_Btn.Click
        ArcPrev_Win.ShowDialog()
    End Sub

End Class
