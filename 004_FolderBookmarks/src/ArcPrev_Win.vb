' Restores bookmarks from an old .fba archive chosen through a dialog, by drag and drop, or typed
' into the text box. Restore runs a background worker that converts the archive into a new
' bookmark database in the Temp data folder and then calls ArcMgr_Win.Merge. While the worker
' runs, the whole form stays disabled. On success the main window reloads its data and this form
' closes; a failure sets Cancel and passes the error through RestoreError.
Imports Bookmark_Manager

Public Class ArcPrev_Win
    'A failed restore's error, for RunWorkerCompleted: a cancelled worker discards its Result
    Private RestoreError As Error_Reporting.ErrorData

#Region "Load n Select"
    Private Sub ArcPrev_Win_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Icon = FB_Win.Icon
    End Sub

    Private Sub Choose_Btn_Click(sender As System.Object, e As System.EventArgs) Handles Choose_Btn.Click
        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            ArcLoc_TB.Text = OpenFileDialog1.FileName
        End If
    End Sub
#End Region

#Region "Restore"
    Private Sub Restore_Btn_Click(sender As System.Object, e As System.EventArgs) Handles Restore_Btn.Click
        ' Repeated clicks are ignored while a restore is still running.
        If Restore_BW.IsBusy Then Exit Sub
        ' Only an existing file with the .fba extension is accepted; the extension is compared in
        ' upper case, so ".Fba" also passes.
        If Not (GetExt(ArcLoc_TB.Text).ToUpper = ".FBA" And IO.File.Exists(ArcLoc_TB.Text)) Then
            MsgBox("Invalid archive: Only use the old Folder Bookmark Archives (.fba)!")
            Exit Sub
        End If
        ' Disabling the form blocks every input until RunWorkerCompleted enables it again.
        Enabled = False
        Restore_BW.RunWorkerAsync(ArcLoc_TB.Text)
    End Sub

    Private Sub Restore_BW_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles Restore_BW.DoWork
        Try
            Dim arc As String = e.Argument
            Dim TempDB As String = FB_Win.Data & "Temp\Bookmarks.XML"
            ' Removes any Bookmarks.XML left in the Temp folder before a new database is built
            ' there.
            If IO.File.Exists(TempDB) Then
                My.Computer.FileSystem.DeleteFile(TempDB)
            End If
            My.Computer.FileSystem.CreateDirectory(FB_Win.Data & "Temp\")
            Dim ArcDB_Mgr As New BM_Manager(FB_Win.Data & "Temp\", FB_Win.HomeDir & "ProgData\", FB_Win.RecentLeng, False)
            Convert(arc, TempDB, ArcDB_Mgr)
            ' Merge runs only after Convert has saved the temporary database.
            ArcMgr_Win.Merge()
        Catch ex As Exception
            ' Failure is signalled through Cancel, and the error travels in RestoreError to
            ' RunWorkerCompleted.
            e.Cancel = True
            Dim ED As New Error_Reporting.ErrorData
            ED.Ex = ex
            RestoreError = ED
        End Try
    End Sub

    Private Sub Restore_BW_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Restore_BW.RunWorkerCompleted
        Enabled = True
        If Not e.Cancelled Then
            FB_Win.BM_Mgr.LoadDataSet(True)
            FB_Win.LoadCats(-2)
            FB_Win.NotifyMsg("Finished restoring bookmarks!", 5000)
            Me.Close()
        Else
            ' RestoreError was set in DoWork's Catch just before the cancel.
            Dim ErrData As Error_Reporting.ErrorData = RestoreError
            FB_Win.ErrLog(ErrData)
            FB_Win.ErrMsg("Restore bookmarks failed: " + ErrData.Ex.Message)
        End If
    End Sub

    ''' <summary>
    ''' Reads the archive line by line, adding categories and bookmarks to BM_Mgr, and saves once at
    ''' the end. A missing input file returns without saving anything.
    ''' </summary>
    Public Sub Convert(ByVal InFile As String, ByVal OutFile As String, ByVal BM_Mgr As BM_Manager)
        If Not IO.File.Exists(InFile) Then
            Exit Sub
        End If
        Dim r As IO.StreamReader = New IO.StreamReader(InFile)
        Dim line As String = ""
        Dim Dir As String = ""
        Dim BM As String = ""

        ' A bookmark that comes before any directory line goes to this placeholder, which is never
        ' passed to AddCat.
        Dim CurrentCat As New Bookmark_Manager.Category
        ' Closed in Finally, so a failed line or save doesn't leave the archive open.
        Try
            While Not r.EndOfStream
                line = r.ReadLine
                If line.Contains(">>DIR>>") Then
                    ' The marker is assumed to start the line: for ">>DIR>>Work", removing the
                    ' first 7 characters leaves the category name "Work".
                    Dir = line.Remove(0, 7)
                    Dim Cat As New Bookmark_Manager.Category
                    Cat.Name = Dir
                    BM_Mgr.AddCat(Cat)
                    CurrentCat = Cat
                ElseIf line.Contains(">>BM>>") Then
                    BM = line.Remove(0, 6)
                    Dim NewBM As New BM_Item
                    NewBM.Name = Common_Ops.GetFileName(BM, ".txt")
                    ' The line after a bookmark line holds its target; reading it here stops the
                    ' loop from parsing it as a marker.
                    NewBM.TargetLoc = r.ReadLine
                    BM_Mgr.AddBM(NewBM, False)
                    ' Each bookmark is placed in the most recently read category.
                    BM_Mgr.AddtoCat(NewBM.Index, CurrentCat.Index, False)
                End If
            End While
            BM_Mgr.SaveDB()
        Finally
            r.Close()
            r.Dispose()
        End Try
    End Sub
#End Region

#Region "Drag n Drop"
    Private Sub ArcLoc_TB_DragEnter(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles ArcLoc_TB.DragEnter
        ' Only files can be dropped.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Link
    End Sub

    Private Sub ArcLoc_TB_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles ArcLoc_TB.DragDrop
        ' When several files are dropped, only the first is used.
        Dim FN As String = CType(e.Data.GetData(DataFormats.FileDrop), Array).GetValue(0).ToString
        If Common_Ops.GetExt(FN).ToUpper = ".FBA" Then
            ArcLoc_TB.Text = FN
        Else
            MsgBox("Only use the old Folder Bookmark Archives (.fba)!")
        End If
    End Sub
#End Region

    Private Sub ArcLoc_TB_TextChanged(sender As System.Object, e As System.EventArgs) Handles ArcLoc_TB.TextChanged
        ' The button follows whether the text names an existing file; the extension is checked
        ' only on click.
        If IO.File.Exists(ArcLoc_TB.Text) Then
            Restore_Btn.Enabled = True
        Else
            Restore_Btn.Enabled = False
        End If
    End Sub

End Class
