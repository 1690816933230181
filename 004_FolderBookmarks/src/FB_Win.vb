Imports Bookmark_Manager

''' <summary>
''' The main window: the categories on the left (All, Recent, then the user's in their order) and
''' the bookmarks of the selected one with their icons on the right. The other windows reach it
''' through its default instance.
''' </summary>
Public Class FB_Win
    'The folders shared with the Mini-Menu and the installer, built as MM_Win builds them
    Public MD As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\"
    'A documents folder at the top, such as root's /root under Mono, has "/" as its parent
    Public HomeDir As String = My.Computer.FileSystem.GetParentPath(MD).TrimEnd("/"c) & "\Application Data\" & "AlveRix\" & "Folder Bookmarks\"
    Public Data As String = HomeDir & "Data\"
    Public Categories As String = Data & "Categories\"
    'Work folder of the older version's archive window (Arc_Win)
    Public ArcDir As String = Data & "Arc\"
    Dim ErrorLog As String = Data & "Error_log.txt"
    Public RecentLeng As Integer = 10

    ''' <summary>
    ''' Set when the form is constructed, not in Load: a worker that names FB_Win gets a new
    ''' instance, which must reach the same database.
    ''' </summary>
    Public WithEvents BM_Mgr As BM_Manager
    Private WithEvents Updt As New Updater.Updater
    ''' <summary>
    ''' The categories in Cat_LB, in the same order, so SelectedIndex indexes them.
    ''' </summary>
    Private Cats() As Category
    'The older version's bookmark text box; its screens still clear it
    Friend RichTextBox1 As New RichTextBox

    Public Sub New()
        InitializeComponent()
        My.Computer.FileSystem.CreateDirectory(Data)
        ' BM_Manager saves and reads icons with Image.Save and Image.FromFile, which need the
        ' platform's separator.
        BM_Mgr = New BM_Manager(Data.Replace("\", IO.Path.DirectorySeparatorChar), HomeDir & "ProgData\", RecentLeng)
    End Sub

    ''' <summary>
    ''' Options > Show Icons
    ''' </summary>
    Public ReadOnly Property Icons As Boolean
        Get
            Return My.Settings.Icons
        End Get
    End Property

    Private Sub FB_Win_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icons_MI.Checked = My.Settings.Icons
        AutoIcon_MI.Checked = My.Settings.AutoIcon
        LoadCats(-1)
    End Sub

#Region "Categories and bookmarks"
    ''' <summary>
    ''' Refills the category list and selects the category with this Index, or All when it is gone.
    ''' Selecting it loads its bookmarks.
    ''' </summary>
    Public Sub LoadCats(ByVal Index As Integer)
        Cats = BM_Mgr.LoadCats(True)
        Cat_LB.Items.Clear()
        For Each Cat As Category In Cats
            Cat_LB.Items.Add(Cat.Name)
        Next
        Cat_LB.SelectedIndex = Math.Max(0, Array.FindIndex(Cats, Function(Cat) Cat.Index = Index))
    End Sub

    ''' <summary>
    ''' -1 for All and -2 for Recent, as BM_Manager numbers them.
    ''' </summary>
    Private Function CatIndex() As Integer
        If Cat_LB.SelectedIndex = -1 Then Return -1
        Return Cats(Cat_LB.SelectedIndex).Index
    End Function

    ''' <summary>
    ''' The selected category's name, "" while All or Recent is selected.
    ''' </summary>
    Public Function GetCat() As String
        If CatIndex() < 0 Then Return ""
        Return Cats(Cat_LB.SelectedIndex).Name
    End Function

    Private Sub Cat_LB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cat_LB.SelectedIndexChanged
        LoadBMs()
    End Sub

    Public Sub LoadBMs()
        If Cat_LB.SelectedIndex <> -1 Then BM_Mgr.LoadBMs(CatIndex(), Icons)
    End Sub

    Private Sub BM_Mgr_Loaded_BMs(ByVal Items() As BM_Item, ByVal ImageList As ImageList, ByVal Index As Integer) Handles BM_Mgr.Loaded_BMs
        ' A load for a category no longer shown (a request dropped while it ran, or the recent
        ' list's own reload) is followed by one for the shown category.
        If Index <> CatIndex() Then
            LoadBMs()
            Exit Sub
        End If
        BM_LV.Items.Clear()
        BM_LV.LargeImageList = ImageList
        For Each Itm As BM_Item In Items
            ' Without icons every bookmark shows the folder graphic in slot 1.
            BM_LV.Items.Add(New ListViewItem(Itm.Name, If(Icons, Itm.IconIndx, 1)) With {.Tag = Itm})
        Next
    End Sub

    ''' <summary>
    ''' Puts each selected bookmark into Recent and starts its target, as the Mini-Menu does.
    ''' </summary>
    Public Sub OpenBMs()
        For Each Item As ListViewItem In BM_LV.SelectedItems
            Dim BM As BM_Item = Item.Tag
            BM_Mgr.UpdateRecent(BM.Index, False)
            Try
                Process.Start(BM.TargetLoc)
            Catch ex As Exception
                ErrLog(ex)
            End Try
        Next
        If CatIndex() = -2 Then LoadBMs()
    End Sub

    Public Sub DelBMs()
        Dim Indexes As New List(Of Integer)
        For Each Item As ListViewItem In BM_LV.SelectedItems
            Indexes.Add(CType(Item.Tag, BM_Item).Index)
        Next
        BM_Mgr.DelBMRange(Indexes.ToArray)
        LoadBMs()
    End Sub

    Private Sub BM_LV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BM_LV.DoubleClick
        OpenBMs()
    End Sub

    Private Sub BM_LV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles BM_LV.KeyDown
        If e.KeyCode = Keys.Enter Then OpenBMs()
        If e.KeyCode = Keys.Delete And BM_LV.SelectedItems.Count > 0 Then
            If MsgBox("Really delete the selected bookmarks?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then DelBMs()
        End If
    End Sub
#End Region

#Region "Commands and options"
    Private Sub AddBM_MI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddBM_MI.Click
        Add_Win.ShowDialog()
    End Sub

    Private Sub CatMgr_MI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CatMgr_MI.Click
        CatMgr_Win.ShowDialog()
    End Sub

    Private Sub ArcMgr_MI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ArcMgr_MI.Click
        ArcMgr_Win.ShowDialog()
    End Sub

    Private Sub CheckDB_MI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckDB_MI.Click
        BM_Mgr.Check_DB()
        LoadCats(CatIndex())
    End Sub

    Private Sub Icons_MI_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Icons_MI.CheckedChanged
        My.Settings.Icons = Icons_MI.Checked
        LoadBMs()
    End Sub

    Private Sub AutoIcon_MI_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoIcon_MI.CheckedChanged
        My.Settings.AutoIcon = AutoIcon_MI.Checked
    End Sub

    Private Sub Update_MI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Update_MI.Click
        Updt.Start(HomeDir, "Folder Bookmarks", My.Settings.UpdateURL, My.Application.Info.Version.ToString)
    End Sub

    Private Sub Updt_ExitApplication() Handles Updt.ExitApplication
        ' Raised on the download worker; closing the window ends the program so the setup can
        ' replace it.
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub
#End Region

#Region "Messages and errors"
    ''' <summary>
    ''' Shows Msg over the bookmarks for Time milliseconds, as the Mini-Menu shows its messages.
    ''' </summary>
    Public Sub NotifyMsg(ByVal Msg As String, Optional ByVal Time As Integer = 5000)
        Notify_TT.Show(Msg, BM_LV, 10, 10, Time)
    End Sub

    Public Sub ErrMsg(ByVal Msg As String)
        MsgBox(Msg, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub BM_Mgr_OnError(ByVal ErrData As Error_Reporting.ErrorData, ByVal ErrMessage As String) Handles BM_Mgr.OnError
        ErrLog(ErrData)
        ' Errors that already asked for a database check come without a message.
        If ErrMessage <> "" Then ErrMsg(ErrMessage)
    End Sub

    Private Sub Updt_OnError(ByVal Ex As Exception) Handles Updt.OnError
        ErrLog(Ex)
    End Sub

    Public Sub ErrLog(ByVal Exception As Exception)
        ErrLog(New Error_Reporting.ErrorData With {.Ex = Exception})
    End Sub

    ''' <summary>
    ''' Appends to the error log in Data, as the Mini-Menu does. A failure while logging is
    ''' swallowed, so calling this from a Catch block never throws again.
    ''' </summary>
    Public Sub ErrLog(ByVal ErrData As Error_Reporting.ErrorData)
        Try
            Dim LogWriter As New IO.StreamWriter(ErrorLog, True)
            LogWriter.WriteLine("<Folder Bookmarks - " & My.Application.Info.Version.ToString & "><" & Now.ToShortDateString() & ", " & Now.ToLongTimeString() & ">")
            LogWriter.WriteLine("")
            LogWriter.WriteLine(ErrData.Ex.ToString())
            If ErrData.OtherInfo <> "" Then LogWriter.WriteLine(ErrData.OtherInfo)
            For Each Val As String In ErrData.DataVals
                LogWriter.WriteLine(Val)
            Next
            LogWriter.WriteLine("")
            LogWriter.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Whether a bookmark's target is a file or a folder that exists.
    ''' </summary>
    Public Function ExistCheck(ByVal Loc As String) As Boolean
        Return IO.File.Exists(Loc) Or IO.Directory.Exists(Loc)
    End Function
#End Region
End Class
