<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Arc_Win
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Arc_Win))
        Me.CArc_Btn = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CA_TB = New System.Windows.Forms.RichTextBox
        Me.Chs_CA_Btn = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RArc_Btn = New System.Windows.Forms.Button
        Me.RA_TB = New System.Windows.Forms.RichTextBox
        Me.Chs_RA_Btn = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Close_Btn = New System.Windows.Forms.Button
        Me.DblBM_LB = New System.Windows.Forms.Label
        Me.Del_CB = New System.Windows.Forms.RadioButton
        Me.Skip_CB = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.CheckExist_CB = New System.Windows.Forms.CheckBox
        Me.Clear_CB = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.VArcCon_Btn = New System.Windows.Forms.Button
        Me.Restore_BW = New System.ComponentModel.BackgroundWorker
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'CArc_Btn
        '
        Me.CArc_Btn.BackColor = System.Drawing.Color.Transparent
        Me.CArc_Btn.Enabled = False
        Me.CArc_Btn.Location = New System.Drawing.Point(108, 174)
        Me.CArc_Btn.Name = "CArc_Btn"
        Me.CArc_Btn.Size = New System.Drawing.Size(96, 23)
        Me.CArc_Btn.TabIndex = 0
        Me.CArc_Btn.Text = "Create Archive"
        Me.CArc_Btn.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "This window lets you to save or restore bookmarks."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CA_TB)
        Me.GroupBox1.Controls.Add(Me.Chs_CA_Btn)
        Me.GroupBox1.Controls.Add(Me.CArc_Btn)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(210, 203)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Create Archive"
        '
        'CA_TB
        '
        Me.CA_TB.BackColor = System.Drawing.SystemColors.Window
        Me.CA_TB.Location = New System.Drawing.Point(6, 19)
        Me.CA_TB.Name = "CA_TB"
        Me.CA_TB.ReadOnly = True
        Me.CA_TB.Size = New System.Drawing.Size(198, 149)
        Me.CA_TB.TabIndex = 2
        Me.CA_TB.Text = ""
        '
        'Chs_CA_Btn
        '
        Me.Chs_CA_Btn.Location = New System.Drawing.Point(6, 174)
        Me.Chs_CA_Btn.Name = "Chs_CA_Btn"
        Me.Chs_CA_Btn.Size = New System.Drawing.Size(96, 23)
        Me.Chs_CA_Btn.TabIndex = 1
        Me.Chs_CA_Btn.Text = "Choose..."
        Me.Chs_CA_Btn.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RArc_Btn)
        Me.GroupBox2.Controls.Add(Me.RA_TB)
        Me.GroupBox2.Controls.Add(Me.Chs_RA_Btn)
        Me.GroupBox2.Location = New System.Drawing.Point(228, 35)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(210, 203)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Restore Archive"
        '
        'RArc_Btn
        '
        Me.RArc_Btn.BackColor = System.Drawing.Color.Transparent
        Me.RArc_Btn.Enabled = False
        Me.RArc_Btn.Location = New System.Drawing.Point(108, 174)
        Me.RArc_Btn.Name = "RArc_Btn"
        Me.RArc_Btn.Size = New System.Drawing.Size(96, 23)
        Me.RArc_Btn.TabIndex = 10
        Me.RArc_Btn.Text = "Restore Archive"
        Me.RArc_Btn.UseVisualStyleBackColor = False
        '
        'RA_TB
        '
        Me.RA_TB.Location = New System.Drawing.Point(6, 19)
        Me.RA_TB.Name = "RA_TB"
        Me.RA_TB.Size = New System.Drawing.Size(198, 149)
        Me.RA_TB.TabIndex = 3
        Me.RA_TB.Text = ""
        '
        'Chs_RA_Btn
        '
        Me.Chs_RA_Btn.Location = New System.Drawing.Point(6, 174)
        Me.Chs_RA_Btn.Name = "Chs_RA_Btn"
        Me.Chs_RA_Btn.Size = New System.Drawing.Size(96, 23)
        Me.Chs_RA_Btn.TabIndex = 2
        Me.Chs_RA_Btn.Text = "Choose..."
        Me.Chs_RA_Btn.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Close_Btn
        '
        Me.Close_Btn.Location = New System.Drawing.Point(336, 360)
        Me.Close_Btn.Name = "Close_Btn"
        Me.Close_Btn.Size = New System.Drawing.Size(102, 23)
        Me.Close_Btn.TabIndex = 4
        Me.Close_Btn.Text = "Close"
        Me.Close_Btn.UseVisualStyleBackColor = True
        '
        'DblBM_LB
        '
        Me.DblBM_LB.AutoSize = True
        Me.DblBM_LB.Location = New System.Drawing.Point(9, 69)
        Me.DblBM_LB.Name = "DblBM_LB"
        Me.DblBM_LB.Size = New System.Drawing.Size(291, 13)
        Me.DblBM_LB.TabIndex = 5
        Me.DblBM_LB.Text = "If a double bookmark occurs while restoring, do you want to:"
        '
        'Del_CB
        '
        Me.Del_CB.AutoSize = True
        Me.Del_CB.BackColor = System.Drawing.Color.Transparent
        Me.Del_CB.Location = New System.Drawing.Point(6, 94)
        Me.Del_CB.Name = "Del_CB"
        Me.Del_CB.Size = New System.Drawing.Size(311, 17)
        Me.Del_CB.TabIndex = 6
        Me.Del_CB.Text = "Delete the original bookmark, replace it with the restored one"
        Me.Del_CB.UseVisualStyleBackColor = False
        '
        'Skip_CB
        '
        Me.Skip_CB.AutoSize = True
        Me.Skip_CB.BackColor = System.Drawing.Color.Transparent
        Me.Skip_CB.Checked = True
        Me.Skip_CB.Location = New System.Drawing.Point(6, 117)
        Me.Skip_CB.Name = "Skip_CB"
        Me.Skip_CB.Size = New System.Drawing.Size(114, 17)
        Me.Skip_CB.TabIndex = 7
        Me.Skip_CB.TabStop = True
        Me.Skip_CB.Text = "Skip the bookmark"
        Me.Skip_CB.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckExist_CB)
        Me.GroupBox3.Controls.Add(Me.Clear_CB)
        Me.GroupBox3.Controls.Add(Me.DblBM_LB)
        Me.GroupBox3.Controls.Add(Me.Skip_CB)
        Me.GroupBox3.Controls.Add(Me.Del_CB)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 244)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(318, 139)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Restoring Options"
        '
        'CheckExist_CB
        '
        Me.CheckExist_CB.AutoSize = True
        Me.CheckExist_CB.Checked = True
        Me.CheckExist_CB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckExist_CB.Location = New System.Drawing.Point(6, 19)
        Me.CheckExist_CB.Name = "CheckExist_CB"
        Me.CheckExist_CB.Size = New System.Drawing.Size(269, 17)
        Me.CheckExist_CB.TabIndex = 9
        Me.CheckExist_CB.Text = "If a bookmark's target file/folder doesn't exist, skip it"
        Me.CheckExist_CB.UseVisualStyleBackColor = True
        '
        'Clear_CB
        '
        Me.Clear_CB.AutoSize = True
        Me.Clear_CB.Location = New System.Drawing.Point(6, 42)
        Me.Clear_CB.Name = "Clear_CB"
        Me.Clear_CB.Size = New System.Drawing.Size(163, 17)
        Me.Clear_CB.TabIndex = 8
        Me.Clear_CB.Text = "Clear Original Bookmarks first"
        Me.Clear_CB.UseVisualStyleBackColor = True
        '
        'VArcCon_Btn
        '
        Me.VArcCon_Btn.BackColor = System.Drawing.Color.Transparent
        Me.VArcCon_Btn.Enabled = False
        Me.VArcCon_Btn.Location = New System.Drawing.Point(336, 244)
        Me.VArcCon_Btn.Name = "VArcCon_Btn"
        Me.VArcCon_Btn.Size = New System.Drawing.Size(101, 36)
        Me.VArcCon_Btn.TabIndex = 9
        Me.VArcCon_Btn.Text = "View Archive Contents"
        Me.ToolTip1.SetToolTip(Me.VArcCon_Btn, "Shows all the bookmarks in the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Chosen Bookmark Archive")
        Me.VArcCon_Btn.UseVisualStyleBackColor = False
        '
        'Restore_BW
        '
        '
        'Arc_Win
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(449, 395)
        Me.Controls.Add(Me.VArcCon_Btn)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Close_Btn)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Arc_Win"
        Me.Text = "Archive Manager"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CArc_Btn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Chs_CA_Btn As System.Windows.Forms.Button
    Friend WithEvents Chs_RA_Btn As System.Windows.Forms.Button
    Friend WithEvents CA_TB As System.Windows.Forms.RichTextBox
    Friend WithEvents RA_TB As System.Windows.Forms.RichTextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Close_Btn As System.Windows.Forms.Button
    Friend WithEvents DblBM_LB As System.Windows.Forms.Label
    Friend WithEvents Del_CB As System.Windows.Forms.RadioButton
    Friend WithEvents Skip_CB As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Clear_CB As System.Windows.Forms.CheckBox
    Friend WithEvents CheckExist_CB As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents VArcCon_Btn As System.Windows.Forms.Button
    Friend WithEvents RArc_Btn As System.Windows.Forms.Button
    Friend WithEvents Restore_BW As System.ComponentModel.BackgroundWorker
End Class
