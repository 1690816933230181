Imports Xunit
Imports Folder_Bookmarks.My

''' <summary>
''' The older version's screens, which keep each bookmark as a .txt file holding its target in a
''' folder per category under Data\Categories\, the store the Mini-Menu reads.
''' </summary>
Public Class OlderScreensTests
    Private ReadOnly Work As String = NewDir("old")
    ''' <summary>
    ''' The main window is started for each test; the import test reads its BM_Mgr.
    ''' </summary>
    Private ReadOnly FB As Folder_Bookmarks.FB_Win = StartFB()
    Private ReadOnly Cats As String = DataDir & "Categories/"

    Private Sub Bookmark(ByVal Cat As String, ByVal Name As String, ByVal Target As String)
        IO.Directory.CreateDirectory(Cats & Cat)
        IO.File.WriteAllText(Cats & Cat & "/" & Name & ".txt", Target)
    End Sub

    Private Function Bookmarks() As String()
        ' Every bookmark file under Categories as "Cat/Name.txt=target", sorted, so a test can
        ' compare the whole store in one assertion.
        Return IO.Directory.GetFiles(Cats, "*.txt", IO.SearchOption.AllDirectories).Select(Function(File) File.Substring(Cats.Length) & "=" & IO.File.ReadAllText(File)).OrderBy(Function(BM) BM).ToArray
    End Function

    ''' <summary>
    ''' Writes an .fba of the categories given as "Cat/Name=Target", with Arc_Win's Compress.
    ''' </summary>
    Private Function Compress(ByVal ParamArray BMs() As String) As String
        ' Clearing the store first means the archive holds only the bookmarks given.
        If IO.Directory.Exists(Cats) Then IO.Directory.Delete(Cats, True)
        For Each BM In BMs
            ' For "Work/Shell=/bin/sh", splitting on "/" gives the category Work, splitting on "/"
            ' and "=" gives the name Shell as the second piece, and splitting on "=" gives the
            ' target /bin/sh.
            Bookmark(BM.Split("/"c)(0), BM.Split("/"c, "="c)(1), BM.Split("="c)(1))
        Next
        ' Arc_Win packs the whole Categories store into the path typed in CA_TB.
        Dim Arc As Folder_Bookmarks.Arc_Win = MyProject.Forms.Arc_Win
        Arc.Show()
        Arc.CA_TB.Text = Work & "Old.fba"
        Arc.CArc_Btn.PerformClick()
        Arc.Close()
        Return Work & "Old.fba"
    End Function

    <Fact>
    Sub EachScreenOpens()
        IO.Directory.CreateDirectory(Cats)
        For Each Win As Form In {MyProject.Forms.Arc_Win, MyProject.Forms.Del_Win, MyProject.Forms.DelCat_Win}
            Win.Show()
            Assert.True(Win.Visible)
            Win.Close()
        Next
    End Sub

    <Fact>
    Sub CompressedArchiveIsImportedIntoTheDatabase()
        IO.Directory.CreateDirectory(Work & "Docs")
        Dim Arc As String = Compress("Work/Shell=/bin/sh", "Work/Docs=" & Work & "Docs", "Misc/List=/bin/ls")
        ' The preview window restores the archive into the database and closes itself, so the test
        ' waits for it to be disposed.
        Dim Prev As Folder_Bookmarks.ArcPrev_Win = MyProject.Forms.ArcPrev_Win
        Prev.Show()
        Prev.ArcLoc_TB.Text = Arc
        Prev.Restore_Btn.PerformClick()
        WaitFor(Function() Prev.IsDisposed)
        ' The test then waits for the manager's load before listing what was imported.
        WaitLoaded(FB.BM_Mgr)
        ' Each category is joined with its own bookmarks, giving lines in the same
        ' "Cat/Name=Target" form as the archive input.
        Dim Imported = From Cat In FB.BM_Mgr.LoadCats(False), BM In FB.BM_Mgr.LoadCatItms(Cat.Index) Select Cat.Name & "/" & BM.Name & "=" & BM.TargetLoc
        Assert.Equal({"Misc/List=/bin/ls", "Work/Docs=" & Work & "Docs", "Work/Shell=/bin/sh"}, Imported.OrderBy(Function(BM) BM))
    End Sub

    ''' <summary>
    ''' Restores the archive over Work/Shell=/bin/old and Work/Keep=/bin/true with the given options.
    ''' </summary>
    Private Function Restore(ByVal Arc As String, ByVal Clear As Boolean, ByVal Replace As Boolean) As String()
        ' Every restore starts from the same two bookmarks, so each combination of options is
        ' compared with the same existing store.
        If IO.Directory.Exists(Cats) Then IO.Directory.Delete(Cats, True)
        Bookmark("Work", "Shell", "/bin/old")
        Bookmark("Work", "Keep", "/bin/true")
        Dim Win As Folder_Bookmarks.Arc_Win = MyProject.Forms.Arc_Win
        Win.Show()
        Win.RA_TB.Text = Arc
        Win.Clear_CB.Checked = Clear
        Win.Del_CB.Checked = Replace
        Win.RArc_Btn.PerformClick()
        Win.RArc_Btn.PerformClick()
        WaitFor(Function() Win.IsDisposed)
        Return Bookmarks()
    End Function

    <Fact>
    Sub ArchiveIsRestoredIntoTheCategoryFolders()
        Dim Arc As String = Compress("Work/Shell=/bin/sh", "Work/Missing=/no/such/file", "Misc/List=/bin/ls")
        ' With neither option set, the existing Shell keeps /bin/old and List is added. Missing,
        ' whose target does not exist, is not restored under any of the options.
        Assert.Equal({"Misc/List.txt=/bin/ls", "Work/Keep.txt=/bin/true", "Work/Shell.txt=/bin/old"}, Restore(Arc, False, False))
        ' With Replace set, the archive's Shell overwrites /bin/old.
        Assert.Equal({"Misc/List.txt=/bin/ls", "Work/Keep.txt=/bin/true", "Work/Shell.txt=/bin/sh"}, Restore(Arc, False, True))
        ' With Clear set, the old store is emptied first, so Keep is gone.
        Assert.Equal({"Misc/List.txt=/bin/ls", "Work/Shell.txt=/bin/sh"}, Restore(Arc, True, False))
    End Sub

    <Fact>
    Sub ExtractedBookmarkFilesKeepTheirLines()
        ' A target followed by a second line checks that extraction keeps the whole text, line
        ' break included.
        Dim Text As String = "/bin/sh" & Environment.NewLine & "second line"
        Dim Arc As Folder_Bookmarks.Arc_Win = MyProject.Forms.Arc_Win
        Assert.True(Arc.Decompress(Compress("Work/Notes=" & Text)))
        Assert.Equal(Text, IO.File.ReadAllText(DataDir & "Arc/Work/Notes.txt"))
    End Sub

    <Fact>
    Sub ViewArcListsTheArchive()
        Dim Fba As String = Compress("Work/Shell=/bin/sh", "Work/List=/bin/ls", "Misc/True=/bin/true")
        Dim Arc As Folder_Bookmarks.Arc_Win = MyProject.Forms.Arc_Win
        Arc.Show()
        Arc.RA_TB.Text = Fba
        ' The archive view is opened after RA_TB is filled, since that is where it takes the
        ' archive's path from.
        Dim View As Folder_Bookmarks.ViewArc_Win = MyProject.Forms.ViewArc_Win
        View.Show()
        Dim Listed = From Cat As TreeNode In View.Arc_TV.Nodes, BM As TreeNode In Cat.Nodes Select Cat.Text & "/" & BM.Text
        Assert.Equal({"Misc/True", "Work/List", "Work/Shell"}, Listed.OrderBy(Function(BM) BM))
        View.Close()
        Arc.Close()
    End Sub

    <Fact>
    Sub DelWinAndDelCatWinDeleteABookmarkAndACategory()
        Bookmark("Work", "Shell", "/bin/sh")
        Bookmark("Work", "List", "/bin/ls")
        Bookmark("Misc", "True", "/bin/true")
        Dim Del As Folder_Bookmarks.Del_Win = MyProject.Forms.Del_Win
        Del.Show()
        Del.ComboBox1.SelectedItem = "Work"
        ' Choosing a category fills the list with its bookmark names, sorted.
        Assert.Equal({"List", "Shell"}, Del.ListBox1.Items.Cast(Of String))
        Del.ListBox1.SelectedItem = "Shell"
        ' "Yes" answers the confirmation box shown before the delete.
        Using Boxes As New MsgBoxes("Yes")
            Del.Del_Btn.PerformClick()
        End Using
        Dim DelCat As Folder_Bookmarks.DelCat_Win = MyProject.Forms.DelCat_Win
        DelCat.Show()
        DelCat.ComboBox1.SelectedItem = "Misc"
        Using Boxes As New MsgBoxes("Yes")
            DelCat.Delete_btn.PerformClick()
        End Using
        ' Deleting Shell from Work and the whole Misc category leaves only List.
        Assert.Equal({"Work/List.txt=/bin/ls"}, Bookmarks())
    End Sub
End Class
