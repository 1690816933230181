''' <summary>
''' Keeps bookmarks, categories and the recent list in one DataSet backed by Bookmarks.XML, with
''' custom icons stored as numbered png files in the same folder. Data is joined directly to file
''' names, so it must end with a path separator.
''' </summary>
Public Class BM_Manager
    'Intro Section
    'Bookmark dataset
    Private BM_Dataset As DataSet
    Private BM_Table As DataTable
    Private Cat_Table As DataTable
    Private Recent_Table As DataTable
    Private Rel As DataRelation

    'For Dynamically resizing recent menu
    Private RecLeng As Integer

    'Data file location
    Private Data As String
    Private _ProgData As String

    'Use icons or simple folder graphic
    Private UseIcons As Boolean = True

    'Default images:
    Private DelImg As Image
    Private FolderImg As Image

    ''' <summary>
    ''' Tells EditBM what to do with a bookmark's custom icon.
    ''' </summary>
    Enum ImageAction
        None = 0
        Add = 1
        Replace = 2
        Remove = 3
    End Enum

    ''' <summary>
    ''' Files below this version are rebuilt through Check_DB; files above it are refused.
    ''' </summary>
    Private Const DBVer As Integer = 3

    Private LoadedDB As Boolean = False

    'Properties
    Public ReadOnly Property Folder_Image As Image
        Get
            Return FolderImg
        End Get
    End Property

    ''' <summary>
    ''' Shared so the supported version can be read without an instance.
    ''' </summary>
    Public Shared ReadOnly Property DataBase_Version As Integer
        Get
            Return DBVer
        End Get
    End Property

    Public ReadOnly Property LoadedDataBase As Boolean
        Get
            Return LoadedDB
        End Get
    End Property

    'Integer for recent library size
    Public Property RecentLength As Integer
        Get
            Return RecLeng
        End Get
        Set(value As Integer)
            ' Unlike the constructor there is no lower bound; the new length applies at the next
            ' UpdateRecent trim, and 0 would empty the list there.
            RecLeng = value
        End Set
    End Property

    'Events
    'Error
    Public Event OnError(ByVal ErrData As Error_Reporting.ErrorData, ByVal ErrMessage As String)
    Public Event ExitApp()

#Region "Startup and loading"
    'Constuctor
    Sub New(ByVal DataDir As String, ByVal ProgData As String, ByVal RecentLength As Integer, Optional ByVal ForceCheck As Boolean = False)
        'Set the data directory
        Data = DataDir
        _ProgData = ProgData

        'Check and set the recent length
        If RecentLength < 1 Then
            ' Values below 1 fall back to 10 entries.
            RecLeng = 10
        Else
            RecLeng = RecentLength
        End If

        'Load default resources
        Dim Assm As System.Reflection.Assembly
        Dim Stm As IO.Stream

        Assm = System.Reflection.Assembly.GetExecutingAssembly()
        ' The streams stay open because Image.FromStream needs its stream for the life of the
        ' image.
        Stm = Assm.GetManifestResourceStream("Bookmark_Manager.Delete.ico")
        DelImg = Image.FromStream(Stm)

        Stm = Assm.GetManifestResourceStream("Bookmark_Manager.Folder.ico")
        FolderImg = Image.FromStream(Stm)

        'Load the database
        LoadDataSet(ForceCheck)
    End Sub

    'Db loading
    Public Sub LoadDataSet(Optional ByVal ForceCheck As Boolean = False)
        Try
            BM_Dataset = New DataSet("Bookmarks")

            'Is the db file forced to be checked
            If ForceCheck = True Then
                Check_DB()
            Else
                'Check if db file exists
                If IO.File.Exists(Data & "Bookmarks.XML") Then
                    'Load existing db
                    Try
                        'Read fle into database
                        BM_Dataset.ReadXml(Data & "Bookmarks.XML", XmlReadMode.ReadSchema)

                        'Check the version
                        Dim DBVersion As Integer = CheckDBVer()

                        ' Both this throw and any failure while reading land in the empty Catch
                        ' below, which then rebuilds the file through Check_DB.
                        If DBVersion < DBVer Then
                            'Incorrect version - check database
                            Throw (New Exception("Invalid DB version detected"))
                        End If

                        ' A newer file is refused without assigning the tables; on the first load
                        ' LoadedDataBase then stays False.
                        If DBVersion > DBVer Then
                            MsgBox("A newer version of the database it detected." & vbNewLine & "Please use the latest version of Folder Bookmarks.", vbOKOnly + vbInformation)
                            Return
                        End If

                        'Set the new table and relation size
                        'If the db is the wrong version then there's something wrong with it. This doesn't have a correct set of tables
                        BM_Table = BM_Dataset.Tables.Item("BM_Data")
                        Cat_Table = BM_Dataset.Tables.Item("Cat_Data")
                        Recent_Table = BM_Dataset.Tables.Item("Recent")
                        Rel = BM_Dataset.Relations.Item("BM")
                        LoadedDB = True

                        'Exit the sub
                        Return
                    Catch
                    End Try

                    'Something went wrong. Try checking the db
                    Check_DB()
                Else
                    'db file not found. Attempt to create a new one
                    Dim dbChecker As New DB_Checker()
                    ' CreateDB's result is passed straight on; given a DataSet this binds to the
                    ' private overload, which only wires up the tables.
                    LoadDataSet(dbChecker.CreateDB(Data & "Bookmarks.XML"))
                End If
            End If
        Catch ex As Exception
            Dim ErrDat As New Error_Reporting.ErrorData
            ErrDat.Ex = ex

            RaiseEvent OnError(ErrDat, "Load bookmark Database failed: " & ex.Message)
        End Try
    End Sub

    'Check database version
    Public Function CheckDBVer() As Integer
        'Get the metadata table
        Dim MetaDataTable As DataTable
        Try
            MetaDataTable = BM_Dataset.Tables.Item("MetaData")
        Catch ex As Exception
            Return 1
        End Try

        ' Throws if the MetaData table or its first row is missing; when called from LoadDataSet
        ' that leads to Check_DB.
        Return CType(MetaDataTable.Rows(0).Item("Ver"), Integer)
    End Function

    'Load an existing database into memory. Used to reload the database when it is created following a db check
    Private Sub LoadDataSet(ByVal InputDataSet As DataSet)
        ' Expects tables named BM_Data, Cat_Data and Recent and a relation named BM in the
        ' supplied set.
        BM_Dataset = InputDataSet

        'Set the new table and relation size
        BM_Table = BM_Dataset.Tables.Item("BM_Data")
        Cat_Table = BM_Dataset.Tables.Item("Cat_Data")
        Recent_Table = BM_Dataset.Tables.Item("Recent")
        Rel = BM_Dataset.Relations.Item("BM")
        LoadedDB = True
    End Sub

    'Save the db
    Public Sub SaveDB()
        Try
            ' The schema is written with the data so the ReadSchema load restores the tables, the
            ' BM relation and the column types.
            BM_Dataset.WriteXml(Data & "Bookmarks.XML", XmlWriteMode.WriteSchema)
        Catch ex As Exception
            Dim errData As New Error_Reporting.ErrorData
            errData.Ex = ex
            errData.OtherInfo = "SaveDB() save failed"

            RaiseEvent OnError(errData, "Save bookmark database failed")
        End Try
    End Sub
#End Region

#Region "Recent"
    'Add to recently used list
    Public Sub UpdateRecent(ByVal BM_Index As Integer, Optional ByVal ReloadAfter As Boolean = True)
        ' The edit waits for a running load to finish reading the tables.
        SyncLock TableLock
            'Get the current index in the recent list
            Dim RecInd As Integer = FindRecentIndex(BM_Index)
            ' Recent_Table is kept oldest first, so a bookmark used again is removed and re-added at
            ' the end to become the newest entry.
            If RecInd = -1 Then
                'New addition
                Dim NewItm As DataRow = Recent_Table.NewRow

                'Set the Index
                NewItm.Item("ID") = BM_Index

                'Add the new item
                Recent_Table.Rows.Add(NewItm)
            Else
                'Remove the old item
                Recent_Table.Rows.RemoveAt(RecInd)

                'Add the new item
                Dim NewItm As DataRow = Recent_Table.NewRow
                NewItm.Item("ID") = BM_Index
                Recent_Table.Rows.Add(NewItm)
            End If

            RemovetoFit()
        End SyncLock

        'Save the db
        SaveDB()

        'Reload recent
        If ReloadAfter = True Then
            ' Waits for a running load to finish, checking up to 51 times 200 ms apart (about 10
            ' seconds) on the calling thread; if the worker is still busy after that, the reload
            ' is silently skipped. The calling thread's messages are handled meanwhile, since the
            ' worker's completion, which ends IsBusy, comes back through them.
            For count = 0 To 50
                If Not LoadBM_BW.IsBusy Then
                    LoadBMs(-2, UseIcons)
                    Exit For
                End If

                If count = 50 Then
                    'Exit
                    Exit For
                End If
                Application.DoEvents()
                Threading.Thread.Sleep(200)
            Next
        End If
    End Sub

    'Make sure all items can fit into data grid view
    Private Sub RemovetoFit()
        ' Trims from index 0, the oldest entry; with RecLeng 10 and 12 rows the two oldest go.
        Do Until Recent_Table.Rows.Count <= RecLeng
            Recent_Table.Rows.RemoveAt(0)
        Loop
    End Sub

    'Check recent
    Public Sub CheckRecent()
        ' Counts how often each bookmark ID appears, indexed by the ID itself and grown to the
        ' largest ID seen.
        Dim IndxArray(-1) As Integer

        For pointer = 0 To Recent_Table.Rows.Count - 1
            ' The loop bound was fixed when the loop started, so after removals the pointer can
            ' pass the shrunken table; this stops there.
            If pointer >= Recent_Table.Rows.Count Then Exit Sub

            'Make pointer reference indx
            If Not Recent_Table.Rows(pointer).IsNull("ID") Then
                Dim indx As Integer = CType(Recent_Table.Rows(pointer).Item("ID"), Integer)

                'Check referenced item exists
                If GetRowIndex(indx) = -1 Then
                    'Item was null or doesn't exists, delete
                    Recent_Table.Rows.RemoveAt(pointer)

                    ' Stepping back one makes Next revisit this position, which now holds the row
                    ' that followed the removed one.
                    pointer -= 1    'Take one away from pointer for the next run around
                    Continue For
                Else
                    'Add to dupe checking array
                    If IndxArray.Length > indx Then
                        IndxArray(indx) += 1
                    Else
                        ReDim Preserve IndxArray(indx)
                        IndxArray(indx) += 1
                    End If

                    'Check for duplicate item
                    If IndxArray(indx) > 1 Then
                        'Duplicate: Remove
                        Recent_Table.Rows.RemoveAt(pointer)

                        ' Only the first, oldest occurrence of an ID survives; later duplicates
                        ' are removed.
                        pointer -= 1    'Take one away from pointer for the next run around
                    Else
                        'Keep
                        Continue For
                    End If
                End If
            Else
                'Null value
                Recent_Table.Rows.RemoveAt(pointer)

                pointer -= 1    'Take one away from pointer for the next run around
            End If
        Next
    End Sub
#End Region

#Region "Categories"
    'Add cat
    Public Sub AddCat(ByRef Cat As Category)
        Cat.Index = GetNextCatIndex()

        Dim NewItm As DataRow = Cat_Table.NewRow
        NewItm.Item("ID") = Cat.Index
        NewItm.Item("Name") = Cat.Name
        ' New categories go last; Orders are meant to run 0 to Count-1 without gaps, which
        ' LoadCats, MoveCatUp and MoveCatDown rely on.
        NewItm.Item("Order") = Cat_Table.Rows.Count

        Cat_Table.Rows.Add(NewItm)
        SaveDB()
    End Sub

    'Delete Cat
    Public Sub DelCat(ByVal Index As Integer, ByVal DelItems As Boolean)
        Dim CatInd As Integer = GetCatRowIndex(Index)
        If CatInd = -1 Then Exit Sub

        'Get the order index
        Dim OrderInd As Integer = CType(Cat_Table.Rows(CatInd).Item("Order"), Integer)

        'Either delete everything (and the cat) or just the cat and place the cat into BM_Data without a reference
        If DelItems = True Then
            'Delete everything
            Cat_Table.Rows.RemoveAt(CatInd)
            ' Drops recent entries whose bookmark no longer exists after the removal.
            CheckRecent()
        Else
            'Delete cat and move items to root
            Dim ChildRows() As DataRow = Cat_Table.Rows.Item(CatInd).GetChildRows("BM")
            Dim NewItms(ChildRows.Length - 1) As DataRow
            Dim Pointer As Integer = 0

            For Each Row As DataRow In ChildRows
                Dim NewItm As DataRow = BM_Table.NewRow
                NewItm.Item("Name") = Row.Item("Name")
                NewItm.Item("ID") = Row.Item("ID")
                NewItm.Item("Target") = Row.Item("Target")
                NewItm.Item("Cust_Icon") = Row.Item("Cust_Icon")

                NewItms(Pointer) = NewItm
                Pointer += 1
            Next

            'Delete cat
            Cat_Table.Rows.RemoveAt(CatInd)

            For Each Itm As DataRow In NewItms
                BM_Table.Rows.Add(Itm)
            Next
        End If

        'And fix the order index
        FixOrder(OrderInd)

        'Save
        SaveDB()
    End Sub

    ''' <summary>
    ''' Shifts every later Order down by one; each row with a null Order is reported through
    ''' OnError, but the user message is shown only once per call.
    ''' </summary>
    Private Sub FixOrder(ByVal RemovedOrder As Integer)
        Dim AlreadyShown As Boolean = False
        For Each Row As DataRow In Cat_Table.Rows
            If Row.IsNull("Order") = False Then
                If Row.Item("Order") > RemovedOrder Then Row.Item("Order") -= 1
            Else
                If AlreadyShown = False Then
                    'First iteration with error
                    'Report error and run a db check
                    CheckDBMsg()
                    AlreadyShown = True
                End If

                Dim ErrData As New Error_Reporting.ErrorData
                ErrData.Ex = New Exception("DB Error - Order null value @ BM_Manager.FixOrder()")
                ErrData.DataVals.Add("RemoveOrder: " & CType(RemovedOrder, String))
                ErrData.DataVals.Add("Cat_Table Length: " & CType(Cat_Table.Rows.Count, String))
                ErrData.OtherInfo = "Presented database check message to user."

                RaiseEvent OnError(ErrData, "")
            End If
        Next
    End Sub

    'Check cat name doesn't already exist & edit cat name
    Public Sub EditCat(ByVal NewCat As Category)
        ' No name check happens here; CheckCatName is separate. A negative index throws through
        ' CheckCatIndex.
        If CheckCatIndex(NewCat.Index) = True Then
            Dim row As DataRow = Cat_Table.Rows(GetCatRowIndex(NewCat.Index))
            row.Item("Name") = NewCat.Name
            SaveDB()
        End If
    End Sub

    'Add BM to cat
    Public Sub AddtoCat(ByVal BM_Index As Integer, ByVal Cat_Index As Integer, Optional ByVal SaveAfter As Boolean = True)
        Dim BMInd As Integer = GetRowIndex(BM_Index)
        Dim CatInd As Integer = GetCatRowIndex(Cat_Index)

        If BMInd = -1 Or CatInd = -1 Then Exit Sub

        Dim Row As DataRow = BM_Table.Rows(BMInd)


        Row.Item("Category") = Cat_Index

        If SaveAfter Then SaveDB()
    End Sub

    'Update BM's category
    Public Sub EditBMCat(ByVal BMIndex As Integer, ByVal NewCatIndex As Integer)
        Dim BMInd As Integer = GetRowIndex(BMIndex)
        Dim CatInd As Integer = GetCatRowIndex(NewCatIndex)

        If BMInd = -1 Or CatInd = -1 Then Exit Sub

        Dim Row As DataRow = BM_Table.Rows(BMInd)

        ' Not saved here; the caller has to call SaveDB.
        Row.Item("Category") = NewCatIndex

        'Save done later
    End Sub

    'Delete BM from Cat
    Public Sub DelfromCat(ByVal BM_Index As Integer)
        Dim Ind As Integer = GetRowIndex(BM_Index)
        If Ind = -1 Then Exit Sub

        Dim Row As DataRow = BM_Table.Rows(Ind)

        ' The row is rebuilt without a Category and put back at the same position, so its place in
        ' the All list is unchanged. Nothing is saved here.
        Dim NewItm As DataRow = BM_Table.NewRow
        NewItm.Item("ID") = Row.Item("ID")
        NewItm.Item("Name") = Row.Item("Name")
        NewItm.Item("Target") = Row.Item("Target")
        NewItm.Item("Cust_Icon") = Row.Item("Cust_Icon")

        BM_Table.Rows.Remove(Row)
        BM_Table.Rows.InsertAt(NewItm, Ind)
    End Sub

    'Load Cats
    Public Function LoadCats(Optional ByVal LoadDefault As Boolean = True) As Category()
        'Create the all/recent cat
        Dim Cats(Cat_Table.Rows.Count + 1) As Category
        Dim count As Integer = 2
        If LoadDefault Then
            Dim All As New Category(), Recent As New Category
            All.Index = -1
            All.Name = "All"
            Recent.Index = -2
            Recent.Name = "Recent"

            Cats(0) = All
            Cats(1) = Recent
        Else
            ' Without defaults the array holds exactly one slot per category and each category
            ' goes to slot Order.
            Array.Resize(Cats, Cat_Table.Rows.Count)
            count = 0
        End If

        'Add extra two to loadcatitms and loop 
        Dim Add As Integer = 0
        If LoadDefault Then
            Add = 2
        End If
        Dim AlreadyShown As Boolean = False
        For Each Row As DataRow In Cat_Table.Rows
            If Row.IsNull("Order") = False Then
                Dim Cat As New Category
                Cat.Index = CType(Row.Item("ID"), Integer)
                Cat.Name = CType(Row.Item("Name"), String)
                Cats(Add + Row.Item("Order")) = Cat
                count += 1
            Else
                If AlreadyShown = False Then
                    'First iteration with error
                    'Report error and run a db check
                    CheckDBMsg()
                    AlreadyShown = True
                End If

                Dim ErrData As New Error_Reporting.ErrorData
                ErrData.Ex = New Exception("DB Error - Order null value @ BM_Manager.LoadCats()")
                ErrData.DataVals.Add("Item's Row Index: " & CType(Cat_Table.Rows.IndexOf(Row), String))
                ErrData.DataVals.Add("Cat_Table Length: " & CType(Cat_Table.Rows.Count, String))
                ErrData.OtherInfo = "Presented database check message to user."

                RaiseEvent OnError(ErrData, "")
            End If
        Next

        'Removent remove empty items
        Dim NewCatList As New List(Of Category)
        For Each itm In Cats
            If Not IsNothing(itm) Then
                NewCatList.Add(itm)
            Else
                ' An empty slot means the Orders had a gap or a duplicate Order overwrote another
                ' slot; empties are dropped from the result and the user is told once.
                If AlreadyShown = False Then
                    'Not empty and empty items aren't caused by null Orders
                    'Report error and run a db check
                    CheckDBMsg()
                    AlreadyShown = True
                End If

            End If
        Next

        'Return the list
        Return NewCatList.ToArray
    End Function

    'Move cat up/down
    Public Sub MoveCatUp(ByVal CatIndex As Integer)
        Dim Ind As Integer = GetCatRowIndex(CatIndex)
        If Ind = -1 Then Exit Sub

        Dim Order As Integer = CType(Cat_Table.Rows(Ind).Item("Order"), Integer)

        If Order = 0 Then
            Exit Sub
        End If

        ' Assumes Orders are contiguous, so the category above holds Order-1; the two rows then
        ' swap values.
        Dim SwapInd As Integer = GetOrderRowIndex(Order - 1)

        Cat_Table.Rows(Ind).Item("Order") = Order - 1
        Cat_Table.Rows(SwapInd).Item("Order") = Order

        SaveDB()
    End Sub

    Public Sub MoveCatDown(ByVal CatIndex As Integer)
        Dim Ind As Integer = GetCatRowIndex(CatIndex)
        If Ind = -1 Then Exit Sub

        Dim Order As Integer = CType(Cat_Table.Rows(Ind).Item("Order"), Integer)

        ' Count-1 is the highest Order when the Orders run without gaps.
        If Order = Cat_Table.Rows.Count - 1 Then
            Exit Sub
        End If

        Dim SwapInd As Integer = GetOrderRowIndex(Order + 1)

        Cat_Table.Rows(Ind).Item("Order") = Order + 1
        Cat_Table.Rows(SwapInd).Item("Order") = Order

        SaveDB()
    End Sub
#End Region

    'Remove from recently used list
    Public Sub RemoveFromRecent(ByVal Index As Integer, Optional ByVal SaveAfter As Boolean = True)
        Dim Ind As Integer = FindRecentIndex(Index)
        If Ind = -1 Then Exit Sub

        Recent_Table.Rows.RemoveAt(Ind)

        If SaveAfter Then SaveDB()
    End Sub

#Region "Load Bookmarks"
    '////Bookmarks
    'Load Bms
    Private WithEvents LoadBM_BW As New System.ComponentModel.BackgroundWorker
    'Held while the worker reads the tables and while they are edited from another thread
    Private ReadOnly TableLock As New Object
    ''' <summary>
    ''' CatIndex echoes the requested view so a handler can tell which list the result belongs to.
    ''' </summary>
    Public Event Loaded_BMs(ByVal Items() As BM_Item, ByVal ImageList As ImageList, ByVal CatIndex As Integer)

    Public Sub LoadBMs(ByVal CatIndx As Integer, ByVal Icons As Boolean)
        'Load the BMs in the background
        If LoadBM_BW.IsBusy Then
            ' A request made while a load runs is dropped, not queued.
            Exit Sub
        End If

        Dim args(1) As Object
        ' Remembered so UpdateRecent's reload uses the same icon setting.
        UseIcons = Icons
        args(0) = CatIndx
        args(1) = Icons
        LoadBM_BW.RunWorkerAsync(args)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread: reads the tables, checks each target on disk and builds the image
    ''' list; the result array holds items, image list and category index.
    ''' </summary>
    Private Sub LoadBM_BW_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles LoadBM_BW.DoWork
        Try
            Dim args() As Object = CType(e.Argument, Object())
            Dim Icns As Boolean = CType(args(1), Boolean)
            Dim CatIndx As Integer = CType(args(0), Integer)

            'First load the class structure of BMs
            Dim ImageList As New ImageList()
            ImageList.ImageSize = New Size(32, 32)
            ImageList.ColorDepth = ColorDepth.Depth32Bit

            ' Read under TableLock, which the edits of the recent list and deletes take.
            Dim Items() As BM_Item
            SyncLock TableLock
                Items = LoadCatItms(CatIndx)
            End SyncLock

            'File association dictionary for custminimising icons loaded
            Dim FileAssocDict As New Dictionary(Of String, Integer)
            ' Image list slots 0 and 1 hold the delete and folder images added below, so per-item
            ' icons start at 2; missing targets use 0 and folders use 1.
            Dim Pointer As Integer = 2

            'Add custom sys icons to image list
            ImageList.Images.Add(DelImg)
            ImageList.Images.Add(FolderImg)

            For index = 0 To Items.Length - 1
                Dim itm As BM_Item = Items(index)

                'Determine target type
                If IO.File.Exists(itm.TargetLoc) Then
                    itm.TargetExists = True
                    itm.File = True
                ElseIf IO.Directory.Exists(itm.TargetLoc) Then
                    itm.TargetExists = True
                    itm.File = False
                Else
                    itm.TargetExists = False
                    itm.File = False
                End If

                'Determine icon to load
                If Icns = True Then
                    If itm.CustIconIndex <> -1 Then
                        'Custom icon
                        If itm.TargetExists Then
                            If IO.File.Exists(Data & CType(itm.CustIconIndex, String) & ".png") Then
                                Dim TmpIconHandle As System.Drawing.Image = Drawing.Image.FromFile(Data & CType(itm.CustIconIndex, String) & ".png")
                                ' The clone is kept and the original disposed because
                                ' Image.FromFile holds the file open until disposal, which would
                                ' block later saves or deletes of that png.
                                ImageList.Images.Add(TmpIconHandle.Clone())
                                TmpIconHandle.Dispose()

                                itm.IconIndx = Pointer
                                Pointer += 1
                            Else
                                ' A custom icon whose png is missing falls back to the target's
                                ' associated icon, jumping into the ordinary file/folder branch
                                ' below.
                                GoTo notoverlay
                            End If
                        Else
                            'Default file icon
                            itm.IconIndx = 0
                        End If
                    Else
                        If itm.TargetExists Then
notoverlay:
                            If itm.File Then
                                'Target is a file
                                Dim ext As String = Common_Ops.GetExt(Common_Ops.GetName(itm.TargetLoc))
                                ' Shortcuts and programs carry their own icons, so each gets its
                                ' own slot; other files share one slot per extension, so three
                                ' .txt targets add a single image.
                                If ext.ToLower = ".lnk" Or ext.ToLower = ".exe" Then
                                    'No file assoc for shortcut unique icons
                                    ImageList.Images.Add(System.Drawing.Icon.ExtractAssociatedIcon(itm.TargetLoc))
                                    itm.IconIndx = Pointer
                                    Pointer += 1
                                Else
                                    If FileAssocDict.ContainsKey(ext) Then
                                        FileAssocDict.TryGetValue(ext, itm.IconIndx)
                                    Else
                                        ImageList.Images.Add(System.Drawing.Icon.ExtractAssociatedIcon(itm.TargetLoc))
                                        FileAssocDict.Add(ext, Pointer)

                                        itm.IconIndx = Pointer
                                        Pointer += 1
                                    End If
                                End If
                            Else
                                'Target is a folder
                                itm.IconIndx = 1
                            End If
                        Else
                            'Default file icon
                            itm.IconIndx = 0
                        End If
                    End If
                End If
            Next

            'Add the image list to the object array
            Dim result(2) As Object
            result(0) = Items
            result(1) = ImageList
            result(2) = CatIndx

            'Pass the items & imagelist to the work completed event
            e.Result = result
        Catch ex As Exception
            Dim ErrDat As New Error_Reporting.ErrorData
            ErrDat.Ex = ex
            ErrDat.OtherInfo = "BM_Manager LoadBM_BW Async operation error"

            RaiseEvent OnError(ErrDat, "Async Load bookmarks failed: " & ex.Message)
            ' Marking the work cancelled makes the completed handler skip Loaded_BMs, so a failed
            ' load is reported only through OnError, and that event is raised on the worker
            ' thread.
            e.Cancel = True
        End Try
    End Sub

    'Load Catitems populates the array objects with information from the database into structures for display in a datagridview
    Public Function LoadCatItms(ByVal CatIndx As Integer) As BM_Item()
        ' -1 returns every bookmark, -2 the recent list newest first, any other value the
        ' bookmarks of that category; an unknown category gives an empty array, and on error
        ' whatever was built so far is returned.
        Dim Items(-1) As BM_Item

        Try
            If CatIndx = -1 Then
                'Return all BMs

                ReDim Preserve Items(BM_Table.Rows.Count - 1)

                Dim count As Integer = 0
                'Populate bm structures
                For Each Row As DataRow In BM_Table.Rows
                    'Add to list of bookmark list since recent has limited size
                    Dim NewItm As New BM_Item

                    NewItm.Index = CType(Row.Item("ID"), Integer)
                    NewItm.Name = CType(Row.Item("Name"), String)
                    NewItm.TargetLoc = CType(Row.Item("Target"), String)

                    If Not Row.IsNull("Category") Then NewItm.CatIndex = CType(Row.Item("Category"), Integer)

                    If Not Row.IsNull("Cust_Icon") Then NewItm.CustIconIndex = CType(Row.Item("Cust_Icon"), Integer)

                    Items(count) = NewItm
                    count += 1
                Next
            ElseIf CatIndx = -2 Then
                'Return recently used BMs in order of recently used
                'In recent aray with values reversed
                ReDim Preserve Items(Recent_Table.Rows.Count - 1)
                Dim count As Integer = 0

                ' Rows are read backwards so the returned array is newest first.
                For pntr = Recent_Table.Rows.Count - 1 To 0 Step -1
                    Dim ItmInfo As New BM_Item

                    'Get the index of the BM
                    ItmInfo.Index = CType(Recent_Table.Rows(pntr).Item("ID"), Integer)
                    Dim ItmRowIndx As Integer = GetRowIndex(ItmInfo.Index)

                    If ItmRowIndx >= 0 Then
                        'List item exists as contains correct number of cat objects
                        Dim ReadRow As DataRow = BM_Table.Rows(ItmRowIndx)
                        ItmInfo.Name = CType(ReadRow.Item("Name"), String)
                        ItmInfo.TargetLoc = CType(ReadRow.Item("Target"), String)
                        If Not ReadRow.IsNull("Category") Then
                            ItmInfo.CatIndex = CType(ReadRow.Item("Category"), Integer)
                        Else
                            ItmInfo.CatIndex = -1
                        End If

                        If Not ReadRow.IsNull("Cust_Icon") Then
                            ItmInfo.CustIconIndex = CType(ReadRow.Item("Cust_Icon"), Integer)
                        End If

                        Items(count) = ItmInfo
                        count += 1
                    Else
                        'Problem woth database or removed item still in list
                        'Will be fixed on it's own accord
                    End If

                Next

                'Resize the final array to the count
                ReDim Preserve Items(count - 1)
            Else
                'Return BMs in a specified category
                Dim CatRowIndx As Integer = GetCatRowIndex(CatIndx)
                If CatRowIndx >= 0 Then
                    'List item exists as contains correct number of cat objects
                    For Each BMRow As DataRow In Cat_Table.Rows(CatRowIndx).GetChildRows("BM")
                        'Resize the array
                        ReDim Preserve Items(Items.Length)

                        Dim BMRec As New BM_Item

                        BMRec.Index = CType(BMRow.Item("ID"), Integer)
                        BMRec.Name = CType(BMRow.Item("Name"), String)
                        BMRec.TargetLoc = CType(BMRow.Item("Target"), String)
                        BMRec.CatIndex = CatIndx
                        If Not BMRow.IsNull("Cust_Icon") Then BMRec.CustIconIndex = CType(BMRow.Item("Cust_Icon"), Integer)

                        Items(Items.Length - 1) = BMRec
                    Next
                End If
            End If
        Catch ex As Exception
            Dim ErrData As New Error_Reporting.ErrorData
            ErrData.Ex = ex
            ErrData.DataVals.Add("CatIndx: " & CType(CatIndx, String))
            ErrData.OtherInfo = "Presented database check message to user."

            'Report error
            RaiseEvent OnError(ErrData, "")
            CheckDBMsg()
        End Try

        Return Items
    End Function

    Private Sub LoadBM_BW_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles LoadBM_BW.RunWorkerCompleted
        ' Reading e.Result after a cancelled run throws, which is why the result is only unpacked
        ' when the work finished normally.
        If e.Cancelled = False Then
            Dim Res() As Object = CType(e.Result, Object())
            RaiseEvent Loaded_BMs(CType(Res(0), BM_Item()), CType(Res(1), ImageList), CType(Res(2), Integer))
        End If
    End Sub
#End Region

#Region "Edit BMs"
    'Add BM
    Public Sub AddBM(ByRef BMData As BM_Item, Optional ByVal SaveAfter As Boolean = True)
        BMData.Index = GetNextAvailableIndex()

        Dim NewItm As DataRow = BM_Table.NewRow
        NewItm.Item("ID") = BMData.Index
        NewItm.Item("Name") = BMData.Name
        NewItm.Item("Target") = BMData.TargetLoc

        'Save the new icon
        Dim PNGIndex As Integer

        ' A CustIconIndex other than -1 only signals that an icon is wanted; the image is written
        ' to the next free png number, disposed, and that number stored. Without an image the
        ' bookmark is stored with -1.
        If BMData.CustIconIndex <> -1 Then
            If Not IsNothing(BMData.Custom_Icon) Then
                PNGIndex = GetNextCustIconIndex()
                BMData.Custom_Icon.Save(Data & CType(PNGIndex, String) & ".png")
                ' Disposed after saving, so the caller's image can't be used afterwards.
                BMData.Custom_Icon.Dispose()

                BMData.CustIconIndex = PNGIndex
            Else
                BMData.CustIconIndex = -1
            End If
        End If

        NewItm.Item("Cust_Icon") = BMData.CustIconIndex

        BM_Table.Rows.Add(NewItm)

        If SaveAfter Then SaveDB()
    End Sub

    'Delete item / with flag for saving
    Public Sub DelBM(ByVal Index As Integer, Optional ByVal SaveAfter As Boolean = True)
        Dim Ind As Integer = GetRowIndex(Index)
        If Ind >= 0 Then
            'Get icon index for deletion
            Dim row As DataRow = BM_Table.Rows(Ind)
            Dim CustIconIndex As Integer = -1
            If Not row.IsNull("Cust_Icon") Then
                CustIconIndex = CType(row.Item("Cust_Icon"), Integer)
            End If

            'Delete custom icon
            If CustIconIndex <> -1 Then
                ' A failed png delete is ignored; the bookmark is still removed.
                If IO.File.Exists(Data & CType(CustIconIndex, String) & ".png") Then
                    Try
                        My.Computer.FileSystem.DeleteFile(Data & CType(CustIconIndex, String) & ".png")
                    Catch ex As Exception

                    End Try
                End If
            End If

            'Remove from bookmark table
            BM_Table.Rows.RemoveAt(Ind)

            'Find recent index and remove
            Dim RecInd As Integer = FindRecentIndex(Index)
            ' Only the first recent entry for this ID is removed; CheckRecent clears any
            ' duplicates.
            If RecInd <> -1 Then Recent_Table.Rows.RemoveAt(RecInd)

            If SaveAfter Then SaveDB()
        End If
    End Sub

    'Delete items in range
    Public Sub DelBMRange(ByVal Indexes() As Integer)
        SyncLock TableLock
            For Each Indx As Integer In Indexes
                ' Each delete skips its own save so the file is written once for the whole range.
                DelBM(Indx, False)
            Next
        End SyncLock

        SaveDB()
    End Sub

    'Edit item
    Public Sub EditBM(ByVal NewData As BM_Item, ByVal Image_Action As ImageAction)
        'Load current BM data
        Dim row As DataRow
        Dim ExistInd As Integer
        ExistInd = GetRowIndex(NewData.Index)

        If ExistInd <> -1 Then
            row = BM_Table.Rows(ExistInd)
            row.Item("Name") = NewData.Name
            row.Item("Target") = NewData.TargetLoc

            'Determine icon customisation action
            If Image_Action <> ImageAction.None Then
                'Get the current custom icon index
                Dim CustIconIndex As Integer = -1
                If Not row.IsNull("Cust_Icon") Then
                    CustIconIndex = CType(row.Item("Cust_Icon"), Integer)
                End If

                ' Add always takes a new file number from GetNextCustIconIndex, while Replace
                ' overwrites the existing png under the same number.
                If Image_Action = ImageAction.Add Then
                    'Add image
                    If IsNothing(NewData.Custom_Icon) Then GoTo SaveChanges

                    CustIconIndex = GetNextCustIconIndex()

                    'Save the icon
                    NewData.Custom_Icon.Save(Data & CType(CustIconIndex, String) & ".png")
                    row.Item("Cust_Icon") = CustIconIndex

                    'Kill resources
                    NewData.Custom_Icon.Dispose()
                ElseIf Image_Action = ImageAction.Replace Then
                    'Replace
                    If CustIconIndex = -1 Then GoTo SaveChanges
                    If IsNothing(NewData.Custom_Icon) Then GoTo SaveChanges

                    'Save the icon
                    NewData.Custom_Icon.Save(Data & CType(CustIconIndex, String) & ".png")

                    'Kill resources
                    NewData.Custom_Icon.Dispose()
                ElseIf Image_Action = ImageAction.Remove Then
                    If CustIconIndex = -1 Then GoTo SaveChanges

                    'Delete and release icon
                    If IO.File.Exists(Data & CType(CustIconIndex, String) & ".png") Then
                        ' The link is cleared only when the png exists.
                        row.Item("Cust_Icon") = -1
                        My.Computer.FileSystem.DeleteFile(Data & CType(CustIconIndex, String) & ".png")
                    End If
                End If
            End If
        End If

' Every path ends here, including an unknown index or a skipped icon step, so name and target
' edits are always saved.
SaveChanges:
        SaveDB()
    End Sub

    'Retreives custom icon for BM. Best plac to handel errors
    Public Function GetCustomIcon(ByVal BM_Index As Integer) As Image
        'Get the icon into a variable
        Dim BlankBmp As New Bitmap(1, 1)

        Dim Ind As Integer = GetRowIndex(BM_Index)

        ' Callers always get an image; a 1x1 bitmap means no custom icon.
        If Ind = -1 Then Return BlankBmp

        Dim row As DataRow = BM_Table.Rows(Ind)

        If Not row.IsNull("Cust_Icon") Then
            If IO.File.Exists(Data & row.Item("Cust_Icon") & ".png") Then
                Dim Ico As Image = Image.FromFile(Data & row.Item("Cust_Icon") & ".png")

                Dim IconBmp As Image
                ' The clone detaches the result from the file, which Image.FromFile keeps open
                ' until disposed.
                IconBmp = CType(Ico.Clone, Image)
                Ico.Dispose()
                BlankBmp.Dispose()

                Return IconBmp
            Else
                'Custom icon data file did not exist
                Return BlankBmp
            End If
        Else
            'No custom icon index
            Return BlankBmp
        End If
    End Function
#End Region

#Region "Relational lookup methods"
    'Check if an index exists
    Public Function CheckIndex(ByVal Index As UInteger) As Boolean
        ' The parameter is UInteger, so a negative Integer argument such as the -1 All or -2
        ' Recent index throws OverflowException on conversion instead of returning False.
        If GetRowIndex(CType(Index, Integer)) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function CheckName(ByVal Name As String) As Boolean
        If GetNameIndex(Name) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    'Cat funcs
    Public Function CheckCatIndex(ByVal Index As UInteger) As Boolean
        ' Same UInteger rule as CheckIndex: negative category indexes throw rather than return
        ' False.
        If GetCatRowIndex(CType(Index, Integer)) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function CheckCatName(ByVal Name As String) As Boolean
        If GetCatNameIndex(Name) = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Function GetNextAvailableIndex() As Integer
        Dim Ind As Integer = 0
        Do While True
            ' Lowest unused ID, reusing gaps: with IDs 0, 1 and 3 in use this returns 2. Each
            ' probe scans the whole table.
            If GetRowIndex(Ind) = -1 Then Return Ind

            Ind += 1
        Loop
        Return 0
    End Function

    Private Function GetNextCatIndex() As Integer
        Dim Ind As Integer = 0
        Do While True
            ' Same gap-filling rule for category IDs.
            If GetCatRowIndex(Ind) = -1 Then Return Ind

            Ind += 1
        Loop
        Return 0
    End Function

    Public Function GetRowIndex(ByVal Index As Integer) As Integer
        For indx As Integer = 0 To BM_Table.Rows.Count - 1
            ' Returns the row position in BM_Table, not the ID; with IDs 0 and 2 left, ID 2 sits
            ' at position 1.
            If BM_Table.Rows(indx)("ID") = Index Then Return indx
        Next

        Return -1
    End Function

    Public Function GetCatRowIndex(ByVal Index As Integer) As Integer
        For indx As Integer = 0 To Cat_Table.Rows.Count - 1
            If Cat_Table.Rows(indx)("ID") = Index Then Return indx
        Next

        Return -1
    End Function

    Public Function GetNameIndex(ByVal Name As String) As Integer
        For indx As Integer = 0 To BM_Table.Rows.Count - 1
            ' Exact, case-sensitive match, unlike the category name and target lookups, which
            ' compare upper-cased text.
            If BM_Table.Rows(indx)("Name") = Name Then Return indx
        Next

        Return -1
    End Function

    Public Function GetCatNameIndex(ByVal Name As String) As Integer
        Name = Name.ToUpper

        For indx As Integer = 0 To Cat_Table.Rows.Count - 1
            ' Case-insensitive, so "Work" and "WORK" count as the same category name.
            If Cat_Table.Rows(indx)("Name").ToUpper = Name Then Return indx
        Next

        Return -1
    End Function

    Public Function GetItemCat(ByVal BM_Index As Integer) As Category
        'Return the cat of an item
        Dim rowInd As Integer = GetRowIndex(BM_Index)

        ' A bookmark with no Category fails the conversion below; the empty Catch turns that into
        ' the Index -1 response.
        Try
            If rowInd <> -1 Then
                Dim BMRow As DataRow = BM_Table.Rows(rowInd)

                Dim CatIndx As Integer = CType(BMRow.Item("Category"), Integer)

                Dim CatRow As DataRow = Cat_Table.Rows(GetCatRowIndex(CatIndx))

                'Create an object for return
                Dim RetCat As New Category()
                RetCat.Index = CType(CatRow.Item("ID"), Integer)
                RetCat.Name = CType(CatRow.Item("Name"), String)

                Return RetCat
            End If
        Catch
        End Try

        'Package un-assigned response object
        Dim RespObj As New Category()
        RespObj.Index = -1

        Return RespObj
    End Function

    'Functions for finding in the recent library
    Public Function FindRecentIndex(ByVal Index As Integer) As Integer
        ' Returns the first match only.
        For indx As Integer = 0 To Recent_Table.Rows.Count - 1
            If Recent_Table.Rows(indx)("ID") = Index Then Return indx
        Next

        Return -1
    End Function

    Private Function GetOrderRowIndex(ByVal OrderVal As Integer) As Integer
        Dim AlreadyShown As Boolean = False
        For indx As Integer = 0 To Cat_Table.Rows.Count - 1
            If Not Cat_Table.Rows(indx).IsNull("Order") Then
                If Cat_Table.Rows(indx)("Order") = OrderVal Then Return indx
            Else
                If AlreadyShown = False Then
                    'First iteration with error
                    'Report error and run a db check
                    CheckDBMsg()
                    AlreadyShown = True
                End If

                Dim ErrData As New Error_Reporting.ErrorData
                ErrData.Ex = New Exception("DB Error - Order null value @ BM_Manager.GetOrderRowIndex()")
                ErrData.DataVals.Add("OrderVal: " & CType(OrderVal, String))
                ErrData.DataVals.Add("Cat_Table Length: " & CType(Cat_Table.Rows.Count, String))
                ErrData.OtherInfo = "Presented database check message to user."

                RaiseEvent OnError(ErrData, "")
            End If
        Next

        ' -1 when no category holds this Order.
        Return -1
    End Function

    'Get target index
    Public Function GetTargetRowIndex(ByVal Target As String) As Integer
        Target = Target.ToUpper

        For indx As Integer = 0 To BM_Table.Rows.Count - 1
            If BM_Table.Rows(indx)("Target").ToUpper = Target Then Return indx
        Next

        Return -1
    End Function

    'Next custom icon index
    Public Function GetNextCustIconIndex() As Integer
        Try
            Dim Ind As Integer = 0
            Do While True
                ' Picks the lowest number with no png in the data folder, so with 0.png and 1.png
                ' present it returns 2; any file error yields 0.
                If Not IO.File.Exists(Data & CType(Ind, String) & ".png") Then Return Ind

                Ind += 1
            Loop
        Catch ex As Exception

        End Try
        Return 0
    End Function
#End Region

#Region "Check Database"
    Public Sub Check_DB()
        Try
            ' The checker's result replaces the in-memory data set outright.
            Dim DBChecker As New DB_Checker(),
                NewDS As DataSet = DBChecker.CheckDB(Data & "Bookmarks.XML", "")

            LoadDataSet(NewDS)
        Catch ex As Exception
            Dim ErrData As New Error_Reporting.ErrorData
            ErrData.Ex = ex

            RaiseEvent OnError(ErrData, "Check database failed.")
        End Try
    End Sub

    ''' <summary>
    ''' Modal message, reached from several load and ordering paths.
    ''' </summary>
    Public Sub CheckDBMsg()
        'Warn the user to manually check the DB as there's a silent error occuring somewhere
        MsgBox("There appears to be an error in the database. Run a database check (Options > Check Database) as soon as possible.", vbOKOnly + vbExclamation)
    End Sub
#End Region
End Class
