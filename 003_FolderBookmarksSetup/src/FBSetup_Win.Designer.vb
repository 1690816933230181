<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FBSetup_Win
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FBSetup_Win))
        Me.Uninstall_GB = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Uninstall_Btn = New System.Windows.Forms.Button()
        Me.Ver_Lb = New System.Windows.Forms.Label()
        Me.NewVer_Lb = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Install_Btn = New System.Windows.Forms.Button()
        Me.Uninstall_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Uninstall_GB
        '
        Me.Uninstall_GB.Controls.Add(Me.Label6)
        Me.Uninstall_GB.Controls.Add(Me.Uninstall_Btn)
        Me.Uninstall_GB.Enabled = False
        Me.Uninstall_GB.Location = New System.Drawing.Point(224, 10)
        Me.Uninstall_GB.Name = "Uninstall_GB"
        Me.Uninstall_GB.Size = New System.Drawing.Size(200, 89)
        Me.Uninstall_GB.TabIndex = 58
        Me.Uninstall_GB.TabStop = False
        Me.Uninstall_GB.Text = "Uninstall"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(164, 26)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Would you like to Uninstall Folder" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Bookmarks?"
        '
        'Uninstall_Btn
        '
        Me.Uninstall_Btn.Location = New System.Drawing.Point(9, 52)
        Me.Uninstall_Btn.Name = "Uninstall_Btn"
        Me.Uninstall_Btn.Size = New System.Drawing.Size(183, 23)
        Me.Uninstall_Btn.TabIndex = 7
        Me.Uninstall_Btn.Text = "Uninstall"
        Me.Uninstall_Btn.UseVisualStyleBackColor = True
        '
        'Ver_Lb
        '
        Me.Ver_Lb.AutoSize = True
        Me.Ver_Lb.Location = New System.Drawing.Point(147, 60)
        Me.Ver_Lb.Name = "Ver_Lb"
        Me.Ver_Lb.Size = New System.Drawing.Size(0, 13)
        Me.Ver_Lb.TabIndex = 57
        '
        'NewVer_Lb
        '
        Me.NewVer_Lb.AutoSize = True
        Me.NewVer_Lb.Location = New System.Drawing.Point(147, 38)
        Me.NewVer_Lb.Name = "NewVer_Lb"
        Me.NewVer_Lb.Size = New System.Drawing.Size(40, 13)
        Me.NewVer_Lb.TabIndex = 56
        Me.NewVer_Lb.Text = "2.1.0.1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(131, 13)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Currently Installed Version:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(213, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Would you like to Install Folder Bookmarks?"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(96, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 54
        Me.Label2.Text = "Version:"
        '
        'Install_Btn
        '
        Me.Install_Btn.Location = New System.Drawing.Point(10, 76)
        Me.Install_Btn.Name = "Install_Btn"
        Me.Install_Btn.Size = New System.Drawing.Size(208, 23)
        Me.Install_Btn.TabIndex = 52
        Me.Install_Btn.Text = "Install"
        Me.Install_Btn.UseVisualStyleBackColor = True
        '
        'FBSetup_Win
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 109)
        Me.Controls.Add(Me.Uninstall_GB)
        Me.Controls.Add(Me.Ver_Lb)
        Me.Controls.Add(Me.NewVer_Lb)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Install_Btn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(451, 147)
        Me.MinimumSize = New System.Drawing.Size(451, 147)
        Me.Name = "FBSetup_Win"
        Me.Opacity = 0R
        Me.Text = "Folder Bookmarks Setup"
        Me.Uninstall_GB.ResumeLayout(False)
        Me.Uninstall_GB.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Uninstall_GB As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Uninstall_Btn As System.Windows.Forms.Button
    Friend WithEvents Ver_Lb As System.Windows.Forms.Label
    Friend WithEvents NewVer_Lb As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Install_Btn As System.Windows.Forms.Button

End Class
