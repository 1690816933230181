''' <summary>
''' Shows a ListView in a popup window that borrows its image list and context menu from MM_Win and
''' hands label edits, drops, double-clicks and Enter presses to MM_Win methods, so the bookmark
''' logic sits there rather than here. The window hides itself by dropping Opacity to 0 and clearing
''' MM_Win.ListViewVis once the cursor leaves its area, either while hovering or while dragging.
''' </summary>
Public Class ListViewWin

    Private Sub ListViewWin_Load(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles MyBase.Load
        ' These are MM_Win's own image list and menu, so icon indexes and menu items come from
        ' that form.
        ListView1.LargeImageList = MM_Win.ImageList1
        ListView1.ContextMenuStrip = MM_Win.ListView_CMS
    End Sub

    Private Sub ListView1_AfterLabelEdit(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.LabelEditEventArgs) _
                                         Handles ListView1.AfterLabelEdit
        MM_Win.ListViewAfterLabelEdit(e)
    End Sub

    Private Sub ListView1_BeforeLabelEdit(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.LabelEditEventArgs) _
                                          Handles ListView1.BeforeLabelEdit
        MM_Win.ListViewBeforeLabelEdit(e)
    End Sub

    Private Sub ListView1_DragDrop(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.DragEventArgs) _
                                   Handles ListView1.DragDrop
        MM_Win.ListViewDragDrop(e)
    End Sub

    Private Sub ListView1_DragEnter(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.DragEventArgs) _
                                    Handles ListView1.DragEnter
        ' Copy is offered for any dragged data, so DragDrop always fires and
        ' MM_Win.ListViewDragDrop must reject unusable payloads.
        e.Effect = DragDropEffects.Copy
    End Sub
    Private Sub ListView1_DragLeave(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles ListView1.DragLeave
        Dim X As Integer = MousePosition.X
        Dim Y As Integer = MousePosition.Y
        ' MousePosition and a top-level form's Location are both screen coordinates; at Location
        ' (100,200) with Height 300, the cursor counts as inside only when 102 < X < 484 and 202 <
        ' Y < 498, using a fixed 384 rather than the form width.
        If Not (X > Me.Location.X + 2 And _
                X < Me.Location.X + 384 And _
                Y > Me.Location.Y + 2 And _
                Y < Me.Location.Y + (Me.Size.Height - 2)) Then
            ' Zero opacity hides the form without closing it, so it and its items stay loaded for
            ' the next showing.
            Me.Opacity = 0
            MM_Win.ListViewVis = False
        End If
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.MouseEventArgs) _
                                           Handles ListView1.MouseDoubleClick
        MM_Win.OpenBM(False)
    End Sub

    Private Sub ListView1_MouseLeave(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) Handles ListView1.MouseLeave
        Dim X As Integer = MousePosition.X
        Dim Y As Integer = MousePosition.Y
        ' Same bounds test as in DragLeave, so hovering out and dragging out hide the window
        ' alike.
        If Not (X > Me.Location.X + 2 And _
                X < Me.Location.X + 384 And _
                Y > Me.Location.Y + 2 And _
                Y < Me.Location.Y + (Me.Size.Height - 2)) Then
            Me.Opacity = 0
            MM_Win.ListViewVis = False
        End If
    End Sub


    Private Sub ListViewWin_Resize(ByVal sender As Object,
                                   ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the list filling the whole form as it resizes.
        ListView1.Size = Me.Size
    End Sub

    Private Sub ListView1_MouseMove(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.MouseEventArgs) _
                            Handles ListView1.MouseMove

    End Sub

    Private Sub ListView1_PreviewKeyDown(ByVal sender As Object, _
                                 ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) _
                                 Handles ListView1.PreviewKeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter opens only when something is selected, whereas a double-click calls OpenBM
            ' without checking the selection.
            If ListView1.SelectedItems.Count <> 0 Then
                MM_Win.OpenBM(False)
            End If
        End If
    End Sub
End Class
