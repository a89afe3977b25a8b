<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Visible = False
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Form1"
        Me.Text = "Anti-File Hacking"
        Me.ResumeLayout(False)

    End Sub
End Class
