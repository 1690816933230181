<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Add_Win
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Name_TB = New System.Windows.Forms.TextBox()
        Me.Target_TB = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Choose_Btn = New System.Windows.Forms.Button()
        Me.Add_Btn = New System.Windows.Forms.Button()
        Me.Cancel_Btn = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.File_RB = New System.Windows.Forms.RadioButton()
        Me.Folder_RB = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SelectedCats_LV = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AvailCats_LV = New System.Windows.Forms.ListView()
        Me.Category = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CustIcon_GB = New System.Windows.Forms.GroupBox()
        Me.Example_Panel = New System.Windows.Forms.Panel()
        Me.ChooseFile_Btn = New System.Windows.Forms.Button()
        Me.UseIcon_RB = New System.Windows.Forms.RadioButton()
        Me.ImageFile_TB = New System.Windows.Forms.TextBox()
        Me.UseImageFile_RB = New System.Windows.Forms.RadioButton()
        Me.UseCustIcon_CB = New System.Windows.Forms.CheckBox()
        Me.OpenImageDialog = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.CustIcon_GB.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name:"
        '
        'Name_TB
        '
        Me.Name_TB.Location = New System.Drawing.Point(56, 12)
        Me.Name_TB.Name = "Name_TB"
        Me.Name_TB.Size = New System.Drawing.Size(279, 20)
        Me.Name_TB.TabIndex = 1
        '
        'Target_TB
        '
        Me.Target_TB.AllowDrop = True
        Me.Target_TB.ForeColor = System.Drawing.Color.DarkGray
        Me.Target_TB.Location = New System.Drawing.Point(12, 67)
        Me.Target_TB.Name = "Target_TB"
        Me.Target_TB.Size = New System.Drawing.Size(323, 20)
        Me.Target_TB.TabIndex = 2
        Me.Target_TB.Text = "Drag-and-drop the target file/folder here"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Target Location:"
        '
        'Choose_Btn
        '
        Me.Choose_Btn.Location = New System.Drawing.Point(118, 38)
        Me.Choose_Btn.Name = "Choose_Btn"
        Me.Choose_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Choose_Btn.TabIndex = 4
        Me.Choose_Btn.Text = "Choose..."
        Me.Choose_Btn.UseVisualStyleBackColor = True
        '
        'Add_Btn
        '
        Me.Add_Btn.Enabled = False
        Me.Add_Btn.Image = My.Resources.Resources.Add
        Me.Add_Btn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Add_Btn.Location = New System.Drawing.Point(179, 288)
        Me.Add_Btn.Name = "Add_Btn"
        Me.Add_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Add_Btn.TabIndex = 8
        Me.Add_Btn.Text = "Add"
        Me.Add_Btn.UseVisualStyleBackColor = True
        '
        'Cancel_Btn
        '
        Me.Cancel_Btn.Location = New System.Drawing.Point(260, 288)
        Me.Cancel_Btn.Name = "Cancel_Btn"
        Me.Cancel_Btn.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Btn.TabIndex = 9
        Me.Cancel_Btn.Text = "Cancel"
        Me.Cancel_Btn.UseVisualStyleBackColor = True
        '
        'File_RB
        '
        Me.File_RB.AutoSize = True
        Me.File_RB.Checked = True
        Me.File_RB.Location = New System.Drawing.Point(199, 41)
        Me.File_RB.Name = "File_RB"
        Me.File_RB.Size = New System.Drawing.Size(41, 17)
        Me.File_RB.TabIndex = 10
        Me.File_RB.TabStop = True
        Me.File_RB.Text = "File"
        Me.File_RB.UseVisualStyleBackColor = True
        '
        'Folder_RB
        '
        Me.Folder_RB.AutoSize = True
        Me.Folder_RB.Location = New System.Drawing.Point(246, 41)
        Me.Folder_RB.Name = "Folder_RB"
        Me.Folder_RB.Size = New System.Drawing.Size(54, 17)
        Me.Folder_RB.TabIndex = 11
        Me.Folder_RB.Text = "Folder"
        Me.Folder_RB.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.SelectedCats_LV)
        Me.GroupBox1.Controls.Add(Me.AvailCats_LV)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 296)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(161, 156)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Categories"
        Me.GroupBox1.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(173, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(102, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Selected Categories"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Available Categories"
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(153, 94)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(17, 56)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "<<"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(153, 32)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(17, 56)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = ">>"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SelectedCats_LV
        '
        Me.SelectedCats_LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.SelectedCats_LV.GridLines = True
        Me.SelectedCats_LV.Location = New System.Drawing.Point(176, 32)
        Me.SelectedCats_LV.Name = "SelectedCats_LV"
        Me.SelectedCats_LV.Size = New System.Drawing.Size(141, 118)
        Me.SelectedCats_LV.TabIndex = 1
        Me.SelectedCats_LV.UseCompatibleStateImageBehavior = False
        Me.SelectedCats_LV.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Category"
        Me.ColumnHeader1.Width = 135
        '
        'AvailCats_LV
        '
        Me.AvailCats_LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Category})
        Me.AvailCats_LV.GridLines = True
        Me.AvailCats_LV.Location = New System.Drawing.Point(6, 32)
        Me.AvailCats_LV.Name = "AvailCats_LV"
        Me.AvailCats_LV.Size = New System.Drawing.Size(141, 118)
        Me.AvailCats_LV.TabIndex = 0
        Me.AvailCats_LV.UseCompatibleStateImageBehavior = False
        Me.AvailCats_LV.View = System.Windows.Forms.View.Details
        '
        'Category
        '
        Me.Category.Text = "Category"
        Me.Category.Width = 135
        '
        'CustIcon_GB
        '
        Me.CustIcon_GB.Controls.Add(Me.Example_Panel)
        Me.CustIcon_GB.Controls.Add(Me.ChooseFile_Btn)
        Me.CustIcon_GB.Controls.Add(Me.UseIcon_RB)
        Me.CustIcon_GB.Controls.Add(Me.ImageFile_TB)
        Me.CustIcon_GB.Controls.Add(Me.UseImageFile_RB)
        Me.CustIcon_GB.Location = New System.Drawing.Point(12, 176)
        Me.CustIcon_GB.Name = "CustIcon_GB"
        Me.CustIcon_GB.Size = New System.Drawing.Size(323, 104)
        Me.CustIcon_GB.TabIndex = 13
        Me.CustIcon_GB.TabStop = False
        Me.CustIcon_GB.Text = "Custom Icon"
        '
        'Example_Panel
        '
        Me.Example_Panel.AllowDrop = True
        Me.Example_Panel.BackColor = System.Drawing.Color.White
        Me.Example_Panel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Example_Panel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Example_Panel.Location = New System.Drawing.Point(267, 19)
        Me.Example_Panel.Name = "Example_Panel"
        Me.Example_Panel.Size = New System.Drawing.Size(50, 50)
        Me.Example_Panel.TabIndex = 6
        '
        'ChooseFile_Btn
        '
        Me.ChooseFile_Btn.Location = New System.Drawing.Point(6, 73)
        Me.ChooseFile_Btn.Name = "ChooseFile_Btn"
        Me.ChooseFile_Btn.Size = New System.Drawing.Size(75, 23)
        Me.ChooseFile_Btn.TabIndex = 5
        Me.ChooseFile_Btn.Text = "Choose..."
        Me.ChooseFile_Btn.UseVisualStyleBackColor = True
        '
        'UseIcon_RB
        '
        Me.UseIcon_RB.AutoSize = True
        Me.UseIcon_RB.Location = New System.Drawing.Point(6, 42)
        Me.UseIcon_RB.Name = "UseIcon_RB"
        Me.UseIcon_RB.Size = New System.Drawing.Size(141, 17)
        Me.UseIcon_RB.TabIndex = 3
        Me.UseIcon_RB.TabStop = True
        Me.UseIcon_RB.Text = "Exctract associated icon"
        Me.UseIcon_RB.UseVisualStyleBackColor = True
        '
        'ImageFile_TB
        '
        Me.ImageFile_TB.AllowDrop = True
        Me.ImageFile_TB.BackColor = System.Drawing.Color.White
        Me.ImageFile_TB.Location = New System.Drawing.Point(87, 75)
        Me.ImageFile_TB.Name = "ImageFile_TB"
        Me.ImageFile_TB.Size = New System.Drawing.Size(230, 20)
        Me.ImageFile_TB.TabIndex = 2
        '
        'UseImageFile_RB
        '
        Me.UseImageFile_RB.AutoSize = True
        Me.UseImageFile_RB.Checked = True
        Me.UseImageFile_RB.Location = New System.Drawing.Point(6, 19)
        Me.UseImageFile_RB.Name = "UseImageFile_RB"
        Me.UseImageFile_RB.Size = New System.Drawing.Size(91, 17)
        Me.UseImageFile_RB.TabIndex = 1
        Me.UseImageFile_RB.TabStop = True
        Me.UseImageFile_RB.Text = "Use image file"
        Me.UseImageFile_RB.UseVisualStyleBackColor = True
        '
        'UseCustIcon_CB
        '
        Me.UseCustIcon_CB.AutoSize = True
        Me.UseCustIcon_CB.Location = New System.Drawing.Point(12, 153)
        Me.UseCustIcon_CB.Name = "UseCustIcon_CB"
        Me.UseCustIcon_CB.Size = New System.Drawing.Size(107, 17)
        Me.UseCustIcon_CB.TabIndex = 14
        Me.UseCustIcon_CB.Text = "Use Custom Icon"
        Me.UseCustIcon_CB.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 93)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(323, 54)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Category"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label4.Location = New System.Drawing.Point(6, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "(optional)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Category:"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(64, 19)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(253, 21)
        Me.ComboBox1.TabIndex = 18
        '
        'Add_Win
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(347, 323)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.UseCustIcon_CB)
        Me.Controls.Add(Me.CustIcon_GB)
        Me.Controls.Add(Me.Folder_RB)
        Me.Controls.Add(Me.File_RB)
        Me.Controls.Add(Me.Cancel_Btn)
        Me.Controls.Add(Me.Add_Btn)
        Me.Controls.Add(Me.Choose_Btn)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Target_TB)
        Me.Controls.Add(Me.Name_TB)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(363, 193)
        Me.Name = "Add_Win"
        Me.Text = "Add Bookmark"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.CustIcon_GB.ResumeLayout(False)
        Me.CustIcon_GB.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Name_TB As System.Windows.Forms.TextBox
    Friend WithEvents Target_TB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Choose_Btn As System.Windows.Forms.Button
    Friend WithEvents Add_Btn As System.Windows.Forms.Button
    Friend WithEvents Cancel_Btn As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents File_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Folder_RB As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CustIcon_GB As System.Windows.Forms.GroupBox
    Friend WithEvents UseCustIcon_CB As System.Windows.Forms.CheckBox
    Friend WithEvents ChooseFile_Btn As System.Windows.Forms.Button
    Friend WithEvents UseIcon_RB As System.Windows.Forms.RadioButton
    Friend WithEvents ImageFile_TB As System.Windows.Forms.TextBox
    Friend WithEvents UseImageFile_RB As System.Windows.Forms.RadioButton
    Friend WithEvents OpenImageDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SelectedCats_LV As System.Windows.Forms.ListView
    Friend WithEvents AvailCats_LV As System.Windows.Forms.ListView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Category As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Example_Panel As System.Windows.Forms.Panel
End Class
