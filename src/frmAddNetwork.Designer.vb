<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddNetwork
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddNetwork))
        Me.grpNetwork = New System.Windows.Forms.GroupBox()
        Me.nubRemotePort = New System.Windows.Forms.NumericUpDown()
        Me.nubLocalPort = New System.Windows.Forms.NumericUpDown()
        Me.pbLoading = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblMacAddress = New System.Windows.Forms.Label()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtControllerName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtIPAddress = New System.Windows.Forms.TextBox()
        Me.lstDevices = New System.Windows.Forms.ListBox()
        Me.grpWarning = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grpWarning2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.grpNetwork.SuspendLayout()
        CType(Me.nubRemotePort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nubLocalPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpWarning.SuspendLayout()
        Me.grpWarning2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpNetwork
        '
        Me.grpNetwork.Controls.Add(Me.nubRemotePort)
        Me.grpNetwork.Controls.Add(Me.nubLocalPort)
        Me.grpNetwork.Controls.Add(Me.pbLoading)
        Me.grpNetwork.Controls.Add(Me.Label5)
        Me.grpNetwork.Controls.Add(Me.lblMacAddress)
        Me.grpNetwork.Controls.Add(Me.btnAdd)
        Me.grpNetwork.Controls.Add(Me.Label4)
        Me.grpNetwork.Controls.Add(Me.txtControllerName)
        Me.grpNetwork.Controls.Add(Me.Label3)
        Me.grpNetwork.Controls.Add(Me.Label2)
        Me.grpNetwork.Controls.Add(Me.Label1)
        Me.grpNetwork.Controls.Add(Me.txtIPAddress)
        Me.grpNetwork.Controls.Add(Me.lstDevices)
        Me.grpNetwork.Location = New System.Drawing.Point(12, 214)
        Me.grpNetwork.Name = "grpNetwork"
        Me.grpNetwork.Size = New System.Drawing.Size(490, 300)
        Me.grpNetwork.TabIndex = 0
        Me.grpNetwork.TabStop = False
        Me.grpNetwork.Text = "Add Network Controller"
        '
        'nubRemotePort
        '
        Me.nubRemotePort.Location = New System.Drawing.Point(364, 153)
        Me.nubRemotePort.Name = "nubRemotePort"
        Me.nubRemotePort.Size = New System.Drawing.Size(100, 20)
        Me.nubRemotePort.TabIndex = 15
        '
        'nubLocalPort
        '
        Me.nubLocalPort.Location = New System.Drawing.Point(365, 127)
        Me.nubLocalPort.Name = "nubLocalPort"
        Me.nubLocalPort.Size = New System.Drawing.Size(99, 20)
        Me.nubLocalPort.TabIndex = 14
        '
        'pbLoading
        '
        Me.pbLoading.Image = CType(resources.GetObject("pbLoading.Image"), System.Drawing.Image)
        Me.pbLoading.Location = New System.Drawing.Point(83, 206)
        Me.pbLoading.Name = "pbLoading"
        Me.pbLoading.Size = New System.Drawing.Size(303, 82)
        Me.pbLoading.TabIndex = 13
        Me.pbLoading.TabStop = False
        Me.pbLoading.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(256, 97)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "MAC Address"
        '
        'lblMacAddress
        '
        Me.lblMacAddress.AutoSize = True
        Me.lblMacAddress.Location = New System.Drawing.Point(362, 97)
        Me.lblMacAddress.Name = "lblMacAddress"
        Me.lblMacAddress.Size = New System.Drawing.Size(85, 13)
        Me.lblMacAddress.TabIndex = 12
        Me.lblMacAddress.Text = "MAC ADDRESS"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(390, 188)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 6
        Me.btnAdd.Text = "&Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(256, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Controller Name"
        '
        'txtControllerName
        '
        Me.txtControllerName.Location = New System.Drawing.Point(364, 42)
        Me.txtControllerName.Name = "txtControllerName"
        Me.txtControllerName.Size = New System.Drawing.Size(100, 20)
        Me.txtControllerName.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(256, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Remote Port"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(256, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Local Port"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(256, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "IP Address"
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(364, 68)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(100, 20)
        Me.txtIPAddress.TabIndex = 3
        '
        'lstDevices
        '
        Me.lstDevices.FormattingEnabled = True
        Me.lstDevices.Location = New System.Drawing.Point(24, 40)
        Me.lstDevices.Name = "lstDevices"
        Me.lstDevices.Size = New System.Drawing.Size(213, 160)
        Me.lstDevices.TabIndex = 1
        '
        'grpWarning
        '
        Me.grpWarning.Controls.Add(Me.Label6)
        Me.grpWarning.Location = New System.Drawing.Point(12, 12)
        Me.grpWarning.Name = "grpWarning"
        Me.grpWarning.Size = New System.Drawing.Size(490, 78)
        Me.grpWarning.TabIndex = 0
        Me.grpWarning.TabStop = False
        Me.grpWarning.Text = "Important Information"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 16)
        Me.Label6.MaximumSize = New System.Drawing.Size(450, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(449, 52)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'grpWarning2
        '
        Me.grpWarning2.Controls.Add(Me.Label7)
        Me.grpWarning2.Location = New System.Drawing.Point(12, 96)
        Me.grpWarning2.Name = "grpWarning2"
        Me.grpWarning2.Size = New System.Drawing.Size(490, 112)
        Me.grpWarning2.TabIndex = 0
        Me.grpWarning2.TabStop = False
        Me.grpWarning2.Text = "Warning"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 26)
        Me.Label7.MaximumSize = New System.Drawing.Size(450, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(449, 78)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'frmAddNetwork
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 526)
        Me.Controls.Add(Me.grpWarning2)
        Me.Controls.Add(Me.grpWarning)
        Me.Controls.Add(Me.grpNetwork)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddNetwork"
        Me.Text = "Add Network Device"
        Me.grpNetwork.ResumeLayout(False)
        Me.grpNetwork.PerformLayout()
        CType(Me.nubRemotePort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nubLocalPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpWarning.ResumeLayout(False)
        Me.grpWarning.PerformLayout()
        Me.grpWarning2.ResumeLayout(False)
        Me.grpWarning2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpNetwork As System.Windows.Forms.GroupBox
    Friend WithEvents txtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents lstDevices As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtControllerName As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblMacAddress As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents grpWarning As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents grpWarning2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents pbLoading As System.Windows.Forms.PictureBox
    Friend WithEvents nubRemotePort As System.Windows.Forms.NumericUpDown
    Friend WithEvents nubLocalPort As System.Windows.Forms.NumericUpDown
End Class
