<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplayMode
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstDevices = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'lstDevices
        '
        Me.lstDevices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDevices.Name = "lstDevices"
        Me.lstDevices.TabIndex = 0
        '
        'frmDisplayMode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 250)
        Me.Controls.Add(Me.lstDevices)
        Me.Name = "frmDisplayMode"
        Me.Text = "Display Mode"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstDevices As System.Windows.Forms.ListBox
End Class
