' Packs every category folder and its bookmark files into one text archive, and unpacks such an
' archive back into the categories folder. Compress walks the categories directory and writes
' marker lines around each folder name, file name and file text. A restore runs on a background
' worker: Decompress unpacks the archive into a scratch archive directory, the optional wipe and
' existence filter run, Intergrate merges the scratch folders into the categories folder, and the
' scratch directory is emptied. The checkbox options are copied into fields before the worker
' starts, and Complete carries the outcome to the completion handler.
Imports System.IO
Imports System.ComponentModel

Public Class Arc_Win
    ''' <summary>
    ''' Names are appended straight onto this path, so it must end in a separator; otherwise
    ''' InArcDir resolves every unpacked entry outside it and Decompress rejects the archive.
    ''' </summary>
    Dim ArcDir As String = FB_Win.ArcDir
    ''' <summary>
    ''' These four fields are filled from the checkboxes in RArc_Btn_Click and read by the worker
    ''' thread instead of the controls.
    ''' </summary>
    Dim Clear As Boolean = False
    Dim CheckExist As Boolean = True
    Dim Del As Boolean = False
    ''' <summary>
    ''' Only Intergrate sets this True, and failures in Decompress, Intergrate, DoWork or a missing
    ''' file set it False.
    ''' </summary>
    Dim Complete As Boolean = True
    Dim Loc As String

    ''' <summary>
    ''' Overwrites OutFile. Category "Work" holding a.txt with text "x" gives the lines
    ''' "&gt;&gt;DIR&gt;&gt;Work", "&gt;&gt;BM&gt;&gt;a.txt", "x", "&gt;&gt;ENDBM&gt;&gt;",
    ''' "&gt;&gt;ENDDIR&gt;&gt;". Only files directly inside each category folder are written. On
    ''' error the message is shown and logged, False is returned, and a partly written file can
    ''' remain.
    ''' </summary>
    Public Function Compress(ByVal OutFile As String) As Boolean
        Dim sw As StreamWriter = Nothing
        Try
            sw = New StreamWriter(OutFile, False)

            Dim Category As String = ""
            Dim Bookmark As String = ""
            For Each DirFile In My.Computer.FileSystem.GetDirectories(FB_Win.Categories)
                Category = My.Computer.FileSystem.GetName(DirFile)
                sw.WriteLine(">>DIR>>" & Category)
                For Each BookmarkFile In My.Computer.FileSystem.GetFiles(DirFile)
                    Bookmark = My.Computer.FileSystem.GetName(BookmarkFile)
                    sw.WriteLine(">>BM>>" & Bookmark)
                    ' WriteLine adds a line break after the text, which Decompress leaves out when
                    ' it rebuilds the file.
                    sw.WriteLine(My.Computer.FileSystem.ReadAllText(BookmarkFile))
                    sw.WriteLine(">>ENDBM>>")
                Next
                sw.WriteLine(">>ENDDIR>>")
            Next

            sw.Close()
            Return True
        Catch ex As Exception
            If sw IsNot Nothing Then sw.Close()
            FB_Win.ErrMsg("Archive create failed")
            FB_Win.ErrLog(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Empties the scratch directory before anything else, so stale unpacked data is gone even when
    ''' InFile is missing. A missing file returns False with no message, and any exception is
    ''' reported, logged and also marks Complete False.
    ''' </summary>
    Public Function Decompress(ByVal InFile As String) As Boolean
        Dim sr As StreamReader = Nothing
        Dim SW As StreamWriter = Nothing
        Try
            'Remove all files in Arc dir
            ClearArcDir()
            If Not File.Exists(InFile) = True Then
                Return False
            End If
            sr = New StreamReader(InFile)
            Dim Line As String = ""
            Dim Category As String = ""
            Dim Bookmark As String = ""
            'Set at each bookmark, so a line break goes only between its lines
            Dim FirstLine As Boolean = True
            ' Category and Bookmark keep the most recent marker names, and every plain text line
            ' goes to the writer opened at the last bookmark marker.
            Do Until sr.EndOfStream = True
                Line = sr.ReadLine()
                If Line.Contains(">>DIR>>") Then
                    ' Strips the seven characters of ">>DIR>>", so the marker is expected at the
                    ' start of the line.
                    Category = Line.Remove(0, 7)
                    ' Rejects names such as "..\x" that would resolve outside the scratch
                    ' directory; the exception lands in the Catch, which reports it and returns
                    ' False.
                    If Not InArcDir(ArcDir & Category) Then
                        Throw New InvalidDataException("Archive category lies outside the archive directory")
                    End If
                    My.Computer.FileSystem.CreateDirectory(ArcDir & Category)
                ElseIf Line.Contains(">>BM>>") Then
                    Bookmark = Line.Remove(0, 6)
                    If Not InArcDir(ArcDir & Category & "\" & Bookmark) Then
                        Throw New InvalidDataException("Archive bookmark lies outside the archive directory")
                    End If
                    SW = New StreamWriter(ArcDir & Category & "\" & Bookmark)
                    FirstLine = True
                ElseIf Line.Contains(">>ENDBM>>") Then
                    SW.Close()
                ElseIf Line.Contains(">>ENDDIR>>") Then
                    ' Only moves to the next line; Category keeps its value until the next
                    ' category marker.
                    GoTo skip
                Else
                    ' Lines before the first category or bookmark marker are ignored. Compress ends
                    ' each file with a line break, so the file gets them back only between lines.
                    If Not Category = "" Then
                        If Not Bookmark = "" Then
                            ' Text "a", a break, "b" followed by a break is archived as the lines
                            ' "a", "b", "" and comes back as "a", break, "b", break: the final
                            ' empty line restores the trailing break.
                            If Not FirstLine Then SW.WriteLine()
                            SW.Write(Line)
                            FirstLine = False
                        End If
                    End If
                End If
skip:
            Loop
            sr.Close()
            Return True
        Catch ex As Exception
            If SW IsNot Nothing Then SW.Close()
            If sr IsNot Nothing Then sr.Close()
            FB_Win.ErrMsg("Archive open failed")
            FB_Win.ErrLog(ex)
            Complete = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both paths are resolved, trailing separators trimmed and one added, so "C:\Arc" and
    ''' "C:\Arc\" match while "C:\Arc2" does not start with "C:\Arc\". Comparison ignores case, an
    ''' empty string stands for the current directory, and the scratch directory itself counts as
    ''' inside.
    ''' </summary>
    Private Function InArcDir(ByVal Target As String) As Boolean
        Dim Base As String = Path.GetFullPath(If(ArcDir = "", ".", ArcDir)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim Full As String = Path.GetFullPath(If(Target = "", ".", Target)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Full.StartsWith(Base, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Errors are only reported and logged, not thrown, so Decompress and the restore worker carry
    ''' on after a failed clear.
    ''' </summary>
    Public Sub ClearArcDir() 'remove all items from folder
        Try
            If IO.Directory.Exists(ArcDir) Then
                My.Computer.FileSystem.DeleteDirectory(ArcDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            My.Computer.FileSystem.CreateDirectory(ArcDir)
        Catch ex As Exception
            FB_Win.ErrMsg("Clear Archive Directory Failed")
            FB_Win.ErrLog(ex)
        End Try
    End Sub

    Private Sub Arc_Win_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        RA_TB.AllowDrop = True
    End Sub

    Private Sub RA_TB_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles RA_TB.DragDrop
        ' Only the first dropped item is used, and it is taken only if it exists and its name
        ' contains ".fba" anywhere.
        Dim FileDrop As String = CType(e.Data.GetData(DataFormats.FileDrop), Array).GetValue(0).ToString
        If File.Exists(FileDrop) Then
            Dim Name As String = My.Computer.FileSystem.GetName(FileDrop)
            If Name.Contains(".fba") Then
                RA_TB.Text = FileDrop
            End If
        End If
    End Sub

    Private Sub Close_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Close_Btn.Click
        Close()
    End Sub

    Private Sub CA_TB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CA_TB.TextChanged
        ' Any non-empty text enables archiving; the path is only checked when Compress opens it.
        If CA_TB.Text = "" Then
            CArc_Btn.Enabled = False
        Else
            CArc_Btn.Enabled = True
        End If
    End Sub

    Private Sub RA_TB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RA_TB.TextChanged
        ' Restore and view stay disabled until the typed or dropped path passes ArcCheck.
        If ArcCheck(RA_TB.Text) Then
            RArc_Btn.Enabled = True
            VArcCon_Btn.Enabled = True
        Else
            RArc_Btn.Enabled = False
            VArcCon_Btn.Enabled = False
        End If
    End Sub

    Private Sub CArc_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CArc_Btn.Click
        If Compress(CA_TB.Text) = True Then
            FB_Win.NotifyMsg("Archive Bookmarks Successful!")
        End If
    End Sub

    ''' <summary>
    ''' True for an existing file whose name contains ".fba" anywhere, so "x.fba.bak" passes too.
    ''' </summary>
    Public Function ArcCheck(ByVal ArcFile As String) As Boolean
        If Not ArcFile = "" Then
            If File.Exists(ArcFile) Then
                Dim Name As String = My.Computer.FileSystem.GetName(ArcFile)
                If Name.Contains(".fba") Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' A scratch category with no folder of that name among the categories is copied whole; an
    ''' existing one is merged file by file through IntBM, with Delete deciding whether same-named
    ''' bookmarks are replaced.
    ''' </summary>
    Public Sub Intergrate(ByVal Delete As Boolean)
        Dim CatName As String
        Try
            For Each Cat In My.Computer.FileSystem.GetDirectories(ArcDir)
                CatName = My.Computer.FileSystem.GetName(Cat)
                If Directory.Exists(FB_Win.Categories & CatName) Then
                    IntBM(CatName, Delete)
                Else
                    My.Computer.FileSystem.CopyDirectory(Cat, FB_Win.Categories & CatName)
                End If
            Next
            Complete = True
        Catch ex As Exception
            FB_Win.ErrMsg("Intergrate Bookmarks Failed")
            FB_Win.ErrLog(ex)
            Complete = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once unless the category exists in both places. CatData.dat from the archive is
    ''' deleted and never copied, so a merged category keeps its own. A bookmark already present is
    ''' replaced only when Delete is True, and new names are always copied. Subfolders are not
    ''' visited.
    ''' </summary>
    Public Sub IntBM(ByVal CatName As String, ByVal Delete As Boolean)
        If Not Directory.Exists(ArcDir & CatName) Then Exit Sub
        If Not Directory.Exists(FB_Win.Categories & CatName) Then Exit Sub
        Dim Name As String = ""
        For Each File In My.Computer.FileSystem.GetFiles(ArcDir & CatName)
            Name = My.Computer.FileSystem.GetName(File)
            If Name = "CatData.dat" Then
                My.Computer.FileSystem.DeleteFile(File)
            ElseIf IO.File.Exists(FB_Win.Categories & CatName & "\" & Name) = True Then
                If Delete = True Then
                    My.Computer.FileSystem.DeleteFile(FB_Win.Categories & CatName & "\" & Name)
                    My.Computer.FileSystem.CopyFile(ArcDir & CatName & "\" & Name, FB_Win.Categories & CatName & "\" & Name)
                End If
            Else
                My.Computer.FileSystem.CopyFile(ArcDir & CatName & "\" & Name, FB_Win.Categories & CatName & "\" & Name)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Searches every scratch subfolder and deletes each file whose text, read through ReadText,
    ''' FB_Win.ExistCheck rejects, so those entries are never merged.
    ''' </summary>
    Public Sub ClearExist()
        If Not Directory.Exists(ArcDir) Then Exit Sub
        For Each File In My.Computer.FileSystem.GetFiles(ArcDir, FileIO.SearchOption.SearchAllSubDirectories)
            If Not FB_Win.ExistCheck(ReadText(File)) Then
                My.Computer.FileSystem.DeleteFile(File)
            End If
        Next
    End Sub

    Private Sub RArc_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RArc_Btn.Click
        ' A second click during a restore is ignored rather than starting the busy worker again.
        If Restore_BW.IsBusy Then Exit Sub
        Loc = RA_TB.Text
        Clear = Clear_CB.Checked
        CheckExist = CheckExist_CB.Checked
        Del = Del_CB.Checked
        FB_Win.NotifyMsg("Restoring Bookmarks...")
        Restore_BW.RunWorkerAsync()
    End Sub

    Private Sub Clear_CB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Clear_CB.CheckedChanged
        ' Clearing empties the categories folder, so Intergrate copies whole folders and the
        ' duplicate options have no effect; Del_CB keeps its checked state while disabled.
        If Clear_CB.Checked = True Then
            DblBM_LB.Enabled = False
            Del_CB.Enabled = False
            Skip_CB.Enabled = False
        Else
            DblBM_LB.Enabled = True
            Del_CB.Enabled = True
            Skip_CB.Enabled = True
        End If
    End Sub

    Private Sub Chs_CA_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chs_CA_Btn.Click
        ' Reset so a cancelled dialog returns an empty name and the text box is left unchanged.
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.InitialDirectory = FB_Win.MD
        SaveFileDialog1.Filter = "Folder Bookmarks Archive (.fba)|*.fba"
        SaveFileDialog1.ShowDialog()
        Dim NewFile As String = SaveFileDialog1.FileName
        If Not NewFile = "" Then
            CA_TB.Text = NewFile
        End If
    End Sub

    Private Sub Chs_RA_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Chs_RA_Btn.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.InitialDirectory = FB_Win.MD
        OpenFileDialog1.Filter = "Folder Bookmarks Archive (.fba)|*.fba"
        OpenFileDialog1.ShowDialog()
        Dim NewFile As String = OpenFileDialog1.FileName
        If Not NewFile = "" Then
            RA_TB.Text = NewFile
        End If
    End Sub

    Private Sub VArcCon_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VArcCon_Btn.Click
        ViewArc_Win.ShowDialog()
    End Sub

    ''' <summary>
    ''' Order matters: the categories folder is wiped only after the archive unpacked, the existence
    ''' filter prunes scratch files before they are merged, and the scratch directory is cleared
    ''' last. A failed Decompress is rethrown here, so both its own message and this one appear.
    ''' </summary>
    Private Sub Restore_BW_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Restore_BW.DoWork
        Try
            If File.Exists(Loc) Then
                If Decompress(Loc) Then
                    If Clear = True Then
                        My.Computer.FileSystem.DeleteDirectory(FB_Win.Categories, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        My.Computer.FileSystem.CreateDirectory(FB_Win.Categories)
                    End If
                    If CheckExist = True Then
                        ClearExist()
                    End If
                    Intergrate(Del)
                    ClearArcDir()
                Else
                    Throw New ApplicationException("^Decompress Failed^")
                End If
            Else
                MsgBox("That File doesn't exist")
                Complete = False
            End If
        Catch ex As Exception
            FB_Win.ErrMsg("Restore Archive Failed")
            FB_Win.ErrLog(ex)
            Complete = False
        End Try
    End Sub

    Private Sub Restore_BW_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Restore_BW.RunWorkerCompleted
        ' FB_Win.LoadCats refreshes the main window with the merged categories before this form
        ' closes; a failed restore leaves it open.
        If Complete Then
            FB_Win.NotifyMsg("Bookmarks successfully restored!")
            FB_Win.LoadCats(-2)
            Close()
        Else
            FB_Win.NotifyMsg("Restore Bookmarks Failed.")
        End If
    End Sub
End Class
