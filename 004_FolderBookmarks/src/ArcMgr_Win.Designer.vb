<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArcMgr_Win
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
        Me.Merge_BW = New System.ComponentModel.BackgroundWorker
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Backup_Btn = New System.Windows.Forms.Button
        Me.ChooseB_Btn = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.BackupLoc_TB = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Restore_Btn = New System.Windows.Forms.Button
        Me.ChooseR_Btn = New System.Windows.Forms.Button
        Me.RestoreLoc_TB = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.PrevVer_Btn = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Merge_BW
        '
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Backup_Btn)
        Me.GroupBox1.Controls.Add(Me.ChooseB_Btn)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.BackupLoc_TB)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(365, 90)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Backup"
        '
        'Backup_Btn
        '
        Me.Backup_Btn.Enabled = False
        Me.Backup_Btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Backup_Btn.Location = New System.Drawing.Point(6, 59)
        Me.Backup_Btn.Name = "Backup_Btn"
        Me.Backup_Btn.Size = New System.Drawing.Size(353, 23)
        Me.Backup_Btn.TabIndex = 3
        Me.Backup_Btn.Text = "Backup"
        Me.Backup_Btn.UseVisualStyleBackColor = True
        '
        'ChooseB_Btn
        '
        Me.ChooseB_Btn.Location = New System.Drawing.Point(284, 28)
        Me.ChooseB_Btn.Name = "ChooseB_Btn"
        Me.ChooseB_Btn.Size = New System.Drawing.Size(75, 23)
        Me.ChooseB_Btn.TabIndex = 2
        Me.ChooseB_Btn.Text = "Choose..."
        Me.ChooseB_Btn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Archive output location"
        '
        'BackupLoc_TB
        '
        Me.BackupLoc_TB.BackColor = System.Drawing.Color.White
        Me.BackupLoc_TB.Location = New System.Drawing.Point(6, 30)
        Me.BackupLoc_TB.Name = "BackupLoc_TB"
        Me.BackupLoc_TB.ReadOnly = True
        Me.BackupLoc_TB.Size = New System.Drawing.Size(272, 20)
        Me.BackupLoc_TB.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Restore_Btn)
        Me.GroupBox2.Controls.Add(Me.ChooseR_Btn)
        Me.GroupBox2.Controls.Add(Me.RestoreLoc_TB)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 108)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(365, 117)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Restore"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label4.Location = New System.Drawing.Point(76, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(232, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "(Just drag and drop the archive into the textbox)"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(353, 26)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Note: If a bookmark being restored has the same target as an existing bookmark, i" & _
            "t will be discarded; if it has the same name, it will be re-named."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Restore_Btn
        '
        Me.Restore_Btn.Enabled = False
        Me.Restore_Btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Restore_Btn.Location = New System.Drawing.Point(6, 84)
        Me.Restore_Btn.Name = "Restore_Btn"
        Me.Restore_Btn.Size = New System.Drawing.Size(353, 23)
        Me.Restore_Btn.TabIndex = 5
        Me.Restore_Btn.Text = "Restore"
        Me.Restore_Btn.UseVisualStyleBackColor = True
        '
        'ChooseR_Btn
        '
        Me.ChooseR_Btn.Location = New System.Drawing.Point(284, 30)
        Me.ChooseR_Btn.Name = "ChooseR_Btn"
        Me.ChooseR_Btn.Size = New System.Drawing.Size(75, 23)
        Me.ChooseR_Btn.TabIndex = 4
        Me.ChooseR_Btn.Text = "Choose..."
        Me.ChooseR_Btn.UseVisualStyleBackColor = True
        '
        'RestoreLoc_TB
        '
        Me.RestoreLoc_TB.AllowDrop = True
        Me.RestoreLoc_TB.Location = New System.Drawing.Point(6, 32)
        Me.RestoreLoc_TB.Name = "RestoreLoc_TB"
        Me.RestoreLoc_TB.Size = New System.Drawing.Size(272, 20)
        Me.RestoreLoc_TB.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Input archive"
        '
        'PrevVer_Btn
        '
        Me.PrevVer_Btn.Location = New System.Drawing.Point(12, 231)
        Me.PrevVer_Btn.Name = "PrevVer_Btn"
        Me.PrevVer_Btn.Size = New System.Drawing.Size(365, 23)
        Me.PrevVer_Btn.TabIndex = 2
        Me.PrevVer_Btn.Text = "Restore Bookmarks from a previous version..."
        Me.PrevVer_Btn.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Folder Bookmarks Archive|*.FBArc"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Folder Bookmarks Archive|*.FBArc"
        '
        'ArcMgr_Win
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 263)
        Me.Controls.Add(Me.PrevVer_Btn)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(405, 301)
        Me.MinimumSize = New System.Drawing.Size(405, 301)
        Me.Name = "ArcMgr_Win"
        Me.Text = "Archive Manager"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Merge_BW As System.ComponentModel.BackgroundWorker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Backup_Btn As System.Windows.Forms.Button
    Friend WithEvents ChooseB_Btn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BackupLoc_TB As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Restore_Btn As System.Windows.Forms.Button
    Friend WithEvents ChooseR_Btn As System.Windows.Forms.Button
    Friend WithEvents RestoreLoc_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PrevVer_Btn As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
