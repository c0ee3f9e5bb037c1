Partial Class Theme
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MinCmd = New System.Windows.Forms.Button
        Me.MaxCmd = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'MinCmd
        '
        Me.MinCmd.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.MinCmd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MinCmd.Location = New System.Drawing.Point(340, 6)
        Me.MinCmd.Name = "MinCmd"
        Me.MinCmd.Size = New System.Drawing.Size(32, 27)
        Me.MinCmd.TabStop = False
        Me.MinCmd.Text = "_"
        Me.MinCmd.Visible = False
        '
        'MaxCmd
        '
        Me.MaxCmd.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.MaxCmd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MaxCmd.Location = New System.Drawing.Point(374, 6)
        Me.MaxCmd.Name = "MaxCmd"
        Me.MaxCmd.Size = New System.Drawing.Size(32, 27)
        Me.MaxCmd.TabStop = False
        Me.MaxCmd.Text = "□"
        Me.MaxCmd.Visible = False
        '
        'Theme
        '
        Me.Controls.Add(Me.MinCmd)
        Me.Controls.Add(Me.MaxCmd)
        Me.Name = "Theme"
        Me.Size = New System.Drawing.Size(420, 300)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MinCmd As System.Windows.Forms.Button
    Friend WithEvents MaxCmd As System.Windows.Forms.Button

End Class
