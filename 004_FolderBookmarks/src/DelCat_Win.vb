' Lists the top-level folders under the Categories path in a combo box and, after a Yes/No
' confirmation, deletes the chosen folder with everything in it. On success it notifies the main
' window, reloads its category list, clears its text box and closes. Failures are reported through
' FB_Win.ErrMsg and logged with FB_Win.ErrLog.
Imports System.IO
Public Class DelCat_Win
#Region "Declarations"
    ''' <summary>
    ''' The paths are read from FB_Win when this form is created, so a later change there is not
    ''' seen by a dialog that is already open.
    ''' </summary>
    Dim MD As String = FB_Win.MD
    Dim Data As String = FB_Win.Data
    Dim Categories As String = FB_Win.Categories
#End Region 'Declarations


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Delete is enabled only while a category name is shown in the combo box.
        If Not ComboBox1.Text = "" Then
            Delete_btn.Enabled = True
        Else
            Delete_btn.Enabled = False
        End If
    End Sub

    Private Sub Delete_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Delete_btn.Click
        Try
            If Not ComboBox1.Text = "" Then
                ' Categories is joined straight onto the name, so it must end with a path
                ' separator. A typed name that matches no folder gets the 'Enter a valid category'
                ' message instead.
                If Directory.Exists(Categories & ComboBox1.Text) Then
                    If MsgBox("Do you really want to delete the " & ComboBox1.Text & " category?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' DeleteAllContents removes the folder's bookmark files and any subfolders
                        ' in one call.
                        My.Computer.FileSystem.DeleteDirectory(Categories & ComboBox1.Text, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        FB_Win.NotifyMsg("'" & ComboBox1.Text & "' category deleted")
                        ' Refreshes the main window's category list once the folder is gone.
                        FB_Win.LoadCats(-2)
                        FB_Win.RichTextBox1.Text = ""
                        Me.Close()
                    End If
                Else
                    MsgBox("Enter a valid category")
                End If
            End If
        Catch ex As Exception
            FB_Win.ErrMsg("Delete Category Failed")
            FB_Win.ErrLog(ex)
        End Try
    End Sub

    Private Sub DelCat_Win_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ComboBox1.Items.Clear()
            ' Only immediate subfolders become categories. GetName keeps just the folder name,
            ' which the delete handler later joins back onto Categories.
            For Each cat In My.Computer.FileSystem.GetDirectories(Categories, FileIO.SearchOption.SearchTopLevelOnly)
                ComboBox1.Items.Add(My.Computer.FileSystem.GetName(cat))
            Next
            ComboBox1.Sorted = True
        Catch ex As Exception
            FB_Win.ErrMsg("Load Categories failed")
            FB_Win.ErrLog(ex)
        End Try
    End Sub

    Private Sub Cancel_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Btn.Click
        Me.Close()
    End Sub

    Private Sub Chg_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
