<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FB_Win
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Menu_MS = New System.Windows.Forms.MenuStrip()
        Me.AddBM_MI = New System.Windows.Forms.ToolStripMenuItem()
        Me.CatMgr_MI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArcMgr_MI = New System.Windows.Forms.ToolStripMenuItem()
        Me.Options_MI = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckDB_MI = New System.Windows.Forms.ToolStripMenuItem()
        Me.Icons_MI = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoIcon_MI = New System.Windows.Forms.ToolStripMenuItem()
        Me.Update_MI = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cat_LB = New System.Windows.Forms.ListBox()
        Me.BM_LV = New System.Windows.Forms.ListView()
        Me.Notify_TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.Menu_MS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Menu_MS
        '
        Me.Menu_MS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddBM_MI, Me.CatMgr_MI, Me.ArcMgr_MI, Me.Options_MI})
        Me.Menu_MS.Location = New System.Drawing.Point(0, 0)
        Me.Menu_MS.Name = "Menu_MS"
        Me.Menu_MS.Size = New System.Drawing.Size(584, 24)
        Me.Menu_MS.TabIndex = 0
        '
        'AddBM_MI
        '
        Me.AddBM_MI.Name = "AddBM_MI"
        Me.AddBM_MI.Text = "Add Bookmark"
        '
        'CatMgr_MI
        '
        Me.CatMgr_MI.Name = "CatMgr_MI"
        Me.CatMgr_MI.Text = "Categories"
        '
        'ArcMgr_MI
        '
        Me.ArcMgr_MI.Name = "ArcMgr_MI"
        Me.ArcMgr_MI.Text = "Archive"
        '
        'Options_MI
        '
        Me.Options_MI.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckDB_MI, Me.Icons_MI, Me.AutoIcon_MI, Me.Update_MI})
        Me.Options_MI.Name = "Options_MI"
        Me.Options_MI.Text = "Options"
        '
        'CheckDB_MI
        '
        Me.CheckDB_MI.Name = "CheckDB_MI"
        Me.CheckDB_MI.Text = "Check Database"
        '
        'Icons_MI
        '
        Me.Icons_MI.CheckOnClick = True
        Me.Icons_MI.Name = "Icons_MI"
        Me.Icons_MI.Text = "Show Icons"
        '
        'AutoIcon_MI
        '
        Me.AutoIcon_MI.CheckOnClick = True
        Me.AutoIcon_MI.Name = "AutoIcon_MI"
        Me.AutoIcon_MI.Text = "Auto Icon"
        '
        'Update_MI
        '
        Me.Update_MI.Name = "Update_MI"
        Me.Update_MI.Text = "Check for Updates"
        '
        'Cat_LB
        '
        Me.Cat_LB.Dock = System.Windows.Forms.DockStyle.Left
        Me.Cat_LB.Location = New System.Drawing.Point(0, 24)
        Me.Cat_LB.Name = "Cat_LB"
        Me.Cat_LB.Size = New System.Drawing.Size(150, 337)
        Me.Cat_LB.TabIndex = 1
        '
        'BM_LV
        '
        Me.BM_LV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BM_LV.Location = New System.Drawing.Point(150, 24)
        Me.BM_LV.Name = "BM_LV"
        Me.BM_LV.Size = New System.Drawing.Size(434, 337)
        Me.BM_LV.TabIndex = 2
        Me.BM_LV.UseCompatibleStateImageBehavior = False
        '
        'FB_Win
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.BM_LV)
        Me.Controls.Add(Me.Cat_LB)
        Me.Controls.Add(Me.Menu_MS)
        Me.MainMenuStrip = Me.Menu_MS
        Me.Name = "FB_Win"
        Me.Text = "Folder Bookmarks"
        Me.Menu_MS.ResumeLayout(False)
        Me.Menu_MS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Menu_MS As System.Windows.Forms.MenuStrip
    Friend WithEvents AddBM_MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CatMgr_MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArcMgr_MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Options_MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckDB_MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Icons_MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoIcon_MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Update_MI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cat_LB As System.Windows.Forms.ListBox
    Friend WithEvents BM_LV As System.Windows.Forms.ListView
    Friend WithEvents Notify_TT As System.Windows.Forms.ToolTip
End Class
