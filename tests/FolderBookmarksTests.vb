Imports System.Reflection
Imports Xunit
Imports Bookmark_Manager
Imports Folder_Bookmarks.My

''' <summary>
''' Folder Bookmarks' main window and the windows it opens, through their default instances as the
''' program joins them, on a new home.
''' </summary>
Public Class FolderBookmarksTests
    ''' <summary>
    ''' A fresh work folder for each test's targets and pictures.
    ''' </summary>
    Private ReadOnly Work As String = NewDir("fb")

    ''' <summary>
    ''' Hands paths to a window's drop handler, as dropping files on it does.
    ''' </summary>
    Friend Shared Sub Drop(ByVal Win As Form, ByVal Handler As String, ByVal ParamArray Paths() As String)
        ' The handler is private, so it is found by name and invoked with the window as sender; a
        ' renamed handler makes GetMethod return Nothing and Invoke throw.
        Dim Args As New DragEventArgs(New DataObject(DataFormats.FileDrop, Paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        Win.GetType.GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Win, {Win, Args})
    End Sub

    Private Function Picture(ByVal Name As String, ByVal Col As Color) As String
        ' A 16×16 bitmap of one colour, usable both as a bookmark target and as a custom icon.
        Dim Bmp As New Bitmap(16, 16)
        Graphics.FromImage(Bmp).Clear(Col)
        Bmp.Save(Work & Name)
        Return Work & Name
    End Function

    Private Sub Pick(ByVal LV As ListView, ByVal ParamArray Names() As String)
        For Each Item As ListViewItem In LV.Items
            ' Leaves selected exactly the named items; all others are deselected.
            Item.Selected = Names.Contains(Item.Text)
        Next
    End Sub

    Private Sub ShowCat(ByVal FB As Folder_Bookmarks.FB_Win, ByVal Cat As String)
        ' Selecting by text fires SelectedIndexChanged, which starts LoadBMs on the manager's
        ' worker.
        FB.Cat_LB.SelectedItem = Cat
        WaitLoaded(FB.BM_Mgr)
    End Sub

    <Fact>
    Sub WindowOpensWithAllAndRecent()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        Assert.Equal({"All", "Recent"}, FB.Cat_LB.Items.Cast(Of String))
        ' LoadCats(-1) finds no category with that index and selects list entry 0, All, for which
        ' GetCat gives "".
        Assert.Equal("", FB.GetCat())
        Assert.True(IO.File.Exists(DataDir & "Bookmarks.XML"))
    End Sub

    <Fact>
    Sub BookmarksAreAddedOpenedDeletedAndKeptAfterARestart()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        ' With AutoIcon on, dropping a picture as the target ticks the custom icon box, as the
        ' second add asserts.
        MySettings.Default.AutoIcon = True
        IO.Directory.CreateDirectory(Work & "Docs")

        Dim Add As Folder_Bookmarks.Add_Win = MyProject.Forms.Add_Win
        Add.Show()
        ' A new category name typed here becomes the selected category once the bookmark is added.
        Add.ComboBox1.Text = "Tools"
        Add.Folder_RB.Checked = True
        Drop(Add, "Target_TB_DragDrop", Work & "Docs")
        Add.UseCustIcon_CB.Checked = True
        Add.ImageFile_TB.Text = Picture("Icon.png", Color.Blue)
        Add.RefreshImage()
        Add.Add_Btn.PerformClick()
        WaitLoaded(FB.BM_Mgr)
        Assert.Equal("Tools", FB.GetCat())

        Add = MyProject.Forms.Add_Win
        Add.Show()
        Drop(Add, "Target_TB_DragDrop", Picture("Photo.png", Color.Red))
        Assert.True(Add.UseCustIcon_CB.Checked)
        Add.Add_Btn.PerformClick()
        WaitLoaded(FB.BM_Mgr)
        Assert.Equal({"Docs", "Photo"}, Names(FB.BM_LV))
        ' With icons shown, the two custom icons sit in image list slots 2 and 3; slot 1 is the
        ' folder graphic used when icons are off.
        Assert.Equal({2, 3}, FB.BM_LV.Items.Cast(Of ListViewItem).Select(Function(Item) Item.ImageIndex))
        Assert.True(IO.File.Exists(DataDir & "0.png") And IO.File.Exists(DataDir & "1.png"))

        Pick(FB.BM_LV, "Docs", "Photo")
        FB.OpenBMs()
        ' Starting the targets throws here; OpenBMs logs each failure instead of throwing, and
        ' UpdateRecent has already run, so both still reach Recent.
        Assert.Contains("Exception", IO.File.ReadAllText(DataDir & "Error_log.txt"))
        ShowCat(FB, "Recent")
        Assert.Equal({"Docs", "Photo"}, Names(FB.BM_LV).OrderBy(Function(Name) Name))

        Pick(FB.BM_LV, "Docs")
        FB.DelBMs()
        WaitLoaded(FB.BM_Mgr)
        Assert.Equal({"Photo"}, Names(FB.BM_LV))
        ' Deleting Docs also removes its icon file 0.png.
        Assert.False(IO.File.Exists(DataDir & "0.png"))

        ' A restart on the kept home reads the saved database again, so Tools and Photo must still
        ' be there.
        FB = StartFB(KeepHome:=True)
        Assert.Equal({"All", "Recent", "Tools"}, FB.Cat_LB.Items.Cast(Of String))
        ShowCat(FB, "Tools")
        Assert.Equal({"Photo"}, Names(FB.BM_LV))
    End Sub

    <Fact>
    Sub ATypedCategoryNameThatExistsTakesTheBookmark()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        FB.BM_Mgr.AddCat(New Category With {.Name = "Tools"})
        Dim Add As Folder_Bookmarks.Add_Win = MyProject.Forms.Add_Win
        Add.Show()
        ' Typed into the box's text field, which picks no item of the list
        Dim Typed As TextBox = GetType(ComboBox).GetField("textbox_ctrl", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Add.ComboBox1)
        ' Lower case on purpose: "tools" must still match the existing "Tools", with no message
        ' box and no second category.
        Typed.Text = "tools"
        Assert.Equal(-1, Add.ComboBox1.SelectedIndex)
        Drop(Add, "Target_TB_DragDrop", "/bin/sh")
        Using Boxes As New MsgBoxes()
            Add.Add_Btn.PerformClick()
            Assert.Empty(Boxes.Shown)
        End Using
        WaitLoaded(FB.BM_Mgr)
        Assert.Equal("Tools", FB.GetCat())
        ' With no name given, the bookmark takes the file name of its target.
        Assert.Equal({"sh"}, Names(FB.BM_LV))
    End Sub

    <Fact>
    Sub OnlyFilesCanBeDroppedOnTheOldArchiveBox()
        Dim Prev As Folder_Bookmarks.ArcPrev_Win = MyProject.Forms.ArcPrev_Win
        For Each Dropped In {New DataObject(DataFormats.Text, "/bin/sh"), New DataObject(DataFormats.FileDrop, {"/bin/sh"})}
            ' Effect starts as None, so only a handler that accepts the drop changes it.
            Dim Args As New DragEventArgs(Dropped, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
            GetType(Folder_Bookmarks.ArcPrev_Win).GetMethod("ArcLoc_TB_DragEnter", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Prev, {Prev, Args})
            ' Text data must be refused and file drops accepted.
            Assert.Equal(Dropped.GetDataPresent(DataFormats.FileDrop), Args.Effect <> DragDropEffects.None)
        Next
    End Sub

    <Fact>
    Sub CategoryManagerAddsRenamesMovesAndDeletes()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        Dim Mgr As Folder_Bookmarks.CatMgr_Win = MyProject.Forms.CatMgr_Win
        Mgr.Show()
        For Each Name In {"One", "Two", "Three"}
            Dim AddCat As Folder_Bookmarks.AddCat_Win = MyProject.Forms.AddCat_Win
            AddCat.Show()
            AddCat.Name_TB.Text = Name
            AddCat.Add_Btn.PerformClick()
            ' Reloads the manager's list so each new category shows in it.
            Mgr.LoadCats()
        Next
        Dim BM As New BM_Item With {.Name = "Kept", .TargetLoc = "/bin/sh"}
        FB.BM_Mgr.AddBM(BM)
        ' Kept goes into "One", the first user category.
        FB.BM_Mgr.AddtoCat(BM.Index, FB.BM_Mgr.LoadCats(False)(0).Index)

        Pick(Mgr.ListView1, "One")
        Mgr.Name_TB.Text = "First"
        Mgr.Save_Btn.PerformClick()
        Pick(Mgr.ListView1, "First")
        Mgr.MoveDown_Btn.PerformClick()
        Pick(Mgr.ListView1, "Three")
        Mgr.MoveUp_Btn.PerformClick()
        ' First moved down gives Two, First, Three; Three moved up then gives Two, Three, First.
        Assert.Equal({"Two", "Three", "First"}, Names(Mgr.ListView1))

        Pick(Mgr.ListView1, "First")
        ' The answers go to the boxes in the order they appear; afterwards Kept survives with
        ' CatIndex -1, in no category.
        Using Boxes As New MsgBoxes("Yes", "No")
            Mgr.Delete_Btn.PerformClick()
        End Using
        ' Closing the manager lets the main window reload its categories.
        Mgr.Close()
        WaitLoaded(FB.BM_Mgr)
        Assert.Equal({"All", "Recent", "Two", "Three"}, FB.Cat_LB.Items.Cast(Of String))
        Assert.Equal(-1, FB.BM_Mgr.LoadCatItms(-1).Single.CatIndex)
    End Sub

    <Fact>
    Sub CheckDatabaseRepairsADamagedFile()
        Dim FB As Folder_Bookmarks.FB_Win = StartFB()
        For Each Name In {"One", "Two"}
            FB.BM_Mgr.AddCat(New Category With {.Name = Name})
        Next
        Dim Xml As String = IO.File.ReadAllText(DataDir & "Bookmarks.XML")
        ' Both categories now have Order 0.
        IO.File.WriteAllText(DataDir & "Bookmarks.XML", Xml.Replace("<Order>1</Order>", "<Order>0</Order>"))
        Using Boxes As New MsgBoxes()
            ' The restart meets the damaged order and shows a message pointing to Options > Check
            ' Database.
            FB = StartFB(KeepHome:=True)
            Assert.Contains("Options > Check Database", Boxes.Shown.First)
        End Using
        ' Check Database repairs the order and reloads the list, keeping One before Two.
        FB.CheckDB_MI.PerformClick()
        Assert.Equal({"All", "Recent", "One", "Two"}, FB.Cat_LB.Items.Cast(Of String))
    End Sub
End Class
