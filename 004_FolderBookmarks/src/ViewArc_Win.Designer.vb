<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewArc_Win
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Arc_TV = New System.Windows.Forms.TreeView()
        Me.SuspendLayout()
        '
        'Arc_TV
        '
        Me.Arc_TV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Arc_TV.Name = "Arc_TV"
        Me.Arc_TV.TabIndex = 0
        '
        'ViewArc_Win
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 311)
        Me.Controls.Add(Me.Arc_TV)
        Me.Name = "ViewArc_Win"
        Me.Text = "Archive Contents"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Arc_TV As System.Windows.Forms.TreeView
End Class
