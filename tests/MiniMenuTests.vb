Imports Xunit
Imports Mini_Menu.My

''' <summary>
''' The rules the Mini-Menu's jobs rest on, through its strip on the shared home's Data\Categories\.
''' </summary>
Public Class MiniMenuTests
    ''' <summary>
    ''' A scratch folder for files that tests drop onto the window.
    ''' </summary>
    Private ReadOnly Work As String = NewDir("mm")
    Private ReadOnly Cat As String = DataDir & "Categories/Work/"

    ''' <summary>
    ''' Every test rebuilds Home from nothing: the Work category folder, plus a ProgData/Folder.ico
    ''' for the window to load. Bookmarks left by earlier tests would otherwise show up in the
    ''' lists.
    ''' </summary>
    Public Sub New()
        If IO.Directory.Exists(Home) Then IO.Directory.Delete(Home, True)
        IO.Directory.CreateDirectory(Cat)
        IO.Directory.CreateDirectory(Home & "/ProgData")
        Using Ico As IO.Stream = IO.File.Create(Home & "/ProgData/Folder.ico")
            SystemIcons.Application.Save(Ico)
        End Using
    End Sub

    ''' <summary>
    ''' Arguments alternate between name and target, and each pair becomes Name.txt holding the
    ''' target. Setting the My.Forms instances to Nothing disposes the old windows, so the next
    ''' access builds a new MM_Win that reads the files written here.
    ''' </summary>
    Private Function Start(ByVal ParamArray NameTargets() As String) As Mini_Menu.MM_Win
        For i As Integer = 0 To NameTargets.Length - 1 Step 2
            IO.File.WriteAllText(Cat & NameTargets(i) & ".txt", NameTargets(i + 1))
        Next
        MyProject.Forms.MM_Win = Nothing
        MyProject.Forms.ListViewWin = Nothing
        Dim MM As Mini_Menu.MM_Win = MyProject.Forms.MM_Win
        MM.Show()
        ' Runs the messages queued by Show before the test looks at the window.
        Application.DoEvents()
        Return MM
    End Function

    ''' <summary>
    ''' X and Y are screen coordinates. Keys is the drag key state, where 8 is the Ctrl bit.
    ''' </summary>
    Private Function Drop(ByVal X As Integer, ByVal Y As Integer, ByVal Keys As Integer, ByVal ParamArray Paths() As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, Paths), Keys, X, Y, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    Private Function File(ByVal Path As String) As String
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Work & Path))
        ' Each file holds its own relative path, so a copy can be told apart from its source.
        IO.File.WriteAllText(Work & Path, Path)
        Return Work & Path
    End Function

    Private Function Listing(ByVal Dir As String) As String()
        ' The ordinal sort puts "(" before ".", so Report(2).txt is listed before Report.txt.
        Return IO.Directory.GetFileSystemEntries(Dir).Select(Function(Entry) IO.Path.GetFileName(Entry)).OrderBy(Function(Name) Name, StringComparer.Ordinal).ToArray
    End Function

    <Fact>
    Sub IconSizeIsRoundedAndClamped()
        Dim MM As Mini_Menu.MM_Win = Start()
        ' With no IconSize setting the size is 32.
        Assert.Equal(32, MM.GetIcnSize())
        IO.Directory.CreateDirectory(DataDir & "Settings")
        ' Each pair is a setting and the size expected: 17 goes up to 18, 24 is kept, 40 is held
        ' to 32 and 10 is raised to 16.
        For Each Pair In {({"17", 18}), ({"24", 24}), ({"40", 32}), ({"10", 16})}
            IO.File.WriteAllText(DataDir & "Settings/IconSize.txt", Pair(0))
            Assert.Equal(Pair(1), MM.GetIcnSize())
        Next
        ' Reload rebuilds the image list with the last setting written, 10, so the icons become 16
        ' wide.
        MM.ReloadToolStripMenuItem.PerformClick()
        Assert.Equal(16, MM.ImageList1.ImageSize.Width)
    End Sub

    <Fact>
    Sub ABookmarkThatCannotBeShownIsReportedAndLogged()
        ' No ProgData/Delete.ico for the missing target's icon
        Using Boxes As New MsgBoxes()
            Start("Gone", "/no/such/file")
            Assert.NotEmpty(Boxes.Shown)
        End Using
        ' The failure must also be written to Error_log.txt, not only shown in a message box.
        Assert.Contains("Exception", IO.File.ReadAllText(DataDir & "Error_log.txt"))
    End Sub

    <Fact>
    Sub DroppedBookmarksTakeTheFirstFreeName()
        Dim MM As Mini_Menu.MM_Win = Start("Report", "/bin/sh")
        Assert.Equal({"Work"}, MM.TabControl1.TabPages.Cast(Of TabPage).Select(Function(Tab) Tab.Text))
        ' With Ctrl held, dropped files become bookmarks named after the file without its
        ' extension. Report is taken, so the two Report.pdf files become Report(2) and Report(3),
        ' in the order they were dropped.
        MM.ListViewDragDrop(Drop(0, 0, 8, File("a/Report.pdf"), File("b/Report.pdf"), File("notes.txt")))
        Assert.Equal({"Report(2).txt", "Report(3).txt", "Report.txt", "notes.txt"}, Listing(Cat))
        Assert.Equal(Work & "b/Report.pdf", IO.File.ReadAllText(Cat & "Report(3).txt"))
        Assert.Equal({"notes", "Report", "Report(2)", "Report(3)"}, Names(MM.ListView1))
    End Sub

    <Fact>
    Sub FilesDroppedOnAFolderBookmarkAreCopiedOrMovedUnderFreeNames()
        IO.Directory.CreateDirectory(Work & "box/Docs")
        File("box/a.txt")
        Dim MM As Mini_Menu.MM_Win = Start("Box", Work & "box")
        Dim Pos As Point = MM.ListView1.Items(0).Position
        ' Adding these offsets to the item's position gives the screen point inside the Box item,
        ' which is where the drop has to land.
        Dim X As Integer = Pos.X + 5 + (Screen.PrimaryScreen.Bounds.Width / 2 - 198), Y As Integer = Pos.Y + 5 + 34
        Dim Dropped = {File("in/a.txt"), Work & "in/Docs"}
        IO.Directory.CreateDirectory(Work & "in/Docs")

        ' Without Ctrl, a drop on a folder bookmark opens a menu offering to copy or move into
        ' that folder instead of adding bookmarks.
        MM.ListViewDragDrop(Drop(X, Y, 0, Dropped))
        Assert.Equal("Copy items to 'Box' folder", MM.CopyToolStripMenuItem.Text)
        MM.CopyToolStripMenuItem.PerformClick()
        WaitFor(Function() Not MM.CopyMove_BW.IsBusy)
        ' a.txt and Docs already exist in box, so the copies take the first free names, a(2).txt
        ' and Docs(2).
        Assert.Equal({"Docs", "Docs(2)", "a(2).txt", "a.txt"}, Listing(Work & "box"))

        MM.ListViewDragDrop(Drop(X, Y, 0, Dropped))
        MM.MoveToolStripMenuItem.PerformClick()
        WaitFor(Function() Not MM.CopyMove_BW.IsBusy)
        ' The move takes the next free names, (3), and empties the source folder.
        Assert.Equal({"Docs", "Docs(2)", "Docs(3)", "a(2).txt", "a(3).txt", "a.txt"}, Listing(Work & "box"))
        Assert.Empty(Listing(Work & "in"))
    End Sub

    <Fact>
    Sub RenamingOntoATakenNameIsRefused()
        Dim MM As Mini_Menu.MM_Win = Start("A", "/bin/sh", "B", "/bin/ls")
        MM.ListViewBeforeLabelEdit(New LabelEditEventArgs(0))
        Using Boxes As New MsgBoxes()
            ' B already belongs to the other bookmark, so the rename is refused and both the files
            ' and the list stay as they were.
            MM.ListViewAfterLabelEdit(New LabelEditEventArgs(0, "B"))
            Assert.Contains("That name is in use", Boxes.Shown.Single)
        End Using
        Assert.Equal({"A.txt", "B.txt"}, Listing(Cat))
        Assert.Equal({"A", "B"}, Names(MM.ListView1))
        MM.ListViewBeforeLabelEdit(New LabelEditEventArgs(0))
        ' The colon cannot be part of the stored name and is left out: the bookmark is saved as
        ' C.txt with its target unchanged.
        MM.ListViewAfterLabelEdit(New LabelEditEventArgs(0, "C:"))
        Assert.Equal({"B.txt", "C.txt"}, Listing(Cat))
        Assert.Equal("/bin/sh", IO.File.ReadAllText(Cat & "C.txt"))
    End Sub

    ''' <summary>
    ''' Edits the label of the item shown as Shown in the list window's list, raising its
    ''' label-edit events as the editor does.
    ''' </summary>
    Private Sub RenameInListWindow(ByVal Shown As String, ByVal Label As String)
        Dim Index As Integer = Array.IndexOf(Names(MyProject.Forms.ListViewWin.ListView1), Shown)
        ' OnBeforeLabelEdit and OnAfterLabelEdit are protected members of ListView, so they are
        ' reached through reflection. Calling them raises the events the list window handles.
        Dim Raise = Function(Name As String) GetType(ListView).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Raise("OnBeforeLabelEdit").Invoke(MyProject.Forms.ListViewWin.ListView1, {New LabelEditEventArgs(Index)})
        Raise("OnAfterLabelEdit").Invoke(MyProject.Forms.ListViewWin.ListView1, {New LabelEditEventArgs(Index, Label)})
    End Sub

    <Fact>
    Sub SuccessiveRenamesInTheListWindowRenameTheEditedBookmark()
        Start("A1", "/bin/sh", "A2", "/bin/ls", "A3", "/bin/cat")
        ' After the first rename, the sorted list no longer holds the items in their old places.
        ' The second rename must change A2, not whichever bookmark was edited before.
        RenameInListWindow("A1", "Zulu")
        ' Mono's label editor keeps the Enter that confirms the edit.
        RenameInListWindow("A2", "Bravo" & vbCrLf)
        ' The line break after Bravo is not part of the file name.
        Assert.Equal({"A3.txt", "Bravo.txt", "Zulu.txt"}, Listing(Cat))
        Assert.Equal("/bin/ls", IO.File.ReadAllText(Cat & "Bravo.txt"))
        Assert.Equal({"A3", "Bravo", "Zulu"}, Names(MyProject.Forms.ListViewWin.ListView1))
    End Sub
End Class
