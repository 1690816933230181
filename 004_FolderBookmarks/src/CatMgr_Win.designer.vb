<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CatMgr_Win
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
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Name_TB = New System.Windows.Forms.TextBox()
        Me.Save_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.Add_Btn = New System.Windows.Forms.Button()
        Me.Delete_Btn = New System.Windows.Forms.Button()
        Me.MoveUp_Btn = New System.Windows.Forms.Button()
        Me.MoveDown_Btn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(12, 12)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(310, 333)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Category Name"
        Me.ColumnHeader1.Width = 304
        '
        'Name_TB
        '
        Me.Name_TB.Location = New System.Drawing.Point(12, 380)
        Me.Name_TB.Name = "Name_TB"
        Me.Name_TB.Size = New System.Drawing.Size(310, 20)
        Me.Name_TB.TabIndex = 1
        '
        'Save_Btn
        '
        Me.Save_Btn.Enabled = False
        Me.Save_Btn.Image = My.Resources.Resources.Save
        Me.Save_Btn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Save_Btn.Location = New System.Drawing.Point(12, 406)
        Me.Save_Btn.Name = "Save_Btn"
        Me.Save_Btn.Size = New System.Drawing.Size(152, 23)
        Me.Save_Btn.TabIndex = 2
        Me.Save_Btn.Text = "Save"
        Me.Save_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Location = New System.Drawing.Point(170, 435)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(152, 23)
        Me.Cancel_Btn.TabIndex = 3
        Me.Cancel_Btn.Text = "Close"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'Add_Btn
        '
        Me.Add_Btn.Image = My.Resources.Resources.Add
        Me.Add_Btn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Add_Btn.Location = New System.Drawing.Point(170, 406)
        Me.Add_Btn.Name = "Add_Btn"
        Me.Add_Btn.Size = New System.Drawing.Size(152, 23)
        Me.Add_Btn.TabIndex = 4
        Me.Add_Btn.Text = "Add"
        Me.Add_Btn.UseVisualStyleBackColor = True
        '
        'Delete_Btn
        '
        Me.Delete_Btn.Enabled = False
        Me.Delete_Btn.Image = My.Resources.Resources.Delete
        Me.Delete_Btn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Delete_Btn.Location = New System.Drawing.Point(12, 435)
        Me.Delete_Btn.Name = "Delete_Btn"
        Me.Delete_Btn.Size = New System.Drawing.Size(152, 23)
        Me.Delete_Btn.TabIndex = 5
        Me.Delete_Btn.Text = "Delete"
        Me.Delete_Btn.UseVisualStyleBackColor = True
        '
        'MoveUp_Btn
        '
        Me.MoveUp_Btn.Enabled = False
        Me.MoveUp_Btn.Image = My.Resources.Resources.Arrow_Up
        Me.MoveUp_Btn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MoveUp_Btn.Location = New System.Drawing.Point(12, 351)
        Me.MoveUp_Btn.Name = "MoveUp_Btn"
        Me.MoveUp_Btn.Size = New System.Drawing.Size(152, 23)
        Me.MoveUp_Btn.TabIndex = 6
        Me.MoveUp_Btn.Text = "Move Up"
        Me.MoveUp_Btn.UseVisualStyleBackColor = True
        '
        'MoveDown_Btn
        '
        Me.MoveDown_Btn.Enabled = False
        Me.MoveDown_Btn.Image = My.Resources.Resources.Arrow_Down
        Me.MoveDown_Btn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MoveDown_Btn.Location = New System.Drawing.Point(170, 351)
        Me.MoveDown_Btn.Name = "MoveDown_Btn"
        Me.MoveDown_Btn.Size = New System.Drawing.Size(152, 23)
        Me.MoveDown_Btn.TabIndex = 7
        Me.MoveDown_Btn.Text = "Move Down"
        Me.MoveDown_Btn.UseVisualStyleBackColor = True
        '
        'CatMgr_Win
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 468)
        Me.Controls.Add(Me.MoveDown_Btn)
        Me.Controls.Add(Me.MoveUp_Btn)
        Me.Controls.Add(Me.Delete_Btn)
        Me.Controls.Add(Me.Add_Btn)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Save_Btn)
        Me.Controls.Add(Me.Name_TB)
        Me.Controls.Add(Me.ListView1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(350, 506)
        Me.MinimumSize = New System.Drawing.Size(350, 506)
        Me.Name = "CatMgr_Win"
        Me.Text = "Category Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Name_TB As System.Windows.Forms.TextBox
    Friend WithEvents Save_Btn As System.Windows.Forms.Button
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Add_Btn As System.Windows.Forms.Button
    Friend WithEvents Delete_Btn As System.Windows.Forms.Button
    Friend WithEvents MoveUp_Btn As System.Windows.Forms.Button
    Friend WithEvents MoveDown_Btn As System.Windows.Forms.Button
End Class
