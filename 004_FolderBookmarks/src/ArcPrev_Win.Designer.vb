<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArcPrev_Win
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
        Me.ArcLoc_TB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Choose_Btn = New System.Windows.Forms.Button()
        Me.Restore_Btn = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Restore_BW = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'ArcLoc_TB
        '
        Me.ArcLoc_TB.AllowDrop = True
        Me.ArcLoc_TB.Location = New System.Drawing.Point(12, 25)
        Me.ArcLoc_TB.Name = "ArcLoc_TB"
        Me.ArcLoc_TB.Size = New System.Drawing.Size(284, 20)
        Me.ArcLoc_TB.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Input archive"
        '
        'Choose_Btn
        '
        Me.Choose_Btn.Location = New System.Drawing.Point(302, 23)
        Me.Choose_Btn.Name = "Choose_Btn"
        Me.Choose_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Choose_Btn.TabIndex = 4
        Me.Choose_Btn.Text = "Choose..."
        Me.Choose_Btn.UseVisualStyleBackColor = True
        '
        'Restore_Btn
        '
        Me.Restore_Btn.Enabled = False
        Me.Restore_Btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Restore_Btn.Location = New System.Drawing.Point(12, 52)
        Me.Restore_Btn.Name = "Restore_Btn"
        Me.Restore_Btn.Size = New System.Drawing.Size(365, 23)
        Me.Restore_Btn.TabIndex = 6
        Me.Restore_Btn.Text = "Restore"
        Me.Restore_Btn.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Folder Bookmarks Archive (Old)|*.FBA"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label4.Location = New System.Drawing.Point(87, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(232, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "(Just drag and drop the archive into the textbox)"
        '
        'ArcPrev_Win
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 88)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Restore_Btn)
        Me.Controls.Add(Me.Choose_Btn)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ArcLoc_TB)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(405, 126)
        Me.MinimumSize = New System.Drawing.Size(405, 126)
        Me.Name = "ArcPrev_Win"
        Me.Text = "Restore Previous Archive"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ArcLoc_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Choose_Btn As System.Windows.Forms.Button
    Friend WithEvents Restore_Btn As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Restore_BW As System.ComponentModel.BackgroundWorker
End Class
