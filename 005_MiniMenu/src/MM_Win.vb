''' <summary>
''' Runs a small bookmark menu that stays hidden until the mouse rests at the top centre edge of the
''' screen, then shows category tabs and their bookmarks. Each category is a subfolder of
''' Categories, and each bookmark is a .txt file in it whose whole text is the target path.
''' Selecting a tab rebuilds both ListView1 and ListViewWin's list from disk in the same order, so
''' item indexes match across the two lists. Opening and copy/move run on background workers that
''' read shared fields (BMItems, CatName, ParDir, DragData, DragBM, DragCat, Copy_Move, CopyCount),
''' and the UI thread sets these before calling RunWorkerAsync. Startup and reload run SetImageSize,
''' then GetIcnSize, then LoadCats, then LoadBookmarks.
''' </summary>
Public Class MM_Win

    'Declaring all variables
    'Create the file directories to read and write to
    Dim MD As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\"
    'A documents folder at the top, such as root's /root under Mono, has "/" as its parent
    Dim ApplicationData As String = My.Computer.FileSystem.GetParentPath(MD).TrimEnd("/"c) & "\Application Data\"
    ''' <summary>
    ''' Every path below is built from HomeDir and ends in "\", so file and folder names can be
    ''' appended directly.
    ''' </summary>
    Dim HomeDir As String = ApplicationData & "AlveRix\" & "Folder Bookmarks\"
    Dim ProgData As String = HomeDir & "ProgData\"
    Dim Data As String = HomeDir & "Data\"
    Dim Categories As String = Data & "Categories\"
    Dim SettingsDir As String = Data & "Settings\"
    ''' <summary>
    ''' ErrLog appends to this file and never truncates it.
    ''' </summary>
    Dim ErrorLog As String = Data & "Error_log.txt"
    Dim BMSizeFile As String = SettingsDir & "IconSize.txt"

    ''' <summary>
    ''' Holds the items for the open worker; OpenBM and OpenAll refill it and shrink it to the
    ''' number of items taken.
    ''' </summary>
    Dim BMItems(4999) As ListViewItem

    ''' <summary>
    ''' CatName keeps the category for the open worker after the UI moves on; EditName holds an
    ''' item's text from before a label edit, so AfterLabelEdit can find the old file.
    ''' </summary>
    Dim CatName, EditName As String
    ''' <summary>
    ''' Vis records whether the menu is shown; VisCount counts consecutive timer ticks with the
    ''' mouse at the top edge.
    ''' </summary>
    Dim Vis As Boolean = False
    ''' <summary>
    ''' Set when the mouse or a drag enters the list, which makes the timer's stay-visible zone
    ''' taller.
    ''' </summary>
    Public ListViewVis As Boolean = False
    Dim VisCount As Integer = 0
    Dim BMSize As Integer = 32
    ''' <summary>
    ''' Tells Open to start each target's parent folder; the worker clears it after each run.
    ''' </summary>
    Dim ParDir As Boolean = False
    ''' <summary>
    ''' The drop and its target are kept here because the copy/move/add menu handlers and the copy
    ''' worker run after the drop event has returned.
    ''' </summary>
    Dim DragData As DragEventArgs
    Dim DragBM, DragCat As String
    ''' <summary>
    ''' True means copy and False means move; it is read by the worker and by the completion
    ''' tooltip.
    ''' </summary>
    Dim Copy_Move As Boolean
    Dim CopyCount As Integer = 0

    'Handle errors
    Sub ErrLog(ByVal Exception As Exception)
        ' Any failure while logging is swallowed, so the error handler never throws back into its
        ' callers.
        Try
            Dim DateFromOS As String = My.Computer.Clock.LocalTime.ToShortDateString()
            Dim TimeFromOS As String = My.Computer.Clock.LocalTime.ToLongTimeString()

            Dim LogWriter As New IO.StreamWriter(ErrorLog, True)            'Set up the error log file
            LogWriter.WriteLine("<Folder Bookmarks MiniMenu - " & Me.ProductVersion & "><" & DateFromOS & ", " & TimeFromOS & ">")
            LogWriter.WriteLine("")
            LogWriter.WriteLine(Exception.ToString())
            LogWriter.WriteLine("")
            LogWriter.Close()
            LogWriter.Dispose()
            LogWriter = Nothing
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Shows ListViewWin, places both windows at the top centre, ensures the category folder exists
    ''' and then loads everything through SetImageSize.
    ''' </summary>
    Private Sub MM_Win_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Show all catagory listview
        'Everything else is being done in ListView_win_Load
        Try
            ListViewWin.Show()
            ' The bar's left edge sits 205 px left of screen centre; a 1920 px wide screen gives X
            ' = 755.
            Dim FormLoc As New Point(My.Computer.Screen.Bounds.Width / 2 - 205, 0)  '//Change to center of screen
            MyBase.Location = FormLoc          '//Center form
            ' The bar stays hidden until Vis_Timer sees the mouse at the top edge.
            Me.Visible = False

            ' The list window goes 12 px right of the bar and 32 px down, just under it.
            FormLoc.X += 12
            FormLoc.Y = 32
            ListViewWin.Location = FormLoc

            ' CreateDirectory builds the whole chain, including HomeDir and Data, and does nothing
            ' when it already exists.
            My.Computer.FileSystem.CreateDirectory(Categories)

            SetImageSize()
        Catch ex As Exception
            ErrLog(ex)
            ' Without the category folder or image size the menu cannot work, so a load failure
            ' ends the program after logging.
            Application.Exit()
        End Try
    End Sub

    Private Sub StartFB_Btn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Start Folder Bookmarks
    End Sub

    Private Sub Vis_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vis_Timer.Tick
        Dim MP As Point = MousePosition

        ' The trigger band is 300 px wide around centre; on a 1920 px screen it runs from 810 to
        ' 1110.
        Dim ScreenCenter1 As Integer = My.Computer.Screen.Bounds.Width / 2 - 150
        Dim ScreenCenter2 As Integer = My.Computer.Screen.Bounds.Width / 2 + 150
        Dim ScreenBottom As Integer = 200
        If ListViewVis Then
            ScreenBottom = ListViewWin.Size.Height + 50
        End If

        If Vis Then
            ' Hiding uses a wider band, 150 px beyond each side (660 to 1260 on 1920 px), or a Y
            ' below ScreenBottom, so small movements off the trigger do not close the menu.
            If MP.Y > ScreenBottom Or MP.X < ScreenCenter1 - 150 Or ScreenCenter2 + 150 < MP.X Then
                Me.Visible = False
                MyBase.Opacity = 0
                Vis = False
                VisCount = 0
            End If
        ElseIf MP.Y < 1 And MP.X > ScreenCenter1 And MP.X < ScreenCenter2 Then
            ' VisCount climbs 1, 2, 3 on earlier ticks, so the bar appears on the fourth
            ' consecutive tick at the edge; any tick elsewhere resets the count.
            If VisCount >= 3 Then
                Me.Visible = True
                MyBase.Opacity = 100
                Vis = True
            Else
                VisCount += 1
            End If
        Else
            ' Resets the count, so the mouse must rest at the edge again for the full run of
            ' ticks.
            VisCount = 0
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The MouseEnter and DragEnter handlers both bring ListViewWin forward and set ListViewVis, so
    ''' the timer keeps the menu open while the list is used.
    ''' </summary>
    Private Sub ListView1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.MouseEnter
        'If the mouse moves over the listview then show it
        ListViewWin.Opacity = 100
        ListViewWin.Activate()       '//Activate form to prevent minimize
        ListViewVis = True
    End Sub

    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        'If the mouse moves over the listview then show it
        ListViewWin.Opacity = 100
        ListViewWin.Activate()       '//Activate form to prevent minimize
        ListViewVis = True
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub VersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionToolStripMenuItem.Click
        Version()
    End Sub

    Sub Version()
        MsgBox("Folder Bookmarks Mini-Menu " & Me.ProductVersion & ", AlveRix 2010")
    End Sub

    Private Sub ReloadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReloadToolStripMenuItem.Click
        Try
            SetImageSize()
        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A positive delta moves to the next tab and a negative one to the previous; the index stops
    ''' at both ends and does not wrap.
    ''' </summary>
    Private Sub TabControl1_MouseWheel(sender As Object, e As MouseEventArgs) Handles TabControl1.MouseWheel
        If e.Delta > 0 Then
            If TabControl1.SelectedIndex + 1 < TabControl1.TabCount Then
                TabControl1.SelectedIndex = TabControl1.SelectedIndex + 1
            End If
        Else
            If TabControl1.SelectedIndex - 1 >= 0 Then
                TabControl1.SelectedIndex = TabControl1.SelectedIndex - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each tab change rebuilds the lists for that tab's category; with no tabs left the list is
    ''' just cleared.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try                              '//EG, cat1
            If Not TabControl1.TabCount = 0 Then                         '//If there is a category 
                Dim Cat As String = TabControl1.SelectedTab.Text
                LoadBookmarks(Cat)
            Else
                ListView1.Clear()
            End If

        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The item commands act on ListViewWin's list, so they are enabled only when that list has a
    ''' selection.
    ''' </summary>
    Private Sub ListView_CMS_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ListView_CMS.Opening
        Dim LV As ListView = ListViewWin.ListView1
        If LV.SelectedItems.Count = 0 Then
            OpenToolStripMenuItem.Enabled = False
            EditNameToolStripMenuItem.Enabled = False
            DeleteToolStripMenuItem.Enabled = False
        Else
            OpenToolStripMenuItem.Enabled = True
            EditNameToolStripMenuItem.Enabled = True
            DeleteToolStripMenuItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Each subfolder of Categories becomes one tab, named after the folder, in the order
    ''' GetDirectories returns them.
    ''' </summary>
    Sub LoadCats()
        Dim TabName As String = ""
        TabControl1.TabPages.Clear()
        ListView1.Items.Clear()
        For Each FolderDir In My.Computer.FileSystem.GetDirectories(Categories)
            TabName = My.Computer.FileSystem.GetName(FolderDir)
            TabControl1.TabPages.Add(TabName)
        Next
        ' With no tabs, SelectedTab is Nothing and GetCat would throw, hence the guard.
        If Not TabControl1.TabPages.Count = 0 Then LoadBookmarks(GetCat())
    End Sub

    ''' <summary>
    ''' Rebuilds ImageList1 and both lists from the category's .txt files. Each file adds exactly
    ''' one image and one item, so image index N always matches the item made from that file.
    ''' </summary>
    Sub LoadBookmarks(ByVal Cat As String)
        Try
            ListView1.Items.Clear()
            ImageList1.Images.Clear()
            ListViewWin.ListView1.Items.Clear()
            Dim BMName As String = ""
            Dim BMLoc As String = ""

            Dim N As Integer = 0
            For Each Bookmark In My.Computer.FileSystem.GetFiles(Categories & Cat)
                ' The display name is the file name with ".txt" stripped; "Work.txt" shows as
                ' "Work".
                BMName = ExtractName(My.Computer.FileSystem.GetName(Bookmark), ".txt")
                BMLoc = ReadText(Bookmark)

                Dim BMIcn As Icon
                ' An existing file shows its own associated icon, an existing folder shows
                ' Folder.ico, and a missing target shows Delete.ico from ProgData.
                If IO.File.Exists(BMLoc) Then
                    BMIcn = ExtractIcon(BMLoc)
                ElseIf IO.Directory.Exists(BMLoc) Then
                    BMIcn = ExtractIcon(ProgData & "Folder.ico")
                Else                                'If the bookmark doesn't exist
                    BMIcn = ExtractIcon(ProgData & "Delete.ico")
                End If
                ImageList1.Images.Add(BMIcn)

                Dim Item As New ListViewItem(BMName, N)   'Create the item to put in the listview
                ListView1.Items.Add(Item)                          'Add the item to the listview (new instance of it created automaticlly)

                ' The second list gets a clone because one ListViewItem cannot belong to two
                ' lists; the clone keeps the same image index.
                Dim LVItem As ListViewItem = Item.Clone
                ListViewWin.ListView1.Items.Add(LVItem)            'Add the item to the listview (new instance of it created automaticlly)

                N += 1
            Next

            Open_Btn.Enabled = False
            ' Rows hold 5 icons at 75 px each; for 12 bookmarks RowSpill is 2, Nearest5 is 10 and
            ' Rows is 2 + 1 = 3, giving 225 px. Five or fewer bookmarks use a fixed 106 px.
            Dim FormHeight As Integer = 0
            If N > 5 Then
                Dim RowSpill As Integer = N Mod 5
                Dim Nearest5 As Integer = N - RowSpill
                Dim Rows As Integer = Nearest5 / 5
                If RowSpill > 0 Then Rows += 1
                FormHeight = Rows * 75
            Else
                FormHeight = 106
            End If

            ' The list window's width follows ListView1, so the two lists stay the same width.
            ListViewWin.Size = New Size(ListView1.Size.Width, FormHeight)
        Catch ex As Exception
            MsgBox(ex.Message)
            ErrLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Category names are tab texts, which are also folder names under Categories.
    ''' </summary>
    Function GetCat() As String 'Get the selected listview category - $returns category
        Return TabControl1.SelectedTab.Text
    End Function

    ''' <summary>
    ''' Deletes the .txt file of each item selected in ListViewWin's list, matched by its text.
    ''' Items whose file is already gone are skipped without a message.
    ''' </summary>
    Sub Delete()
        Try
            Dim Cat As String = GetCat()
            Dim LV As ListView = ListViewWin.ListView1

            If LV.SelectedItems.Count = 0 Then Exit Sub


            For Each Item As ListViewItem In LV.SelectedItems
                Dim BM As String = Item.Text
                If IO.File.Exists(Categories & Cat & "\" & BM & ".txt") Then
                    My.Computer.FileSystem.DeleteFile(Categories & Cat & "\" & BM & ".txt")
                End If
            Next
            ' The reload clears both lists, so it must come after the loop over the selection has
            ' finished.
            LoadBookmarks(Cat)
        Catch ex As Exception
            ErrLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Takes over the label edit: the name is filtered, shown in both lists and applied as a file
    ''' rename.
    ''' </summary>
    Sub ListViewAfterLabelEdit(ByVal e As System.Windows.Forms.LabelEditEventArgs)
        Try
            Dim Cat As String = GetCat()
            Dim NewName As String = e.Label
            NameFilter(NewName)
            ' Cancelling the control's own edit keeps the unfiltered label from being applied; the
            ' filtered text is set by hand below.
            e.CancelEdit = True

            ' A name that filters down to nothing changes nothing, and the old label stays.
            If NewName <> "" Then
                ListViewWin.ListView1.Items(e.Item).Text = NewName
                ListView1.Items(e.Item).Text = NewName
                ' Editing to the same name touches no files.
                If EditName <> NewName Then
                    If Not IO.File.Exists(Categories & Cat & "\" & NewName & ".txt") Then 'For New File
                        If IO.File.Exists(Categories & Cat & "\" & EditName & ".txt") Then 'Rename old fv file
                            ' RenameFile takes only the new file name and keeps the file in the
                            ' same folder.
                            My.Computer.FileSystem.RenameFile(Categories & Cat & "\" & EditName & ".txt", NewName & ".txt")
                            ' Both lists are re-sorted so the renamed item moves to its place in
                            ' each.
                            ListView1.Sort()
                            ListViewWin.ListView1.Sort()
                        Else                                  'If the file was moved or deleted
                            ' The old file no longer exists, so the lists are rebuilt from disk.
                            LoadBookmarks(Cat)
                        End If
                    Else
                        MsgBox("That name is in use." & vbNewLine & "Please choose a different name.")
                        ' The lists already show the refused name, so they are rebuilt from disk.
                        LoadBookmarks(Cat)
                    End If
                End If
            End If

        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    Sub ListViewBeforeLabelEdit(ByVal e As System.Windows.Forms.LabelEditEventArgs)
        ' Reads from ListView1 at the index of the edited item, which relies on both lists being
        ' built in the same order.
        EditName = ListView1.Items(e.Item).Text
    End Sub

    ''' <summary>
    ''' Handles a drop of files or folders. A drop on a bookmark that points to a folder offers
    ''' copy, move or add; any other drop adds the paths as bookmarks.
    ''' </summary>
    Sub ListViewDragDrop(ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            DragData = e
            DragCat = GetCat()

            ' KeyState 8 means only Ctrl is held, which adds every dropped path as a bookmark
            ' without looking for a target item.
            If e.KeyState = 8 Then          '//Allows copy of multiple files into favorite view
                DragAdd(e)
                Exit Sub
            End If
            ' Converts screen coordinates to list coordinates using the centred layout from Load;
            ' on a 1920 px screen, a drop at (1000, 80) becomes (238, 46).
            Dim LVClientLoc As New Point(e.X - (My.Computer.Screen.Bounds.Width / 2 - 198), e.Y - 34) '//Find center of screen and use it to offest
            Dim TargetItem As ListViewItem = Nothing
            For Each item As ListViewItem In Me.ListView1.Items
                ' An item is hit when the point falls strictly inside the BMSize square that
                ' starts at its Position.
                If item.Position.X < LVClientLoc.X And item.Position.X + BMSize > LVClientLoc.X And item.Position.Y < LVClientLoc.Y And item.Position.Y + BMSize > LVClientLoc.Y Then
                    TargetItem = item '//Find item that zIndex was dragged over
                    DragBM = item.Text
                    Exit For
                End If
            Next
            If TargetItem Is Nothing Then
                DragAdd(e)
                Exit Sub
            End If

            Dim Cat As String = DragCat
            ' A missing bookmark file means the list is out of date, so it is reloaded instead of
            ' acting.
            If IO.File.Exists(Categories & Cat & "\" & TargetItem.Text & ".txt") Then
                Dim Loc As String = ReadText(Categories & Cat & "\" & TargetItem.Text & ".txt")
                ' Only folder targets can receive copies, so a bookmark that points to a file gets
                ' the drop added as bookmarks.
                If IO.Directory.Exists(Loc) Then
                    '//Get loc, if dir then run copy
                    Dim Sn As String = ""
                    ' The menu text is made plural when more than one path was dropped.
                    If e.Data.GetData(DataFormats.FileDrop).Length > 1 Then Sn = "s"
                    CopyToolStripMenuItem.Text = "Copy item" & Sn & " to '" & TargetItem.Text & "' folder"
                    MoveToolStripMenuItem.Text = "Move item" & Sn & " to '" & TargetItem.Text & "' folder"
                    AddToolStripMenuItem.Text = "Add item" & Sn & " as bookmark" & Sn
                    ' The menu opens at the target icon's centre; its handlers use the stored
                    ' DragData, DragCat and DragBM.
                    Drag_CMS.Show(ListView1, TargetItem.Position.X + BMSize / 2, TargetItem.Position.Y + BMSize / 2)
                Else
                    DragAdd(e)
                End If
            Else
                LoadBookmarks(GetCat())
            End If
        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one .txt bookmark into DragCat for each dropped path that exists, then reloads the
    ''' category. A blank category adds nothing.
    ''' </summary>
    Private Sub DragAdd(ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            Dim Cat As String = DragCat
            For Each Item In e.Data.GetData(DataFormats.FileDrop)
                ' The name is the dropped file name without its extension; a folder without a dot
                ' keeps its full name.
                Dim FN As String = ExtractName(My.Computer.FileSystem.GetName(Item))
                Dim FN_ As String = FN
                Dim N As Integer = 1
                If Not Cat = "" Then
                    If IO.File.Exists(Item) Or IO.Directory.Exists(Item) Then
                        ' Searches for a free bookmark name: "Report" is tried first, then
                        ' "Report(2)", "Report(3)" and so on, so an existing bookmark is never
                        ' overwritten.
                        Do While True
                            If Not IO.File.Exists(Categories & Cat & "\" & FN & ".txt") Then Exit Do
                            N += 1
                            FN = FN_ & "(" & N & ")"
                        Loop
                        ' The bookmark file's only content is the dropped path, which ReadText
                        ' later reads back as the target.
                        My.Computer.FileSystem.WriteAllText(Categories & Cat & "\" & FN & ".txt", Item, False)
                    End If
                End If
            Next
            LoadBookmarks(Cat)
        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        OpenBM()
    End Sub

    Private Sub OpenAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenAllToolStripMenuItem.Click
        OpenAll()
    End Sub

    Private Sub OpenParentFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenParentFolderToolStripMenuItem.Click
        OpenBM(True)
    End Sub

    Private Sub EditNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditNameToolStripMenuItem.Click
        If ListViewWin.ListView1.SelectedItems.Count <> 0 Then
            ' Starts editing on the first selected item of ListViewWin's list, even when several
            ' are selected.
            ListViewWin.ListView1.SelectedItems(0).BeginEdit()
        End If
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        ' The prompt names the bookmark when one is selected and stays generic for two or more.
        If ListViewWin.ListView1.SelectedItems.Count = 1 Then
            If MsgBox("Really delete '" & ListViewWin.ListView1.SelectedItems(0).Text & "' bookmark?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Delete()
        ElseIf ListViewWin.ListView1.SelectedItems.Count >= 2 Then
            If MsgBox("Really delete the selected bookmarks?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Delete()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selection of ListViewWin's list into BMItems and starts the open worker. A busy
    ''' worker makes the call do nothing, so the shared fields are not changed while a run is in
    ''' progress.
    ''' </summary>
    Sub OpenBM(Optional ByVal ParentDir As Boolean = False)
        Try
            Dim SelItems As ListView.SelectedListViewItemCollection = ListViewWin.ListView1.SelectedItems
            If SelItems.Count = 0 Then Exit Sub  '//Makes sure something is selected
            If Open_BW.IsBusy Then Exit Sub
            ' Set here and cleared by Open_BW_DoWork after the run.
            ParDir = ParentDir

            Dim N As Integer = 0
            ' The previous run shrank the array, so it is cleared and grown back before refilling.
            Array.Clear(BMItems, 0, BMItems.Length)
            Array.Resize(BMItems, 4999)
            CatName = GetCat()

            For Each BM As ListViewItem In SelItems
                BMItems(N) = BM
                N += 1
            Next

            ' Shrinking to N leaves no Nothing entries, which Open's BM.Text would throw on.
            Array.Resize(BMItems, N)
            Open_BW.RunWorkerAsync()
        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as OpenBM, but it takes every item of ListView1 and always opens the targets
    ''' themselves.
    ''' </summary>
    Sub OpenAll()
        Try
            If ListView1.Items.Count = 0 Then Exit Sub   'Makes sure listview isn't empty
            If Open_BW.IsBusy Then Exit Sub

            Dim N As Integer = 0
            Array.Clear(BMItems, 0, BMItems.Length)
            Array.Resize(BMItems, 4999)
            CatName = GetCat()

            For Each BM As ListViewItem In ListView1.Items
                BMItems(N) = BM
                N += 1
            Next

            Array.Resize(BMItems, N)
            Open_BW.RunWorkerAsync()
        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; for each item it reads the path from its .txt file and starts
    ''' that path with the shell. Missing bookmark files and empty paths are skipped.
    ''' </summary>
    Private Sub Open()
        Try
            For Each BM In BMItems
                Dim BMName As String = BM.Text
                If Not IO.File.Exists(Categories & CatName & "\" & BMName & ".txt") Then Continue For
                Dim BMLoc As String = My.Computer.FileSystem.ReadAllText(Categories & CatName & "\" & BMName & ".txt")
                If BMLoc = "" Then Continue For
                If IO.File.Exists(BMLoc) Or IO.Directory.Exists(BMLoc) Then
                    If ParDir Then
                        Process.Start(My.Computer.FileSystem.GetParentPath(BMLoc))
                    Else
                        Process.Start(BMLoc)
                    End If
                Else
                    MsgBox("The target file or folder has been moved")
                End If
            Next
        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    Private Sub Open_BW_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Open_BW.DoWork
        Open()
        ParDir = False
    End Sub

    ''' <summary>
    ''' ExtractAssociatedIcon throws for a path that does not exist, which is why LoadBookmarks
    ''' checks before each call.
    ''' </summary>
    Function ExtractIcon(ByVal FileLoc As String) As Icon
        Return Icon.ExtractAssociatedIcon(FileLoc)
    End Function

    ''' <summary>
    ''' A missing file gives "", which callers treat as an unknown target.
    ''' </summary>
    Function ReadText(ByVal FileLoc As String) As String
        If IO.File.Exists(FileLoc) Then
            Return My.Computer.FileSystem.ReadAllText(FileLoc)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Cuts the extension's length from the end; "photo.jpg" becomes "photo", and a name without an
    ''' extension gets an empty Extension and stays as it is.
    ''' </summary>
    Function ExtractName(ByVal FileName As String, Optional ByVal Ext As String = "") As String
        If Ext = "" Then Ext = My.Computer.FileSystem.GetFileInfo(FileName).Extension
        Return FileName.Remove(FileName.Length - Ext.Length, Ext.Length)  'Removes '.txt' from the end of the file name
    End Function

    ''' <summary>
    ''' These characters and line breaks are not allowed in Windows file names, and the bookmark
    ''' name becomes a .txt file name.
    ''' </summary>
    Sub NameFilter(ByRef InName As String)
        ' ByRef changes the caller's variable; "a/b:c" comes back as "abc".
        InName = InName.Replace("|", "")
        InName = InName.Replace("*", "")
        InName = InName.Replace("<", "")
        InName = InName.Replace(">", "")
        InName = InName.Replace("?", "")
        InName = InName.Replace("\", "")
        InName = InName.Replace("/", "")
        InName = InName.Replace(":", "")
        InName = InName.Replace("""", "")
        InName = InName.Replace(vbCr, "")
        InName = InName.Replace(vbLf, "")
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        ' Copy_Move must be set before the worker starts; a busy worker makes the click do
        ' nothing.
        If Not CopyMove_BW.IsBusy Then
            Copy_Move = True
            CopyMove_BW.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Copies or moves each dropped path into the folder that bookmark DragBM points to, counting
    ''' in CopyCount. Copy_M takes a copy of the flag as the run begins.
    ''' </summary>
    Sub CopyMove()
        Try
            Dim Copy_M As Boolean = Copy_Move

            Dim FN As String = ""
            CopyCount = 0

            ' Works only while the bookmark file still exists and its path is an existing folder.
            If IO.File.Exists(Categories & DragCat & "\" & DragBM & ".txt") Then
                Dim Loc_D As String = ReadText(Categories & DragCat & "\" & DragBM & ".txt")
                If IO.Directory.Exists(Loc_D) Then
                    Dim N As Integer = 1
                    For Each Item In DragData.Data.GetData(DataFormats.FileDrop)
                        Dim FL As String = My.Computer.FileSystem.GetName(Item)
                        FN = FL
                        ' Searches for a free target name: "a.txt" goes in as "a.txt", then
                        ' "a(2).txt", "a(3).txt"; a folder "Pics" becomes "Pics(2)" and so on.
                        Do While True
                            If Not (IO.File.Exists(Loc_D & "\" & FL) Or IO.Directory.Exists(Loc_D & "\" & FL)) Then
                                If Copy_M Then
                                    If IO.File.Exists(Item) Then
                                        My.Computer.FileSystem.CopyFile(Item, Loc_D & "\" & FL)
                                    ElseIf IO.Directory.Exists(Item) Then
                                        My.Computer.FileSystem.CopyDirectory(Item, Loc_D & "\" & FL)
                                    End If
                                Else
                                    If IO.File.Exists(Item) Then
                                        My.Computer.FileSystem.MoveFile(Item, Loc_D & "\" & FL)
                                    ElseIf IO.Directory.Exists(Item) Then
                                        My.Computer.FileSystem.MoveDirectory(Item, Loc_D & "\" & FL)
                                    End If
                                End If
                                CopyCount += 1
                                Exit Do
                            Else
                                N += 1
                                If IO.File.Exists(Loc_D & "\" & FL) Then
                                    ' The new name is built from the original FN each time, so
                                    ' suffixes replace one another instead of stacking.
                                    FL = ExtractName(FN) & "(" & N & ")" & My.Computer.FileSystem.GetFileInfo(FN).Extension
                                ElseIf IO.Directory.Exists(Loc_D & "\" & FL) Then
                                    FL = FN & "(" & N & ")"
                                End If
                            End If
                        Loop
                        ' Each dropped path starts its own suffix count again.
                        N = 1
                    Next
                End If
            End If
        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    Private Sub MoveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveToolStripMenuItem.Click
        If Not CopyMove_BW.IsBusy Then
            Copy_Move = False
            CopyMove_BW.RunWorkerAsync()
        End If
    End Sub

    Private Sub AddToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        ' Adds the drop saved by ListViewDragDrop as bookmarks instead of copying it.
        DragAdd(DragData)
    End Sub

    Private Sub CancelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelToolStripMenuItem.Click
        DragData = Nothing
    End Sub

    Private Sub CopyMove_BW_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles CopyMove_BW.DoWork
        CopyMove()
    End Sub

    ''' <summary>
    ''' Returns the index of the first item whose text matches, or -1 when none does.
    ''' </summary>
    Function GetIndex(ByVal Name As String) As Integer
        'Loops through all items in ListView and return the index
        For Each I As ListViewItem In ListViewWin.ListView1.Items
            If I.Text = Name Then Return I.Index
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Runs after the copy/move worker finishes and shows the result for 5 seconds.
    ''' </summary>
    Private Sub CopyMove_BW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles CopyMove_BW.RunWorkerCompleted
        'Show tooltip message with copy information
        Dim Cmnd As String
        If Copy_Move Then
            Cmnd = "copied"
        Else : Cmnd = "moved"
        End If
        ' Used when the target item is no longer in the list.
        Dim LocX As Integer = 140
        Dim LocY As Integer = 10
        Dim Index As Integer = GetIndex(DragBM)
        If Index >= 0 Then
            ' Places the tooltip from the item's position; BMSize 32 at (100, 60) gives (102, 36).
            LocX = CInt(ListViewWin.ListView1.Items(Index).Position.X + BMSize / 2 - 14)
            LocY = CInt(ListViewWin.ListView1.Items(Index).Position.Y + BMSize / 2 - 40)
        End If
        ToolTip2.Show(CopyCount & " files/folders " & Cmnd & " to '" & DragBM & "' folder", ListViewWin.ListView1, LocX, LocY, 5000)
    End Sub

    ''' <summary>
    ''' Reads the icon size from the settings file and falls back to 32 when the file is missing.
    ''' Only even sizes from 16 to 32 result.
    ''' </summary>
    Function GetIcnSize() As Integer
        'Gets the Mini_Menu icon size from file
        If IO.File.Exists(BMSizeFile) Then
            ' The file's text is converted to Integer implicitly.
            BMSize = ReadText(BMSizeFile)
            Dim HalfSize As Double = BMSize / 2
            ' A size whose half is not whole is raised by one, so 17 becomes 18.
            ' The result is then clamped to 16 to 32, so 40 gives 32 and 10 gives 16.
            If HalfSize <> Math.Floor(HalfSize) Then BMSize += 1
            If BMSize > 32 Then BMSize = 32
            If BMSize < 16 Then BMSize = 16             '//Minimum vis icon size is 16*16
        Else
            BMSize = 32
        End If
        Return BMSize
    End Function

    Sub SetImageSize()
        ' The size must be known before the image list is sized and the categories loaded.
        GetIcnSize()
        'Sets the Mini-Menu icon size
        ' Set before LoadCats so the icons added there use the new size.
        ImageList1.ImageSize = New Size(BMSize, BMSize)

        LoadCats()
    End Sub

    Private Sub FolderBookmarksToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FolderBookmarksToolStripMenuItem.Click
        Try
            ' Starts the full program from ProgData when it is there, and otherwise tells the
            ' user.
            If IO.File.Exists(ProgData & "Folder Bookmarks.exe") Then
                ' Mono finds a started program's assemblies only through the platform's separators.
                Process.Start((ProgData & "Folder Bookmarks.exe").Replace("\", IO.Path.DirectorySeparatorChar))
            Else
                MsgBox("Can't Find Folder Bookmarks")
            End If
        Catch ex As Exception
            ErrLog(ex)
        End Try
    End Sub

    Private Sub Options_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Options_Btn.Click
        ' Opens the options menu 12 px right of and 12 px below the button's corner.
        Form_CMS.Show(Options_Btn, 12, 12)
    End Sub

    ''' <summary>
    ''' Shows the selected bookmark's stored path in a tooltip above its icon for 5 seconds, or
    ''' "Bookmark Not Found" when its file is missing.
    ''' </summary>
    Private Sub LocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocationToolStripMenuItem.Click
        If ListViewWin.ListView1.SelectedItems.Count = 0 Then Exit Sub

        Dim Item As ListViewItem = ListViewWin.ListView1.SelectedItems(0)
        ' For BMSize 32, the tooltip is 2 px right of and 24 px above the item's position.
        Dim ToolTipLocationX As Integer = Item.Position.X + (BMSize / 2 - 14)
        Dim ToolTipLocationY As Integer = Item.Position.Y + (BMSize / 2 - 40)
        Dim Cat As String = GetCat()                              'Calls function to get the selected category

        Dim FL As String = ""
        If IO.File.Exists(Categories & Cat & "\" & Item.Text & ".txt") Then
            FL = ReadText(Categories & Cat & "\" & Item.Text & ".txt")
        Else
            FL = "Bookmark Not Found"
        End If
        ToolTip2.Show(FL, ListViewWin.ListView1, ToolTipLocationX, ToolTipLocationY, 5000)
    End Sub

End Class
