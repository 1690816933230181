' A form for creating a bookmark to a file or folder, with an optional custom icon. The target
' comes from a file or folder dialog or from a drag-and-drop onto the target box, and a name is
' suggested from it when the name box is empty. Any text change runs Chg, which enables Add only
' when both a real target and a name exist. Adding checks that the target exists and the name is
' unused, hands a BM_Item to FB_Win.BM_Mgr, then files it under the chosen or typed category.
' RefreshImage sets UseImage and the preview panel's image, and Add_Btn_Click reads both to decide
' whether the bookmark gets a copy of that image.
Imports Bookmark_Manager.Common_Ops
Imports Bookmark_Manager

Public Class Add_Win
    ''' <summary>
    ''' Filled by LoadCats in the same order as ComboBox1's items, so a combo index maps straight to
    ''' a Category in AddtoCat.
    ''' </summary>
    Dim Cats As Category() 'Categories
    ''' <summary>
    ''' Set True only after RefreshImage builds a preview, and back to False when the file is
    ''' missing or loading fails.
    ''' </summary>
    Dim UseImage As Boolean = False 'Used to determine if a custom image should be used for the icon

    Private Sub Add_Win_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Resets text in place in form an changes color/values
        Name_TB.Text = ""
        ' The placeholder text is compared literally in Chg, Add_Btn_Click and Target_TB_GotFocus,
        ' so any change here must be made there too.
        Target_TB.Text = "Drag-and-drop the target file/folder here"
        Target_TB.ForeColor = Color.DarkGray
        File_RB.Checked = True
        Folder_RB.Checked = False
    End Sub

    Private Sub Add_Win_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Icon = FB_Win.Icon
        LoadCats() 'Loads the Category names into combobox
        ComboBox1.Text = FB_Win.GetCat() 'Selects category to show
        If FB_Win.Icons = True Then
            'Enable only if icons are enabled
            UseCustIcon_CB.Enabled = True
        Else
            UseCustIcon_CB.Enabled = False
        End If
        ' Sets the starting height from the custom icon checkbox, which the closing handler does
        ' not reset.
        ChangeSize()
    End Sub

    Private Sub Choose_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Choose_Btn.Click
        If File_RB.Checked = True Then
            ' Cancelling either dialog exits before any field or colour changes.
            OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            If Not OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Target_TB.Text = OpenFileDialog1.FileName
            Else
                Exit Sub
            End If
        Else
            FolderBrowserDialog1.SelectedPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            If Not FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Target_TB.Text = FolderBrowserDialog1.SelectedPath
            Else
                Exit Sub
            End If
        End If
        Target_TB.ForeColor = Color.Black
        ' A name the user already typed is kept. This path derives the name with GetName, while
        ' the drop path uses GetFileName.
        If Name_TB.Text = "" Then
            Name_TB.Text = GetName(Target_TB.Text)
        End If
        ' May switch on the custom icon when the chosen target is an image file.
        UpdateName()
    End Sub

    Private Sub Target_TB_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Target_TB.DragEnter
        ' Only files and folders can be dropped.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub Target_TB_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Target_TB.DragDrop
        ' Only the first dropped item is used, and the File/Folder radio buttons are not consulted
        ' here.
        Target_TB.Text = CType(e.Data.GetData(DataFormats.FileDrop), Array).GetValue(0).ToString
        Target_TB.ForeColor = Color.Black
        If Name_TB.Text = "" Then
            Name_TB.Text = GetFileName(Target_TB.Text)
        End If
        UpdateName()
    End Sub

    Private Sub Target_TB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Target_TB.TextChanged
        Chg()
    End Sub

    Private Sub Name_TB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Name_TB.TextChanged
        Chg()
    End Sub

    Sub Chg()
        ' The placeholder counts as no target, so the button stays off until a real path is
        ' entered.
        If Target_TB.Text <> "" And Target_TB.Text <> "Drag-and-drop the target file/folder here" Then
            If Name_TB.Text <> "" Then
                Add_Btn.Enabled = True
                Exit Sub
            End If
        End If
        Add_Btn.Enabled = False
    End Sub

    Sub LoadCats()
        Cats = FB_Win.BM_Mgr.LoadCats(False)
        ComboBox1.Items.Clear()
        For Each cat As Category In Cats
            ComboBox1.Items.Add(cat.Name)
        Next
    End Sub

    Private Sub Add_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add_Btn.Click
        ' Repeats Chg's test in case the button was clicked in a stale state, and in that case
        ' only disables it.
        If Target_TB.Text <> "" And Target_TB.Text <> "Drag-and-drop the target file/folder here" Then
            If Name_TB.Text <> "" Then
                ' Files and folders are both accepted here, whichever radio button is checked.
                If System.IO.File.Exists(Target_TB.Text) Or System.IO.Directory.Exists(Target_TB.Text) Then
                    ' CheckName returning True means the name is taken, as the message in the Else
                    ' branch shows.
                    If Not FB_Win.BM_Mgr.CheckName(Name_TB.Text) Then
                        Dim bm As New BM_Item
                        bm.Name = Name_TB.Text
                        bm.TargetLoc = Target_TB.Text
                        If UseCustIcon_CB.Checked Then
                            If UseImage Then
                                ' The custom icon is attached only when the checkbox is on,
                                ' RefreshImage succeeded and the panel still holds an image.
                                ' Otherwise the bookmark is added without one.
                                If Not IsNothing(Example_Panel.BackgroundImage) Then
                                    'Creates a copy of the image to use as the icon
                                    bm.Custom_Icon = CType(Example_Panel.BackgroundImage.Clone, Image)
                                    bm.CustIconIndex = 0
                                End If
                            End If
                        End If
                        ' AddtoCat is handed bm.Index only after AddBM has processed the item.
                        FB_Win.BM_Mgr.AddBM(bm, True)
                        AddtoCat(bm.Index)
                        FB_Win.LoadBMs()
                        FB_Win.NotifyMsg("'" & Name_TB.Text & "' bookmark created!", 5000)
                        ' Closing fires the FormClosing handler, which clears the fields for the
                        ' next use.
                        Close()
                    Else
                        MsgBox("A bookmark with the name '" & Name_TB.Text & "' already exists." & vbCrLf & "Please choose a different name.")
                    End If
                Else
                    MsgBox("A valid target file/folder has not been entered.")
                End If
            Else
                MsgBox("Enter a name for the bookmark")
            End If
        Else
            Add_Btn.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Example: with "Work" at index 2 in the list, typing "Work" resolves to index 2 and the
    ''' existing category is used. Typing "Home" stays at -1, so a category named "Home" is created
    ''' and receives the bookmark.
    ''' </summary>
    Sub AddtoCat(ByVal BMIndex As Integer)

        ' Typed text that names a category in the list picks it. An index of -1 then means a
        ' new name was typed; empty text means no category.
        If ComboBox1.SelectedIndex = -1 Then ComboBox1.SelectedIndex = ComboBox1.FindStringExact(ComboBox1.Text)
        ' Still -1 here means the text is either empty or a name not in the list.
        If ComboBox1.SelectedIndex = -1 Then
            'Add a new category if not selected...
            If ComboBox1.Text = "" Then
                FB_Win.LoadBMs()
                Exit Sub
            End If
            ' When the typed name is in use, the bookmark stays added but gets no category. Only a
            ' message is shown, and the form still closes afterwards.
            If Not FB_Win.BM_Mgr.CheckCatName(ComboBox1.Text) Then
                Dim cat As New Category
                cat.Name = ComboBox1.Text
                FB_Win.BM_Mgr.AddCat(cat)
                FB_Win.BM_Mgr.AddtoCat(BMIndex, cat.Index, True)
                ' Reloads the main window's categories with the new category's index passed in.
                FB_Win.LoadCats(cat.Index)
            Else
                MsgBox("The category name '" & ComboBox1.Text & "' is in use." & vbCrLf & "Please choose a different name.")
            End If
            Exit Sub
        End If

        'Add as existing category...
        Dim cat_t As Category = Cats(ComboBox1.SelectedIndex) 'Loads selected category
        ' Cats(SelectedIndex) relies on Cats matching the combo's item order as loaded by
        ' LoadCats.
        FB_Win.BM_Mgr.AddtoCat(BMIndex, cat_t.Index, True) 'Adds bookmark to category
        FB_Win.LoadCats(cat_t.Index)
    End Sub

    Private Sub Cancel_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Btn.Click
        Close()
    End Sub

    Private Sub Target_TB_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Target_TB.GotFocus
        If Target_TB.Text = "Drag-and-drop the target file/folder here" Then
            Target_TB.Text = ""
            Target_TB.ForeColor = Color.Black
        End If
    End Sub

    Private Sub Add_Win_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim newP As Point
        ' Both buttons are pinned 73 pixels above the form's bottom edge and keep their X. At
        ' height 360 they sit at Y 287; at 225, at Y 152.
        newP.Y = Height - 73
        newP.X = Add_Btn.Location.X
        Add_Btn.Location = newP
        newP.X = Cancel_Btn.Location.X
        Cancel_Btn.Location = newP
    End Sub

    Private Sub UseCustIcon_CB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseCustIcon_CB.CheckedChanged
        ChangeSize()
    End Sub

    Private Sub ChooseFile_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChooseFile_Btn.Click
        Dim Filter As String = ""
        If UseImageFile_RB.Checked Then
            ' Each extension from GetImageExtList is appended as "*" plus the extension plus ";"
            ' after the "Image Files|" label.
            Filter = "Image Files|"
            'add image extensions
            For Each Ext As String In Bookmark_Manager.Icon_Manager.GetImageExtList
                Filter &= "*" & Ext & ";"
            Next
        Else
            Filter = "All Files|*.*"
        End If
        OpenImageDialog.Filter = Filter
        If Not OpenImageDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            ImageFile_TB.Text = OpenImageDialog.FileName
        End If
        ' Runs even after Cancel, so the preview is rebuilt from whatever path the text box
        ' already holds.
        RefreshImage()
    End Sub

    Private Sub Example_Panel_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Example_Panel.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub Example_Panel_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Example_Panel.DragDrop
        ProcessDrop(e)
    End Sub

    Private Sub ImageFile_TB_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ImageFile_TB.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub ImageFile_TB_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ImageFile_TB.DragDrop
        ProcessDrop(e)
    End Sub

    Private Sub ProcessDrop(ByVal e As DragEventArgs)
        ' As with the target box, only the first dropped item is considered.
        Dim DropLoc As String = CType(e.Data.GetData(DataFormats.FileDrop), Array).GetValue(0).ToString()

        ' File.Exists is False for directories, so dropped folders are rejected here.
        If Not IO.File.Exists(DropLoc) Then
            MsgBox("Only use files.", MsgBoxStyle.Information)
        Else
            If UseImageFile_RB.Checked Then
                'Only use images
                Dim ImageExts As List(Of String) = Bookmark_Manager.Icon_Manager.GetImageExtList
                ' Lowercasing makes PHOTO.PNG and photo.png match the same list entry. The same
                ' lowercasing is applied in UpdateName.
                Dim ext As String = GetExt(GetName(DropLoc)).ToLower
                If ImageExts.Contains(ext) Then
                    'Is an image file
                    ImageFile_TB.Text = DropLoc
                Else
                    MsgBox("Only use image files." & vbCrLf & _
                                        "To use the associated icon of a file, please select '" & _
                                        UseIcon_RB.Text & "'", MsgBoxStyle.Information)
                    Exit Sub
                End If
            Else
                ' Use any extension
                ImageFile_TB.Text = DropLoc
            End If
            RefreshImage()
        End If
    End Sub

    Sub UpdateName()
        ' Auto-selecting an icon needs both icons enabled in the main window and the AutoIcon
        ' setting on.
        If FB_Win.Icons = False Then
            Exit Sub
        End If
        If My.Settings.AutoIcon = False Then
            Exit Sub
        End If
        If IO.File.Exists(Target_TB.Text) Then
            Dim Ext As String = GetExt(Target_TB.Text)
            Ext = Ext.ToLower
            Dim ImageExts As List(Of String) = Bookmark_Manager.Icon_Manager.GetImageExtList
            ' Non-image targets leave the icon options as the user set them.
            If ImageExts.Contains(Ext) Then
                'If an image file is selected, use it for the icon
                UseCustIcon_CB.Checked = True
                UseImageFile_RB.Checked = True
                UseIcon_RB.Checked = False
                ImageFile_TB.Text = Target_TB.Text
                RefreshImage()
            End If
        End If
    End Sub

    Sub RefreshImage()
        Try
            If IO.File.Exists(ImageFile_TB.Text) Then
                Dim img As Image
                ' The radio button decides whether the file's own pixels or its associated shell
                ' icon become the preview.
                If UseImageFile_RB.Checked Then
                    'Gets image from file
                    img = Image.FromFile(ImageFile_TB.Text)
                Else
                    'Gets image from file's icon
                    img = Drawing.Icon.ExtractAssociatedIcon(ImageFile_TB.Text).ToBitmap
                End If
                'Resizes image to fit area; the source and the previous preview are let go, so the
                'file is not held open
                If Not IsNothing(Example_Panel.BackgroundImage) Then Example_Panel.BackgroundImage.Dispose()
                ' The preview is produced at size 32 by Icon_Manager.GetIcon from the loaded
                ' image.
                Example_Panel.BackgroundImage = Bookmark_Manager.Icon_Manager.GetIcon(img, 32)
                ' Disposing the source releases the image file once the preview is built.
                img.Dispose()
                UseImage = True
                Exit Sub
            End If
        Catch ex As Exception
            'Error checking
            FB_Win.ErrLog(ex)
        End Try
        ' Reached when the path is not an existing file or loading threw, which ErrLog recorded.
        UseImage = False

        ' With no preview, Add_Btn_Click's image checks fail and no custom icon is attached.
        Example_Panel.BackgroundImage = Nothing
    End Sub

    Sub ChangeSize()
        If UseCustIcon_CB.Checked Then
            ' Changing Height raises Resize, which moves Add and Cancel to the new bottom edge.
            Height = 360
            CustIcon_GB.Visible = True
        Else
            Height = 225
            CustIcon_GB.Visible = False
        End If
    End Sub

    Private Sub UseImageFile_RB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseImageFile_RB.CheckedChanged
        ' Only the tooltip wording changes. ProcessDrop enforces the image-only rule when this
        ' option is checked.
        If UseImageFile_RB.Checked Then
            ToolTip1.SetToolTip(Example_Panel, "Drag-and-drop an image here to use as an icon")
            ToolTip1.SetToolTip(ImageFile_TB, "Drag-and-drop an image here to use as an icon")
        Else
            ToolTip1.SetToolTip(Example_Panel, "Drag-and-drop an file here to extract the file icon")
            ToolTip1.SetToolTip(ImageFile_TB, "Drag-and-drop an file here to extract the file icon")
        End If
    End Sub

End Class
