Imports Xunit
Imports Bookmark_Manager

''' <summary>
''' The bookmark library, driven as Folder Bookmarks drives it: a BM_Manager on a data folder.
''' </summary>
Public Class LibraryTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test evaluates this field
    ''' again; paths below are made by appending file names straight onto it, so it has to end with
    ''' a separator.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir("library")

    ''' <summary>
    ''' Both folder arguments get the same directory. Calling Mgr again opens a second manager on
    ''' the same files, which is how the tests check what was written to disk rather than what one
    ''' manager holds in memory.
    ''' </summary>
    Private Function Mgr(Optional ByVal RecentLength As Integer = 10) As BM_Manager
        Return New BM_Manager(Dir, Dir, RecentLength)
    End Function

    Private Function AddBM(ByVal M As BM_Manager, ByVal Name As String, ByVal Target As String, Optional ByVal Icon As Image = Nothing) As BM_Item
        Dim BM As New BM_Item With {.Name = Name, .TargetLoc = Target, .Custom_Icon = Icon}
        ' CustIconIndex is set to 0 only when an icon is given, which marks the item as carrying a
        ' custom icon for AddBM to store; without one it stays at its default.
        If Icon IsNot Nothing Then BM.CustIconIndex = 0
        M.AddBM(BM)
        Return BM
    End Function

    ''' <summary>
    ''' A single-colour 32 by 32 image, so a test can tell which stored icon it got back by reading
    ''' one pixel.
    ''' </summary>
    Private Function Filled(ByVal Col As Color) As Bitmap
        Dim Bmp As New Bitmap(32, 32)
        Graphics.FromImage(Bmp).Clear(Col)
        Return Bmp
    End Function

    <Fact>
    Sub NewDatabaseIsCreatedAndReadBack()
        Dim M As BM_Manager = Mgr()
        Assert.True(M.LoadedDataBase)
        Assert.True(IO.File.Exists(Dir & "Bookmarks.XML"))
        Dim Cat As New Category With {.Name = "Work"}
        M.AddCat(Cat)
        M.AddtoCat(AddBM(M, "Shell", "/bin/sh").Index, Cat.Index)

        ' A fresh manager re-reads Bookmarks.XML, so the category, its bookmark and the bookmark's
        ' fields are checked as persisted.
        Dim Again As BM_Manager = Mgr()
        Assert.Equal("Work", Again.LoadCats(False).Single.Name)
        Dim BM As BM_Item = Again.LoadCatItms(Cat.Index).Single
        Assert.Equal({"Shell", "/bin/sh"}, {BM.Name, BM.TargetLoc})
        ' A bookmark added without an icon reads back with -1, the value the other tests use for
        ' no custom icon.
        Assert.Equal(-1, BM.CustIconIndex)
    End Sub

    <Fact>
    Sub NewerDatabaseVersionIsRefused()
        Mgr()
        ' A new manager writes the database with Ver 3; raising it to 4 makes the file claim a
        ' format newer than the manager knows.
        Dim Xml As String = IO.File.ReadAllText(Dir & "Bookmarks.XML").Replace("<Ver>3</Ver>", "<Ver>4</Ver>")
        IO.File.WriteAllText(Dir & "Bookmarks.XML", Xml)
        Using Boxes As New MsgBoxes()
            Assert.False(Mgr().LoadedDataBase)
            Assert.Contains("newer version", Boxes.Shown.Single)
        End Using
        ' A refused database must be left exactly as it was, not repaired or rewritten.
        Assert.Equal(Xml, IO.File.ReadAllText(Dir & "Bookmarks.XML"))
    End Sub

    <Fact>
    Sub DamagedDatabaseIsRebuilt()
        ' Each entry breaks a different rule: a bookmark without ID, a duplicate ID 0, a second
        ' bookmark whose target differs from A's only in case, one with no name, one with no
        ' target, and an icon index 9 with no image file. The categories repeat Order 0 or have
        ' none. Recent lists an unknown ID 42 and lists 7 twice.
        IO.File.WriteAllText(Dir & "Bookmarks.XML",
            "<Bookmarks>" &
            "<BM_Data><ID>0</ID><Name>A</Name><Target>/bin/sh</Target><Category>0</Category><Cust_Icon>0</Cust_Icon></BM_Data>" &
            "<BM_Data><Name>No ID</Name><Target>/tmp</Target></BM_Data>" &
            "<BM_Data><ID>0</ID><Name>a</Name><Target>/BIN/SH</Target></BM_Data>" &
            "<BM_Data><ID>0</ID><Name>Other</Name><Target>/bin/ls</Target><Cust_Icon>0</Cust_Icon></BM_Data>" &
            "<BM_Data><ID>5</ID><Target>/bin/ls</Target></BM_Data>" &
            "<BM_Data><ID>6</ID><Name>No target</Name></BM_Data>" &
            "<BM_Data><ID>7</ID><Name>Lost icon</Name><Target>/bin/ls</Target><Cust_Icon>9</Cust_Icon></BM_Data>" &
            "<Cat_Data><ID>0</ID><Name>Work</Name><Order>0</Order></Cat_Data>" &
            "<Cat_Data><ID>1</ID><Name>Play</Name><Order>0</Order></Cat_Data>" &
            "<Cat_Data><ID>2</ID><Name>Misc</Name></Cat_Data>" &
            "<Recent><ID>7</ID></Recent><Recent><ID>42</ID></Recent><Recent><ID>7</ID></Recent>" &
            "</Bookmarks>")
        ' 0.png matches A's Cust_Icon 0; 3.png matches no bookmark and is there to see whether
        ' stray icon files are removed.
        Filled(Color.Red).Save(Dir & "0.png")
        Filled(Color.Red).Save(Dir & "3.png")

        Dim M As BM_Manager = Mgr()
        Dim Items = M.LoadCatItms(-1).Select(Function(BM) BM.Name & "=" & BM.Index & ":" & BM.CustIconIndex)
        ' Traced from the input, A keeps ID 0 and icon 0 because 0.png exists, and No ID is given
        ' 1. The lower-case a, whose target matches A's apart from case, is gone, while Other,
        ' which only shares ID 0, is kept as 2 with its icon cleared. ID 5 (no name) and ID 6 (no
        ' target) are dropped. Lost icon keeps ID 7 but loses icon 9.
        Assert.Equal({"A=0:0", "No ID=1:-1", "Other=2:-1", "Lost icon=7:-1"}, Items)
        Assert.Equal({"Work", "Play", "Misc"}, M.LoadCats(False).Select(Function(Cat) Cat.Name))
        ' Category -2 is the recent list: 42 names no bookmark and the second 7 repeats the first,
        ' so one entry is left.
        Assert.Equal("Lost icon", M.LoadCatItms(-2).Single.Name)
        Assert.True(IO.File.Exists(Dir & "0.png"))
        Assert.False(IO.File.Exists(Dir & "3.png"))
        ' A third manager reads the version back, showing that the rebuilt file was saved with the
        ' current DataBase_Version.
        Assert.Equal(BM_Manager.DataBase_Version, Mgr().CheckDBVer())
    End Sub

    <Fact>
    Sub CheckerKeepsIconsOfAFolderWithoutSeparatorAndAFileItCannotRead()
        AddBM(Mgr(), "Iconed", "/bin/ls", Filled(Color.Red))
        ' The checker is given the folder without its trailing separator. The icon index and 0.png
        ' must both survive, so the checker has to join folder and file name itself.
        Dim DS As DataSet = New DB_Checker().CheckDB(Dir & "Bookmarks.XML", Dir.TrimEnd("/"c))
        Assert.Equal(0, DS.Tables("BM_Data").Rows(0)("Cust_Icon"))
        Assert.True(IO.File.Exists(Dir & "0.png"))

        ' Cutting the file just before the first closing BM_Data tag leaves XML that cannot be
        ' parsed.
        Dim Cut As String = IO.File.ReadAllText(Dir & "Bookmarks.XML")
        Cut = Cut.Remove(Cut.IndexOf("</BM_Data>"))
        IO.File.WriteAllText(Dir & "Bookmarks.XML", Cut)
        ' Opening a manager on the unreadable file must leave every byte as it was, rather than
        ' replacing it with a rebuilt database.
        Mgr()
        Assert.Equal(Cut, IO.File.ReadAllText(Dir & "Bookmarks.XML"))
    End Sub

    <Fact>
    Sub BookmarksAreAddedEditedAndDeletedWithTheirIcons()
        Dim M As BM_Manager = Mgr()
        Dim Plain As BM_Item = AddBM(M, "Plain", "/bin/sh")
        Dim Iconed As BM_Item = AddBM(M, "Iconed", "/bin/ls", Filled(Color.Red))
        ' Stored icons are files named after CustIconIndex, so the first one is 0.png.
        Assert.Equal(0, Iconed.CustIconIndex)
        Assert.True(IO.File.Exists(Dir & "0.png"))

        ' Add on a bookmark with no icon gives it the next index. 0 is taken by Iconed, so Shell
        ' gets 1.
        M.EditBM(New BM_Item With {.Index = Plain.Index, .Name = "Shell", .TargetLoc = "/bin/bash", .Custom_Icon = Filled(Color.Blue)}, BM_Manager.ImageAction.Add)
        Dim Shell As BM_Item = M.LoadCatItms(-1).First(Function(BM) BM.Index = Plain.Index)
        Assert.Equal({"Shell", "/bin/bash"}, {Shell.Name, Shell.TargetLoc})
        Assert.Equal(1, Shell.CustIconIndex)

        ' Replace keeps Iconed's index and overwrites its image; the green pixel read back through
        ' GetCustomIcon proves the new image was written.
        M.EditBM(New BM_Item With {.Index = Iconed.Index, .Name = "Iconed", .TargetLoc = "/bin/ls", .Custom_Icon = Filled(Color.Green)}, BM_Manager.ImageAction.Replace)
        Assert.Equal(Color.Green.ToArgb, CType(M.GetCustomIcon(Iconed.Index), Bitmap).GetPixel(5, 5).ToArgb)

        ' Remove deletes the bookmark's icon file (1.png) and sets its index back to -1.
        M.EditBM(Shell, BM_Manager.ImageAction.Remove)
        Assert.False(IO.File.Exists(Dir & "1.png"))
        Assert.Equal(-1, M.LoadCatItms(-1).First(Function(BM) BM.Index = Plain.Index).CustIconIndex)

        ' Deleting a bookmark also deletes its icon file.
        M.DelBMRange({Iconed.Index})
        Assert.False(IO.File.Exists(Dir & "0.png"))
        Assert.Equal("Shell", Mgr().LoadCatItms(-1).Single.Name)
    End Sub

    <Fact>
    Sub CategoriesAreAddedRenamedMovedAndDeleted()
        Dim M As BM_Manager = Mgr()
        Dim Cats = {"A", "B", "C"}.Select(Function(Name) New Category With {.Name = Name}).ToArray
        For Each Cat In Cats
            M.AddCat(Cat)
        Next
        M.EditCat(New Category With {.Index = Cats(0).Index, .Name = "First"})
        ' Starting from First, B, C: moving First down gives B, First, C. Moving C up gives B, C,
        ' First. B is already at the top, so the last move up leaves that order unchanged.
        M.MoveCatDown(Cats(0).Index)
        M.MoveCatUp(Cats(2).Index)
        M.MoveCatUp(Cats(1).Index)
        Assert.Equal({"B", "C", "First"}, Mgr().LoadCats(False).Select(Function(Cat) Cat.Name))

        Dim Kept As BM_Item = AddBM(M, "Kept", "/bin/sh")
        Dim Gone As BM_Item = AddBM(M, "Gone", "/bin/ls")
        M.AddtoCat(Kept.Index, Cats(1).Index)
        M.AddtoCat(Gone.Index, Cats(2).Index)
        ' False keeps the category's bookmarks and leaves them in category -1, as asserted below;
        ' True deletes them along with the category.
        M.DelCat(Cats(1).Index, False)
        M.DelCat(Cats(2).Index, True)
        M = Mgr()
        Assert.Equal("First", M.LoadCats(False).Single.Name)
        Assert.Equal(-1, M.LoadCatItms(-1).Single(Function(BM) BM.Name = "Kept").CatIndex)
        Assert.DoesNotContain("Gone", M.LoadCatItms(-1).Select(Function(BM) BM.Name))
    End Sub

    <Fact>
    Sub RecentListIsUpdatedTrimmedAndCleared()
        ' A recent list that holds only two entries.
        Dim M As BM_Manager = Mgr(2)
        Dim BMs = {"A", "B", "C"}.Select(Function(Name) AddBM(M, Name, "/bin/sh")).ToArray
        For Each BM In BMs
            M.UpdateRecent(BM.Index, False)
        Next
        ' Each use puts the bookmark first. After A, B and C, the list would be C, B, A; it is
        ' trimmed to the length of 2, so A drops off.
        Assert.Equal({"C", "B"}, M.LoadCatItms(-2).Select(Function(BM) BM.Name))
        ' Using B again moves it from second to first instead of adding a second copy.
        M.UpdateRecent(BMs(1).Index, False)
        Assert.Equal({"B", "C"}, M.LoadCatItms(-2).Select(Function(BM) BM.Name))
        M.DelBM(BMs(1).Index)
        ' Deleting B also takes it out of the recent list, and a fresh manager shows that this was
        ' saved.
        Assert.Equal({"C"}, Mgr().LoadCatItms(-2).Select(Function(BM) BM.Name))
    End Sub

    <Fact>
    Sub DeletingACategoryClearsAllItsBookmarksFromRecent()
        Dim M As BM_Manager = Mgr()
        Dim Cat As New Category With {.Name = "Old"}
        M.AddCat(Cat)
        For Each Name In {"A", "B"}
            Dim BM As BM_Item = AddBM(M, Name, "/bin/sh")
            M.AddtoCat(BM.Index, Cat.Index)
            M.UpdateRecent(BM.Index, False)
        Next
        ' Deleting the category with its bookmarks must also remove each of them from the recent
        ' list, not just the first one.
        M.DelCat(Cat.Index, True)
        Assert.Empty(M.LoadCatItms(-2))
        ' FindRecentIndex is expected to answer -1 for index 1, since no recent entry is left.
        Assert.Equal(-1, M.FindRecentIndex(1))
    End Sub

    <Fact>
    Sub UsingABookmarkDuringALoadReloadsRecentWithoutWaitingOut()
        ' On a window's thread, whose messages bring the load's completion back
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Dim M As BM_Manager = Mgr()
        Dim BM As BM_Item = AddBM(M, "A", "/bin/sh")
        Dim Loaded As New List(Of Integer)
        ' Records the category of every load that finishes, so the test can see the recent list
        ' (-2) being reloaded.
        AddHandler M.Loaded_BMs, Sub(Items, List, Cat) Loaded.Add(Cat)
        ' Starts a load of every bookmark (-1); its result arrives later through the Loaded_BMs
        ' event.
        M.LoadBMs(-1, True)
        Dim Took As Stopwatch = Stopwatch.StartNew
        ' UpdateRecent is called while that load is still running. It must return within five
        ' seconds instead of blocking until the load is done, and a reload of -2 must still
        ' follow.
        M.UpdateRecent(BM.Index)
        Assert.InRange(Took.Elapsed.TotalSeconds, 0, 5)
        WaitFor(Function() Loaded.Contains(-2), 5)
    End Sub

    <Fact>
    Sub LoadBMsRaisesTheItemsWithTheirIcons()
        Dim M As BM_Manager = Mgr()
        AddBM(M, "Missing", "/no/such/file")
        AddBM(M, "Folder", "/tmp")
        AddBM(M, "Custom", "/bin/sh", Filled(Color.Red))
        AddBM(M, "File", "/bin/ls")
        Dim Got As BM_Item() = Nothing, Images As ImageList = Nothing, Index As Integer
        AddHandler M.Loaded_BMs, Sub(Items, List, Cat)
                                     Got = Items : Images = List : Index = Cat
                                 End Sub
        M.LoadBMs(-1, True)
        WaitFor(Function() Got IsNot Nothing)
        Assert.Equal(-1, Index)
        ' Images are indexed in the order the items are loaded, one per item.
        Assert.Equal({0, 1, 2, 3}, Got.Select(Function(BM) BM.IconIndx))
        ' Only the missing path reports a missing target; the folder /tmp counts as existing just
        ' like the files.
        Assert.Equal({False, True, True, True}, Got.Select(Function(BM) BM.TargetExists))
        Assert.Equal(4, Images.Images.Count)
        Assert.Equal(Color.Red.ToArgb, CType(Images.Images(2), Bitmap).GetPixel(16, 16).ToArgb)
    End Sub

    <Fact>
    Sub GetIconCentresTheImageInASquareOfTheGivenSize()
        Dim Wide As New Bitmap(64, 32)
        Graphics.FromImage(Wide).Clear(Color.Red)
        ' The 64 by 32 image is scaled to 32 by 16 and centred in a 32 square, filling rows 8 to
        ' 23. Row 4 above it and row 28 below it stay transparent, and the centre is red.
        Dim Icon As Bitmap = Icon_Manager.GetIcon(Wide, 32)
        Assert.Equal(New Size(32, 32), Icon.Size)
        Assert.Equal(0, Icon.GetPixel(16, 4).A)
        Assert.Equal(Color.Red.ToArgb, Icon.GetPixel(16, 16).ToArgb)
        Assert.Equal(0, Icon.GetPixel(16, 28).A)
        ' At 64 the image keeps its size and fills rows 16 to 47, so row 8 is transparent.
        Icon = Icon_Manager.GetIcon(Wide, 64)
        Assert.Equal(New Size(64, 64), Icon.Size)
        Assert.Equal(0, Icon.GetPixel(32, 8).A)
        Assert.Equal(Color.Red.ToArgb, Icon.GetPixel(32, 32).ToArgb)
    End Sub
End Class
