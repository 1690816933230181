Imports Xunit
Imports Bookmark_Manager
Imports Folder_Bookmarks.My

''' <summary>
''' The Archive Manager's backup and restore of Bookmarks.XML (.FBArc).
''' </summary>
Public Class ArchiveTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with an emptied work folder
    ''' that ends in a separator.
    ''' </summary>
    Private ReadOnly Work As String = NewDir("arc")

    ''' <summary>
    ''' Makes a real folder so the bookmark target exists, and returns its path without a trailing
    ''' separator, as the asserts spell it.
    ''' </summary>
    Private Function Folder(ByVal Name As String) As String
        IO.Directory.CreateDirectory(Work & Name)
        Return Work & Name
    End Function

    ''' <summary>
    ''' Adds bookmarks given as name and target pairs, the first ones into category Cat.
    ''' </summary>
    Private Sub AddBMs(ByVal Mgr As BM_Manager, ByVal Cat As String, ByVal ParamArray NameTargets() As String)
        ' Category.Index is read after AddCat, so the category has to be added before any bookmark
        ' is put into it.
        Dim Category As New Category With {.Name = Cat}
        Mgr.AddCat(Category)
        ' Step 2 walks name and target pairs: ("Shell", "/bin/sh", "Docs", path) gives i = 0 and i
        ' = 2, and an odd count would index past the end.
        For i As Integer = 0 To NameTargets.Length - 1 Step 2
            Dim BM As New BM_Item With {.Name = NameTargets(i), .TargetLoc = NameTargets(i + 1)}
            Mgr.AddBM(BM)
            Mgr.AddtoCat(BM.Index, Category.Index)
        Next
    End Sub

    ''' <summary>
    ''' An archive as Backup writes it: a copy of a Bookmarks.XML.
    ''' </summary>
    Private Function Archive(ByVal Cat As String, ByVal ParamArray NameTargets() As String) As String
        ' A second manager on its own fresh folder builds the archive, so the window's database is
        ' untouched until the restore.
        Dim Dir As String = NewDir("arc-source")
        AddBMs(New BM_Manager(Dir, Dir, 10), Cat, NameTargets)
        ' Overwrite is needed because Archive can run twice in one test and In.FBArc is always the
        ' same path.
        IO.File.Copy(Dir & "Bookmarks.XML", Work & "In.FBArc", True)
        Return Work & "In.FBArc"
    End Function

    Private Sub Restore(ByVal FB As Folder_Bookmarks.FB_Win, ByVal Arc As String)
        ' The restore is driven through the window's default instance, the one the program itself
        ' shows.
        Dim Mgr As Folder_Bookmarks.ArcMgr_Win = MyProject.Forms.ArcMgr_Win
        Mgr.Show()
        Mgr.RestoreLoc_TB.Text = Arc
        Mgr.Restore_Btn.PerformClick()
        ' WaitFor pumps messages until the window has been disposed, and WaitLoaded then lets the
        ' main window's bookmark reload come back.
        WaitFor(Function() Mgr.IsDisposed)
        WaitLoaded(FB.BM_Mgr)
    End Sub

    Private Function AllBMs(ByVal FB As Folder_Bookmarks.FB_Win) As String()
        ' Index -1 is All, so this lists every bookmark as "Name=Target", in the manager's order,
        ' which the asserts compare too.
        Return FB.BM_Mgr.LoadCatItms(-1).Select(Function(BM) BM.Name & "=" & BM.TargetLoc).ToArray
    End Function

    <Fact>
    Sub BackupIsRestored()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        AddBMs(FB.BM_Mgr, "Tools", "Shell", "/bin/sh", "Docs", Folder("Docs"))
        Dim Mgr As Folder_Bookmarks.ArcMgr_Win = MyProject.Forms.ArcMgr_Win
        Mgr.Show()
        Mgr.Backup(Work & "Out.FBArc")
        Assert.True(Mgr.IsDisposed)

        ' LoadCats(False) yields only user categories; Single throws unless Tools is the only one.
        FB.BM_Mgr.DelCat(FB.BM_Mgr.LoadCats(False).Single.Index, True)
        Restore(FB, Work & "Out.FBArc")
        Assert.Equal({"Shell=/bin/sh", "Docs=" & Work & "Docs"}, AllBMs(FB))
        ' Selecting by text fires LoadBMs, which runs on the manager's worker, hence the wait; the
        ' names are sorted because their shown order is not under test.
        FB.Cat_LB.SelectedItem = "Tools"
        WaitLoaded(FB.BM_Mgr)
        Assert.Equal({"Docs", "Shell"}, Names(FB.BM_LV).OrderBy(Function(Name) Name))
    End Sub

    <Fact>
    Sub RestoreDiscardsTakenTargetsAndRenamesTakenNames()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        AddBMs(FB.BM_Mgr, "Here", "Docs", Folder("A"), "Other", Folder("B"))
        ' Here holds Docs→A and Other→B; the archive holds Docs→B and Other→C. Its Docs is dropped
        ' because B is already a target, and its Other is kept as "Other (2)" because the name is
        ' taken.
        Restore(FB, Archive("There", "Docs", Folder("B"), "Other", Folder("C")))
        Assert.Equal({"Docs=" & Work & "A", "Other=" & Work & "B", "Other (2)=" & Work & "C"}, AllBMs(FB))
    End Sub

    ''' <summary>
    ''' Restores Arc in a restore window and returns the message it shows.
    ''' </summary>
    Private Function FailedRestore(ByVal Win As Form, ByVal Path As TextBox, ByVal Restore As Button, ByVal Arc As String) As String
        Win.Show()
        Path.Text = Arc
        ' MsgBoxes must exist before the click, since its timer answers the box from inside the
        ' box's modal loop.
        Using Boxes As New MsgBoxes()
            Restore.PerformClick()
            WaitFor(Function() Boxes.Shown.Count > 0)
            Win.Close()
            ' Single also checks that exactly one message was shown.
            Return Boxes.Shown.Single
        End Using
    End Function

    <Fact>
    Sub FailedRestoresAreReported()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        ' A category without a name, and an old archive's bookmark file without its .txt name
        IO.File.WriteAllText(Work & "Bad.FBArc", "<Bookmarks><Cat_Data><ID>0</ID><Order>0</Order></Cat_Data></Bookmarks>")
        IO.File.WriteAllText(Work & "Bad.fba", ">>DIR>>Work" & vbLf & ">>BM>>ab" & vbLf & "/bin/sh" & vbLf)
        Dim Mgr As Folder_Bookmarks.ArcMgr_Win = MyProject.Forms.ArcMgr_Win
        ' The Archive Manager restores .FBArc files and ArcPrev_Win the older .fba text format;
        ' both must report the failure in the same words.
        Assert.StartsWith("Restore bookmarks failed: ", FailedRestore(Mgr, Mgr.RestoreLoc_TB, Mgr.Restore_Btn, Work & "Bad.FBArc"))
        Dim Prev As Folder_Bookmarks.ArcPrev_Win = MyProject.Forms.ArcPrev_Win
        Assert.StartsWith("Restore bookmarks failed: ", FailedRestore(Prev, Prev.ArcLoc_TB, Prev.Restore_Btn, Work & "Bad.fba"))
    End Sub

    <Fact>
    Sub TwoRestoresInARowBothMerge()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        Dim Mgr As Folder_Bookmarks.ArcMgr_Win = MyProject.Forms.ArcMgr_Win
        ' A new home has no Temp folder, and the copy below needs one.
        IO.Directory.CreateDirectory(FB.Data & "Temp")
        IO.File.Copy(Archive("Cat", "Shell", "/bin/sh"), FB.Data & "Temp/Bookmarks.XML", True)
        ' Merge is called directly on the Bookmarks.XML placed in Data/Temp, once for each
        ' archive.
        Mgr.Merge()
        IO.File.Copy(Archive("Cat", "List", "/bin/ls"), FB.Data & "Temp/Bookmarks.XML", True)
        Mgr.Merge()
        ' Both archives name their category "Cat"; Single proves the second merge joined the first
        ' one's category instead of adding another.
        Dim Cat As Integer = FB.BM_Mgr.LoadCats(False).Single.Index
        Assert.Equal({"Shell", "List"}, FB.BM_Mgr.LoadCatItms(Cat).Select(Function(BM) BM.Name))
    End Sub
End Class
