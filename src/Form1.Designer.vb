Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddControllerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NetworkAttachedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SerialPortAttachedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.tvControllers = New System.Windows.Forms.TreeView
        Me.imglstTreeView = New System.Windows.Forms.ImageList(Me.components)
        Me.grpCalendar = New System.Windows.Forms.GroupBox
        Me.lblCalYear = New System.Windows.Forms.Label
        Me.nudCalYear = New System.Windows.Forms.NumericUpDown
        Me.radCalAlternate = New System.Windows.Forms.RadioButton
        Me.radCalCalendarOnly = New System.Windows.Forms.RadioButton
        Me.radCalClockOnly = New System.Windows.Forms.RadioButton
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.cmbCalMonth = New System.Windows.Forms.ComboBox
        Me.lblCalDay = New System.Windows.Forms.Label
        Me.nudCalDays = New System.Windows.Forms.NumericUpDown
        Me.nudCalMinutes = New System.Windows.Forms.NumericUpDown
        Me.nudCalHours = New System.Windows.Forms.NumericUpDown
        Me.chkCalSetAuto = New System.Windows.Forms.CheckBox
        Me.lblCalMinutes = New System.Windows.Forms.Label
        Me.lblCalHours = New System.Windows.Forms.Label
        Me.btnCalSave = New System.Windows.Forms.Button
        Me.txtCalandarName = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.grpLoading = New System.Windows.Forms.GroupBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.grpPriceDisplay = New System.Windows.Forms.GroupBox
        Me.radNoDecimal = New System.Windows.Forms.RadioButton
        Me.radDecDig1 = New System.Windows.Forms.RadioButton
        Me.radDecDig2 = New System.Windows.Forms.RadioButton
        Me.radDecDig3 = New System.Windows.Forms.RadioButton
        Me.radDecDig4 = New System.Windows.Forms.RadioButton
        Me.cmbDig1 = New System.Windows.Forms.ComboBox
        Me.cmbDig2 = New System.Windows.Forms.ComboBox
        Me.cmbDig3 = New System.Windows.Forms.ComboBox
        Me.cmbDig4 = New System.Windows.Forms.ComboBox
        Me.btnSavePrice = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtPriceDisplayName = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.grpStoplight = New System.Windows.Forms.GroupBox
        Me.btnSetStopLight = New System.Windows.Forms.Button
        Me.lblBlinkRate = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.tbBlinkRate = New System.Windows.Forms.TrackBar
        Me.chkBlink = New System.Windows.Forms.CheckBox
        Me.txtSLModuleName = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.radGreen = New System.Windows.Forms.RadioButton
        Me.radYellow = New System.Windows.Forms.RadioButton
        Me.radRed = New System.Windows.Forms.RadioButton
        Me.grpSlave = New System.Windows.Forms.GroupBox
        Me.cmbIncrementType = New System.Windows.Forms.ComboBox
        Me.lblIncrementType = New System.Windows.Forms.Label
        Me.chkThousandsSeperator = New System.Windows.Forms.CheckBox
        Me.chkThousands = New System.Windows.Forms.CheckBox
        Me.chkHundreds = New System.Windows.Forms.CheckBox
        Me.chkTens = New System.Windows.Forms.CheckBox
        Me.chkOnes = New System.Windows.Forms.CheckBox
        Me.lblDecimalLocation = New System.Windows.Forms.Label
        Me.nudStop = New System.Windows.Forms.NumericUpDown
        Me.nudStart = New System.Windows.Forms.NumericUpDown
        Me.nudIncrement = New System.Windows.Forms.NumericUpDown
        Me.nudCount = New System.Windows.Forms.NumericUpDown
        Me.nudMinutes = New System.Windows.Forms.NumericUpDown
        Me.nudHours = New System.Windows.Forms.NumericUpDown
        Me.lblStop = New System.Windows.Forms.Label
        Me.lblStart = New System.Windows.Forms.Label
        Me.lblIncrement = New System.Windows.Forms.Label
        Me.radCountDown = New System.Windows.Forms.RadioButton
        Me.radCountUp = New System.Windows.Forms.RadioButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmbDaysToCount = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbCurrentDay = New System.Windows.Forms.ComboBox
        Me.chkSetTime = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblCount = New System.Windows.Forms.Label
        Me.btnModuleSave = New System.Windows.Forms.Button
        Me.txtModuleName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.grpController = New System.Windows.Forms.GroupBox
        Me.btnSaveController = New System.Windows.Forms.Button
        Me.txtControllerName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.grpConnection = New System.Windows.Forms.GroupBox
        Me.pnlSerialConnection = New System.Windows.Forms.Panel
        Me.cmbCOM = New System.Windows.Forms.ComboBox
        Me.lblCOMPort = New System.Windows.Forms.Label
        Me.pnlNetwork = New System.Windows.Forms.Panel
        Me.nubRemotePort = New System.Windows.Forms.NumericUpDown
        Me.nubLocalPort = New System.Windows.Forms.NumericUpDown
        Me.txtIPAddress = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.imglstDigits = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.grpCalendar.SuspendLayout()
        CType(Me.nudCalYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCalDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCalMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCalHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLoading.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPriceDisplay.SuspendLayout()
        Me.grpStoplight.SuspendLayout()
        CType(Me.tbBlinkRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSlave.SuspendLayout()
        CType(Me.nudStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudIncrement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpController.SuspendLayout()
        Me.grpConnection.SuspendLayout()
        Me.pnlSerialConnection.SuspendLayout()
        Me.pnlNetwork.SuspendLayout()
        CType(Me.nubRemotePort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nubLocalPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1984, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(89, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddControllerToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'AddControllerToolStripMenuItem
        '
        Me.AddControllerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NetworkAttachedToolStripMenuItem, Me.SerialPortAttachedToolStripMenuItem})
        Me.AddControllerToolStripMenuItem.Name = "AddControllerToolStripMenuItem"
        Me.AddControllerToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AddControllerToolStripMenuItem.Text = "&Add Controller"
        '
        'NetworkAttachedToolStripMenuItem
        '
        Me.NetworkAttachedToolStripMenuItem.Name = "NetworkAttachedToolStripMenuItem"
        Me.NetworkAttachedToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.NetworkAttachedToolStripMenuItem.Text = "&Network Attached"
        '
        'SerialPortAttachedToolStripMenuItem
        '
        Me.SerialPortAttachedToolStripMenuItem.Enabled = False
        Me.SerialPortAttachedToolStripMenuItem.Name = "SerialPortAttachedToolStripMenuItem"
        Me.SerialPortAttachedToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SerialPortAttachedToolStripMenuItem.Text = "&Serial Port Attached"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 685)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1984, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 27)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tvControllers)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpCalendar)
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpLoading)
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpPriceDisplay)
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpStoplight)
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpSlave)
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpController)
        Me.SplitContainer1.Size = New System.Drawing.Size(1442, 655)
        Me.SplitContainer1.SplitterDistance = 263
        Me.SplitContainer1.TabIndex = 3
        '
        'tvControllers
        '
        Me.tvControllers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvControllers.ImageIndex = 0
        Me.tvControllers.ImageList = Me.imglstTreeView
        Me.tvControllers.Location = New System.Drawing.Point(3, 3)
        Me.tvControllers.Name = "tvControllers"
        Me.tvControllers.SelectedImageIndex = 0
        Me.tvControllers.Size = New System.Drawing.Size(257, 649)
        Me.tvControllers.TabIndex = 0
        '
        'imglstTreeView
        '
        Me.imglstTreeView.ImageStream = CType(resources.GetObject("imglstTreeView.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstTreeView.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstTreeView.Images.SetKeyName(0, "lightbulb.png")
        Me.imglstTreeView.Images.SetKeyName(1, "lightbulb_off.png")
        Me.imglstTreeView.Images.SetKeyName(2, "cog_add.png")
        Me.imglstTreeView.Images.SetKeyName(3, "cog_delete.png")
        '
        'grpCalendar
        '
        Me.grpCalendar.Controls.Add(Me.lblCalYear)
        Me.grpCalendar.Controls.Add(Me.nudCalYear)
        Me.grpCalendar.Controls.Add(Me.radCalAlternate)
        Me.grpCalendar.Controls.Add(Me.radCalCalendarOnly)
        Me.grpCalendar.Controls.Add(Me.radCalClockOnly)
        Me.grpCalendar.Controls.Add(Me.Label16)
        Me.grpCalendar.Controls.Add(Me.Label15)
        Me.grpCalendar.Controls.Add(Me.cmbCalMonth)
        Me.grpCalendar.Controls.Add(Me.lblCalDay)
        Me.grpCalendar.Controls.Add(Me.nudCalDays)
        Me.grpCalendar.Controls.Add(Me.nudCalMinutes)
        Me.grpCalendar.Controls.Add(Me.nudCalHours)
        Me.grpCalendar.Controls.Add(Me.chkCalSetAuto)
        Me.grpCalendar.Controls.Add(Me.lblCalMinutes)
        Me.grpCalendar.Controls.Add(Me.lblCalHours)
        Me.grpCalendar.Controls.Add(Me.btnCalSave)
        Me.grpCalendar.Controls.Add(Me.txtCalandarName)
        Me.grpCalendar.Controls.Add(Me.Label25)
        Me.grpCalendar.Location = New System.Drawing.Point(800, 262)
        Me.grpCalendar.Name = "grpCalendar"
        Me.grpCalendar.Size = New System.Drawing.Size(377, 326)
        Me.grpCalendar.TabIndex = 6
        Me.grpCalendar.TabStop = False
        Me.grpCalendar.Text = "Calendar"
        '
        'lblCalYear
        '
        Me.lblCalYear.AutoSize = True
        Me.lblCalYear.Location = New System.Drawing.Point(211, 90)
        Me.lblCalYear.Name = "lblCalYear"
        Me.lblCalYear.Size = New System.Drawing.Size(32, 13)
        Me.lblCalYear.TabIndex = 44
        Me.lblCalYear.Text = "Year:"
        '
        'nudCalYear
        '
        Me.nudCalYear.Location = New System.Drawing.Point(253, 88)
        Me.nudCalYear.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudCalYear.Name = "nudCalYear"
        Me.nudCalYear.Size = New System.Drawing.Size(54, 20)
        Me.nudCalYear.TabIndex = 43
        '
        'radCalAlternate
        '
        Me.radCalAlternate.AutoSize = True
        Me.radCalAlternate.Location = New System.Drawing.Point(109, 243)
        Me.radCalAlternate.Name = "radCalAlternate"
        Me.radCalAlternate.Size = New System.Drawing.Size(67, 17)
        Me.radCalAlternate.TabIndex = 42
        Me.radCalAlternate.TabStop = True
        Me.radCalAlternate.Text = "Alternate"
        Me.radCalAlternate.UseVisualStyleBackColor = True
        '
        'radCalCalendarOnly
        '
        Me.radCalCalendarOnly.AutoSize = True
        Me.radCalCalendarOnly.Location = New System.Drawing.Point(109, 220)
        Me.radCalCalendarOnly.Name = "radCalCalendarOnly"
        Me.radCalCalendarOnly.Size = New System.Drawing.Size(91, 17)
        Me.radCalCalendarOnly.TabIndex = 41
        Me.radCalCalendarOnly.TabStop = True
        Me.radCalCalendarOnly.Text = "Calendar Only"
        Me.radCalCalendarOnly.UseVisualStyleBackColor = True
        '
        'radCalClockOnly
        '
        Me.radCalClockOnly.AutoSize = True
        Me.radCalClockOnly.Location = New System.Drawing.Point(109, 197)
        Me.radCalClockOnly.Name = "radCalClockOnly"
        Me.radCalClockOnly.Size = New System.Drawing.Size(76, 17)
        Me.radCalClockOnly.TabIndex = 40
        Me.radCalClockOnly.TabStop = True
        Me.radCalClockOnly.Text = "Clock Only"
        Me.radCalClockOnly.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(15, 190)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(74, 13)
        Me.Label16.TabIndex = 39
        Me.Label16.Text = "Device Mode:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(49, 60)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 13)
        Me.Label15.TabIndex = 38
        Me.Label15.Text = "Month:"
        '
        'cmbCalMonth
        '
        Me.cmbCalMonth.FormattingEnabled = True
        Me.cmbCalMonth.Location = New System.Drawing.Point(109, 57)
        Me.cmbCalMonth.Name = "cmbCalMonth"
        Me.cmbCalMonth.Size = New System.Drawing.Size(198, 21)
        Me.cmbCalMonth.TabIndex = 37
        '
        'lblCalDay
        '
        Me.lblCalDay.AutoSize = True
        Me.lblCalDay.Location = New System.Drawing.Point(60, 90)
        Me.lblCalDay.Name = "lblCalDay"
        Me.lblCalDay.Size = New System.Drawing.Size(29, 13)
        Me.lblCalDay.TabIndex = 36
        Me.lblCalDay.Text = "Day:"
        '
        'nudCalDays
        '
        Me.nudCalDays.Location = New System.Drawing.Point(109, 88)
        Me.nudCalDays.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.nudCalDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCalDays.Name = "nudCalDays"
        Me.nudCalDays.Size = New System.Drawing.Size(54, 20)
        Me.nudCalDays.TabIndex = 35
        Me.nudCalDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudCalMinutes
        '
        Me.nudCalMinutes.Location = New System.Drawing.Point(253, 120)
        Me.nudCalMinutes.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nudCalMinutes.Name = "nudCalMinutes"
        Me.nudCalMinutes.Size = New System.Drawing.Size(54, 20)
        Me.nudCalMinutes.TabIndex = 32
        '
        'nudCalHours
        '
        Me.nudCalHours.Location = New System.Drawing.Point(109, 120)
        Me.nudCalHours.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nudCalHours.Name = "nudCalHours"
        Me.nudCalHours.Size = New System.Drawing.Size(54, 20)
        Me.nudCalHours.TabIndex = 31
        '
        'chkCalSetAuto
        '
        Me.chkCalSetAuto.AutoSize = True
        Me.chkCalSetAuto.Checked = True
        Me.chkCalSetAuto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCalSetAuto.Location = New System.Drawing.Point(97, 153)
        Me.chkCalSetAuto.Name = "chkCalSetAuto"
        Me.chkCalSetAuto.Size = New System.Drawing.Size(210, 17)
        Me.chkCalSetAuto.TabIndex = 17
        Me.chkCalSetAuto.Text = "Use Automatic Date and Time settings."
        Me.chkCalSetAuto.UseVisualStyleBackColor = True
        '
        'lblCalMinutes
        '
        Me.lblCalMinutes.AutoSize = True
        Me.lblCalMinutes.Location = New System.Drawing.Point(196, 122)
        Me.lblCalMinutes.Name = "lblCalMinutes"
        Me.lblCalMinutes.Size = New System.Drawing.Size(47, 13)
        Me.lblCalMinutes.TabIndex = 15
        Me.lblCalMinutes.Text = "Minutes:"
        '
        'lblCalHours
        '
        Me.lblCalHours.AutoSize = True
        Me.lblCalHours.Location = New System.Drawing.Point(55, 122)
        Me.lblCalHours.Name = "lblCalHours"
        Me.lblCalHours.Size = New System.Drawing.Size(38, 13)
        Me.lblCalHours.TabIndex = 13
        Me.lblCalHours.Text = "Hours:"
        '
        'btnCalSave
        '
        Me.btnCalSave.Location = New System.Drawing.Point(296, 297)
        Me.btnCalSave.Name = "btnCalSave"
        Me.btnCalSave.Size = New System.Drawing.Size(75, 23)
        Me.btnCalSave.TabIndex = 10
        Me.btnCalSave.Text = "S&ave"
        Me.btnCalSave.UseVisualStyleBackColor = True
        '
        'txtCalandarName
        '
        Me.txtCalandarName.Location = New System.Drawing.Point(109, 25)
        Me.txtCalandarName.Name = "txtCalandarName"
        Me.txtCalandarName.Size = New System.Drawing.Size(198, 20)
        Me.txtCalandarName.TabIndex = 9
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(17, 28)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(76, 13)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "Module Name:"
        '
        'grpLoading
        '
        Me.grpLoading.Controls.Add(Me.PictureBox2)
        Me.grpLoading.Location = New System.Drawing.Point(797, 15)
        Me.grpLoading.Name = "grpLoading"
        Me.grpLoading.Size = New System.Drawing.Size(380, 230)
        Me.grpLoading.TabIndex = 4
        Me.grpLoading.TabStop = False
        Me.grpLoading.Text = "Loading"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(49, 66)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(276, 76)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'grpPriceDisplay
        '
        Me.grpPriceDisplay.Controls.Add(Me.radNoDecimal)
        Me.grpPriceDisplay.Controls.Add(Me.radDecDig1)
        Me.grpPriceDisplay.Controls.Add(Me.radDecDig2)
        Me.grpPriceDisplay.Controls.Add(Me.radDecDig3)
        Me.grpPriceDisplay.Controls.Add(Me.radDecDig4)
        Me.grpPriceDisplay.Controls.Add(Me.cmbDig1)
        Me.grpPriceDisplay.Controls.Add(Me.cmbDig2)
        Me.grpPriceDisplay.Controls.Add(Me.cmbDig3)
        Me.grpPriceDisplay.Controls.Add(Me.cmbDig4)
        Me.grpPriceDisplay.Controls.Add(Me.btnSavePrice)
        Me.grpPriceDisplay.Controls.Add(Me.Label14)
        Me.grpPriceDisplay.Controls.Add(Me.txtPriceDisplayName)
        Me.grpPriceDisplay.Controls.Add(Me.Label17)
        Me.grpPriceDisplay.Location = New System.Drawing.Point(414, 15)
        Me.grpPriceDisplay.Name = "grpPriceDisplay"
        Me.grpPriceDisplay.Size = New System.Drawing.Size(377, 230)
        Me.grpPriceDisplay.TabIndex = 5
        Me.grpPriceDisplay.TabStop = False
        Me.grpPriceDisplay.Text = "Price Display"
        '
        'radNoDecimal
        '
        Me.radNoDecimal.AutoSize = True
        Me.radNoDecimal.Location = New System.Drawing.Point(89, 201)
        Me.radNoDecimal.Name = "radNoDecimal"
        Me.radNoDecimal.Size = New System.Drawing.Size(107, 17)
        Me.radNoDecimal.TabIndex = 22
        Me.radNoDecimal.TabStop = True
        Me.radNoDecimal.Text = "No Decimal Point"
        Me.radNoDecimal.UseVisualStyleBackColor = True
        '
        'radDecDig1
        '
        Me.radDecDig1.AutoSize = True
        Me.radDecDig1.Location = New System.Drawing.Point(332, 167)
        Me.radDecDig1.Name = "radDecDig1"
        Me.radDecDig1.Size = New System.Drawing.Size(14, 13)
        Me.radDecDig1.TabIndex = 21
        Me.radDecDig1.TabStop = True
        Me.radDecDig1.UseVisualStyleBackColor = True
        '
        'radDecDig2
        '
        Me.radDecDig2.AutoSize = True
        Me.radDecDig2.Location = New System.Drawing.Point(251, 167)
        Me.radDecDig2.Name = "radDecDig2"
        Me.radDecDig2.Size = New System.Drawing.Size(14, 13)
        Me.radDecDig2.TabIndex = 20
        Me.radDecDig2.TabStop = True
        Me.radDecDig2.UseVisualStyleBackColor = True
        '
        'radDecDig3
        '
        Me.radDecDig3.AutoSize = True
        Me.radDecDig3.Location = New System.Drawing.Point(174, 167)
        Me.radDecDig3.Name = "radDecDig3"
        Me.radDecDig3.Size = New System.Drawing.Size(14, 13)
        Me.radDecDig3.TabIndex = 19
        Me.radDecDig3.TabStop = True
        Me.radDecDig3.UseVisualStyleBackColor = True
        '
        'radDecDig4
        '
        Me.radDecDig4.AutoSize = True
        Me.radDecDig4.Location = New System.Drawing.Point(89, 167)
        Me.radDecDig4.Name = "radDecDig4"
        Me.radDecDig4.Size = New System.Drawing.Size(14, 13)
        Me.radDecDig4.TabIndex = 18
        Me.radDecDig4.TabStop = True
        Me.radDecDig4.UseVisualStyleBackColor = True
        '
        'cmbDig1
        '
        Me.cmbDig1.DropDownWidth = 54
        Me.cmbDig1.FormattingEnabled = True
        Me.cmbDig1.Location = New System.Drawing.Point(267, 100)
        Me.cmbDig1.Name = "cmbDig1"
        Me.cmbDig1.Size = New System.Drawing.Size(56, 21)
        Me.cmbDig1.TabIndex = 17
        '
        'cmbDig2
        '
        Me.cmbDig2.DropDownWidth = 54
        Me.cmbDig2.FormattingEnabled = True
        Me.cmbDig2.Location = New System.Drawing.Point(186, 100)
        Me.cmbDig2.Name = "cmbDig2"
        Me.cmbDig2.Size = New System.Drawing.Size(56, 21)
        Me.cmbDig2.TabIndex = 16
        '
        'cmbDig3
        '
        Me.cmbDig3.DropDownWidth = 54
        Me.cmbDig3.FormattingEnabled = True
        Me.cmbDig3.Location = New System.Drawing.Point(107, 100)
        Me.cmbDig3.Name = "cmbDig3"
        Me.cmbDig3.Size = New System.Drawing.Size(56, 21)
        Me.cmbDig3.TabIndex = 15
        '
        'cmbDig4
        '
        Me.cmbDig4.DropDownWidth = 54
        Me.cmbDig4.FormattingEnabled = True
        Me.cmbDig4.ItemHeight = 13
        Me.cmbDig4.Location = New System.Drawing.Point(22, 100)
        Me.cmbDig4.Name = "cmbDig4"
        Me.cmbDig4.Size = New System.Drawing.Size(56, 21)
        Me.cmbDig4.TabIndex = 4
        '
        'btnSavePrice
        '
        Me.btnSavePrice.Location = New System.Drawing.Point(284, 24)
        Me.btnSavePrice.Name = "btnSavePrice"
        Me.btnSavePrice.Size = New System.Drawing.Size(75, 23)
        Me.btnSavePrice.TabIndex = 14
        Me.btnSavePrice.Text = "&Set"
        Me.btnSavePrice.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(22, 65)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 13)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Price Display:"
        '
        'txtPriceDisplayName
        '
        Me.txtPriceDisplayName.Location = New System.Drawing.Point(114, 26)
        Me.txtPriceDisplayName.Name = "txtPriceDisplayName"
        Me.txtPriceDisplayName.Size = New System.Drawing.Size(164, 20)
        Me.txtPriceDisplayName.TabIndex = 11
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(22, 28)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(76, 13)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Module Name:"
        '
        'grpStoplight
        '
        Me.grpStoplight.Controls.Add(Me.btnSetStopLight)
        Me.grpStoplight.Controls.Add(Me.lblBlinkRate)
        Me.grpStoplight.Controls.Add(Me.Label13)
        Me.grpStoplight.Controls.Add(Me.Label12)
        Me.grpStoplight.Controls.Add(Me.tbBlinkRate)
        Me.grpStoplight.Controls.Add(Me.chkBlink)
        Me.grpStoplight.Controls.Add(Me.txtSLModuleName)
        Me.grpStoplight.Controls.Add(Me.Label11)
        Me.grpStoplight.Controls.Add(Me.radGreen)
        Me.grpStoplight.Controls.Add(Me.radYellow)
        Me.grpStoplight.Controls.Add(Me.radRed)
        Me.grpStoplight.Location = New System.Drawing.Point(417, 262)
        Me.grpStoplight.Name = "grpStoplight"
        Me.grpStoplight.Size = New System.Drawing.Size(377, 326)
        Me.grpStoplight.TabIndex = 4
        Me.grpStoplight.TabStop = False
        Me.grpStoplight.Text = "Stoplight"
        '
        'btnSetStopLight
        '
        Me.btnSetStopLight.Location = New System.Drawing.Point(284, 23)
        Me.btnSetStopLight.Name = "btnSetStopLight"
        Me.btnSetStopLight.Size = New System.Drawing.Size(75, 23)
        Me.btnSetStopLight.TabIndex = 31
        Me.btnSetStopLight.Text = "&Set"
        Me.btnSetStopLight.UseVisualStyleBackColor = True
        '
        'lblBlinkRate
        '
        Me.lblBlinkRate.AutoSize = True
        Me.lblBlinkRate.Location = New System.Drawing.Point(126, 222)
        Me.lblBlinkRate.Name = "lblBlinkRate"
        Me.lblBlinkRate.Size = New System.Drawing.Size(21, 13)
        Me.lblBlinkRate.TabIndex = 30
        Me.lblBlinkRate.Text = "XX"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(228, 210)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(27, 13)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Fast"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(24, 210)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 13)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Slow"
        '
        'tbBlinkRate
        '
        Me.tbBlinkRate.LargeChange = 10
        Me.tbBlinkRate.Location = New System.Drawing.Point(60, 190)
        Me.tbBlinkRate.Maximum = 255
        Me.tbBlinkRate.Name = "tbBlinkRate"
        Me.tbBlinkRate.Size = New System.Drawing.Size(162, 45)
        Me.tbBlinkRate.TabIndex = 13
        Me.tbBlinkRate.TickFrequency = 10
        Me.tbBlinkRate.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'chkBlink
        '
        Me.chkBlink.AutoSize = True
        Me.chkBlink.Location = New System.Drawing.Point(25, 167)
        Me.chkBlink.Name = "chkBlink"
        Me.chkBlink.Size = New System.Drawing.Size(122, 17)
        Me.chkBlink.TabIndex = 12
        Me.chkBlink.Text = "Flash Selected Light"
        Me.chkBlink.UseVisualStyleBackColor = True
        '
        'txtSLModuleName
        '
        Me.txtSLModuleName.Location = New System.Drawing.Point(114, 25)
        Me.txtSLModuleName.Name = "txtSLModuleName"
        Me.txtSLModuleName.Size = New System.Drawing.Size(164, 20)
        Me.txtSLModuleName.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(22, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Module Name:"
        '
        'radGreen
        '
        Me.radGreen.AutoSize = True
        Me.radGreen.Location = New System.Drawing.Point(44, 120)
        Me.radGreen.Name = "radGreen"
        Me.radGreen.Size = New System.Drawing.Size(54, 17)
        Me.radGreen.TabIndex = 2
        Me.radGreen.TabStop = True
        Me.radGreen.Text = "Green"
        Me.radGreen.UseVisualStyleBackColor = True
        '
        'radYellow
        '
        Me.radYellow.AutoSize = True
        Me.radYellow.Location = New System.Drawing.Point(44, 97)
        Me.radYellow.Name = "radYellow"
        Me.radYellow.Size = New System.Drawing.Size(56, 17)
        Me.radYellow.TabIndex = 1
        Me.radYellow.TabStop = True
        Me.radYellow.Text = "Yellow"
        Me.radYellow.UseVisualStyleBackColor = True
        '
        'radRed
        '
        Me.radRed.AutoSize = True
        Me.radRed.Location = New System.Drawing.Point(44, 74)
        Me.radRed.Name = "radRed"
        Me.radRed.Size = New System.Drawing.Size(45, 17)
        Me.radRed.TabIndex = 0
        Me.radRed.TabStop = True
        Me.radRed.Text = "Red"
        Me.radRed.UseVisualStyleBackColor = True
        '
        'grpSlave
        '
        Me.grpSlave.Controls.Add(Me.cmbIncrementType)
        Me.grpSlave.Controls.Add(Me.lblIncrementType)
        Me.grpSlave.Controls.Add(Me.chkThousandsSeperator)
        Me.grpSlave.Controls.Add(Me.chkThousands)
        Me.grpSlave.Controls.Add(Me.chkHundreds)
        Me.grpSlave.Controls.Add(Me.chkTens)
        Me.grpSlave.Controls.Add(Me.chkOnes)
        Me.grpSlave.Controls.Add(Me.lblDecimalLocation)
        Me.grpSlave.Controls.Add(Me.nudStop)
        Me.grpSlave.Controls.Add(Me.nudStart)
        Me.grpSlave.Controls.Add(Me.nudIncrement)
        Me.grpSlave.Controls.Add(Me.nudCount)
        Me.grpSlave.Controls.Add(Me.nudMinutes)
        Me.grpSlave.Controls.Add(Me.nudHours)
        Me.grpSlave.Controls.Add(Me.lblStop)
        Me.grpSlave.Controls.Add(Me.lblStart)
        Me.grpSlave.Controls.Add(Me.lblIncrement)
        Me.grpSlave.Controls.Add(Me.radCountDown)
        Me.grpSlave.Controls.Add(Me.radCountUp)
        Me.grpSlave.Controls.Add(Me.Label10)
        Me.grpSlave.Controls.Add(Me.cmbDaysToCount)
        Me.grpSlave.Controls.Add(Me.Label9)
        Me.grpSlave.Controls.Add(Me.Label8)
        Me.grpSlave.Controls.Add(Me.cmbCurrentDay)
        Me.grpSlave.Controls.Add(Me.chkSetTime)
        Me.grpSlave.Controls.Add(Me.Label7)
        Me.grpSlave.Controls.Add(Me.Label6)
        Me.grpSlave.Controls.Add(Me.lblCount)
        Me.grpSlave.Controls.Add(Me.btnModuleSave)
        Me.grpSlave.Controls.Add(Me.txtModuleName)
        Me.grpSlave.Controls.Add(Me.Label5)
        Me.grpSlave.Location = New System.Drawing.Point(34, 262)
        Me.grpSlave.Name = "grpSlave"
        Me.grpSlave.Size = New System.Drawing.Size(377, 378)
        Me.grpSlave.TabIndex = 3
        Me.grpSlave.TabStop = False
        Me.grpSlave.Text = "Slave"
        '
        'cmbIncrementType
        '
        Me.cmbIncrementType.FormattingEnabled = True
        Me.cmbIncrementType.Location = New System.Drawing.Point(109, 322)
        Me.cmbIncrementType.Name = "cmbIncrementType"
        Me.cmbIncrementType.Size = New System.Drawing.Size(164, 21)
        Me.cmbIncrementType.TabIndex = 45
        '
        'lblIncrementType
        '
        Me.lblIncrementType.AutoSize = True
        Me.lblIncrementType.Location = New System.Drawing.Point(6, 327)
        Me.lblIncrementType.Name = "lblIncrementType"
        Me.lblIncrementType.Size = New System.Drawing.Size(87, 13)
        Me.lblIncrementType.TabIndex = 44
        Me.lblIncrementType.Text = "Increment Type: "
        '
        'chkThousandsSeperator
        '
        Me.chkThousandsSeperator.AutoSize = True
        Me.chkThousandsSeperator.Location = New System.Drawing.Point(105, 349)
        Me.chkThousandsSeperator.Name = "chkThousandsSeperator"
        Me.chkThousandsSeperator.Size = New System.Drawing.Size(128, 17)
        Me.chkThousandsSeperator.TabIndex = 43
        Me.chkThousandsSeperator.Text = "Thousands Seperator"
        Me.chkThousandsSeperator.UseVisualStyleBackColor = True
        '
        'chkThousands
        '
        Me.chkThousands.AutoSize = True
        Me.chkThousands.Location = New System.Drawing.Point(109, 238)
        Me.chkThousands.Name = "chkThousands"
        Me.chkThousands.Size = New System.Drawing.Size(79, 17)
        Me.chkThousands.TabIndex = 41
        Me.chkThousands.Text = "Thousands"
        Me.chkThousands.UseVisualStyleBackColor = True
        '
        'chkHundreds
        '
        Me.chkHundreds.AutoSize = True
        Me.chkHundreds.Location = New System.Drawing.Point(190, 238)
        Me.chkHundreds.Name = "chkHundreds"
        Me.chkHundreds.Size = New System.Drawing.Size(72, 17)
        Me.chkHundreds.TabIndex = 40
        Me.chkHundreds.Text = "Hundreds"
        Me.chkHundreds.UseVisualStyleBackColor = True
        '
        'chkTens
        '
        Me.chkTens.AutoSize = True
        Me.chkTens.Location = New System.Drawing.Point(268, 238)
        Me.chkTens.Name = "chkTens"
        Me.chkTens.Size = New System.Drawing.Size(50, 17)
        Me.chkTens.TabIndex = 39
        Me.chkTens.Text = "Tens"
        Me.chkTens.UseVisualStyleBackColor = True
        '
        'chkOnes
        '
        Me.chkOnes.AutoSize = True
        Me.chkOnes.Location = New System.Drawing.Point(320, 238)
        Me.chkOnes.Name = "chkOnes"
        Me.chkOnes.Size = New System.Drawing.Size(51, 17)
        Me.chkOnes.TabIndex = 38
        Me.chkOnes.Text = "Ones"
        Me.chkOnes.UseVisualStyleBackColor = True
        '
        'lblDecimalLocation
        '
        Me.lblDecimalLocation.AutoSize = True
        Me.lblDecimalLocation.Location = New System.Drawing.Point(1, 242)
        Me.lblDecimalLocation.Name = "lblDecimalLocation"
        Me.lblDecimalLocation.Size = New System.Drawing.Size(92, 13)
        Me.lblDecimalLocation.TabIndex = 37
        Me.lblDecimalLocation.Text = "Decimal Location:"
        '
        'nudStop
        '
        Me.nudStop.Location = New System.Drawing.Point(215, 295)
        Me.nudStop.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nudStop.Name = "nudStop"
        Me.nudStop.Size = New System.Drawing.Size(54, 20)
        Me.nudStop.TabIndex = 36
        '
        'nudStart
        '
        Me.nudStart.Location = New System.Drawing.Point(109, 295)
        Me.nudStart.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nudStart.Name = "nudStart"
        Me.nudStart.Size = New System.Drawing.Size(54, 20)
        Me.nudStart.TabIndex = 35
        '
        'nudIncrement
        '
        Me.nudIncrement.Location = New System.Drawing.Point(109, 263)
        Me.nudIncrement.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudIncrement.Name = "nudIncrement"
        Me.nudIncrement.Size = New System.Drawing.Size(164, 20)
        Me.nudIncrement.TabIndex = 34
        '
        'nudCount
        '
        Me.nudCount.Location = New System.Drawing.Point(109, 57)
        Me.nudCount.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudCount.Name = "nudCount"
        Me.nudCount.Size = New System.Drawing.Size(164, 20)
        Me.nudCount.TabIndex = 33
        '
        'nudMinutes
        '
        Me.nudMinutes.Location = New System.Drawing.Point(219, 88)
        Me.nudMinutes.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nudMinutes.Name = "nudMinutes"
        Me.nudMinutes.Size = New System.Drawing.Size(54, 20)
        Me.nudMinutes.TabIndex = 32
        '
        'nudHours
        '
        Me.nudHours.Location = New System.Drawing.Point(109, 87)
        Me.nudHours.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nudHours.Name = "nudHours"
        Me.nudHours.Size = New System.Drawing.Size(54, 20)
        Me.nudHours.TabIndex = 31
        '
        'lblStop
        '
        Me.lblStop.AutoSize = True
        Me.lblStop.Location = New System.Drawing.Point(177, 297)
        Me.lblStop.Name = "lblStop"
        Me.lblStop.Size = New System.Drawing.Size(32, 13)
        Me.lblStop.TabIndex = 29
        Me.lblStop.Text = "Stop:"
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(61, 297)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.Size = New System.Drawing.Size(32, 13)
        Me.lblStart.TabIndex = 27
        Me.lblStart.Text = "Start:"
        '
        'lblIncrement
        '
        Me.lblIncrement.AutoSize = True
        Me.lblIncrement.Location = New System.Drawing.Point(36, 265)
        Me.lblIncrement.Name = "lblIncrement"
        Me.lblIncrement.Size = New System.Drawing.Size(57, 13)
        Me.lblIncrement.TabIndex = 25
        Me.lblIncrement.Text = "Increment:"
        '
        'radCountDown
        '
        Me.radCountDown.AutoSize = True
        Me.radCountDown.Location = New System.Drawing.Point(191, 210)
        Me.radCountDown.Name = "radCountDown"
        Me.radCountDown.Size = New System.Drawing.Size(53, 17)
        Me.radCountDown.TabIndex = 24
        Me.radCountDown.TabStop = True
        Me.radCountDown.Text = "Down"
        Me.radCountDown.UseVisualStyleBackColor = True
        '
        'radCountUp
        '
        Me.radCountUp.AutoSize = True
        Me.radCountUp.Location = New System.Drawing.Point(124, 210)
        Me.radCountUp.Name = "radCountUp"
        Me.radCountUp.Size = New System.Drawing.Size(39, 17)
        Me.radCountUp.TabIndex = 23
        Me.radCountUp.TabStop = True
        Me.radCountUp.Text = "Up"
        Me.radCountUp.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 214)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Count Direction:"
        '
        'cmbDaysToCount
        '
        Me.cmbDaysToCount.FormattingEnabled = True
        Me.cmbDaysToCount.Location = New System.Drawing.Point(109, 177)
        Me.cmbDaysToCount.Name = "cmbDaysToCount"
        Me.cmbDaysToCount.Size = New System.Drawing.Size(164, 21)
        Me.cmbDaysToCount.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 185)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Days To Count:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(27, 125)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Current Day:"
        '
        'cmbCurrentDay
        '
        Me.cmbCurrentDay.FormattingEnabled = True
        Me.cmbCurrentDay.Location = New System.Drawing.Point(109, 117)
        Me.cmbCurrentDay.Name = "cmbCurrentDay"
        Me.cmbCurrentDay.Size = New System.Drawing.Size(164, 21)
        Me.cmbCurrentDay.TabIndex = 18
        '
        'chkSetTime
        '
        Me.chkSetTime.AutoSize = True
        Me.chkSetTime.Checked = True
        Me.chkSetTime.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSetTime.Location = New System.Drawing.Point(53, 153)
        Me.chkSetTime.Name = "chkSetTime"
        Me.chkSetTime.Size = New System.Drawing.Size(210, 17)
        Me.chkSetTime.TabIndex = 17
        Me.chkSetTime.Text = "Use Automatic Date and Time settings."
        Me.chkSetTime.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(169, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Minutes:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(55, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Hours:"
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(18, 59)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(75, 13)
        Me.lblCount.TabIndex = 11
        Me.lblCount.Text = "Current Count:"
        '
        'btnModuleSave
        '
        Me.btnModuleSave.Location = New System.Drawing.Point(296, 349)
        Me.btnModuleSave.Name = "btnModuleSave"
        Me.btnModuleSave.Size = New System.Drawing.Size(75, 23)
        Me.btnModuleSave.TabIndex = 10
        Me.btnModuleSave.Text = "S&ave"
        Me.btnModuleSave.UseVisualStyleBackColor = True
        '
        'txtModuleName
        '
        Me.txtModuleName.Location = New System.Drawing.Point(109, 25)
        Me.txtModuleName.Name = "txtModuleName"
        Me.txtModuleName.Size = New System.Drawing.Size(164, 20)
        Me.txtModuleName.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Module Name:"
        '
        'grpController
        '
        Me.grpController.Controls.Add(Me.btnSaveController)
        Me.grpController.Controls.Add(Me.txtControllerName)
        Me.grpController.Controls.Add(Me.Label4)
        Me.grpController.Controls.Add(Me.grpConnection)
        Me.grpController.Location = New System.Drawing.Point(34, 15)
        Me.grpController.Name = "grpController"
        Me.grpController.Size = New System.Drawing.Size(374, 230)
        Me.grpController.TabIndex = 2
        Me.grpController.TabStop = False
        Me.grpController.Text = "Controller"
        '
        'btnSaveController
        '
        Me.btnSaveController.Location = New System.Drawing.Point(278, 201)
        Me.btnSaveController.Name = "btnSaveController"
        Me.btnSaveController.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveController.TabIndex = 8
        Me.btnSaveController.Text = "S&ave"
        Me.btnSaveController.UseVisualStyleBackColor = True
        '
        'txtControllerName
        '
        Me.txtControllerName.Location = New System.Drawing.Point(123, 26)
        Me.txtControllerName.Name = "txtControllerName"
        Me.txtControllerName.Size = New System.Drawing.Size(164, 20)
        Me.txtControllerName.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(26, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Controller Name:"
        '
        'grpConnection
        '
        Me.grpConnection.Controls.Add(Me.pnlSerialConnection)
        Me.grpConnection.Controls.Add(Me.pnlNetwork)
        Me.grpConnection.Location = New System.Drawing.Point(15, 65)
        Me.grpConnection.Name = "grpConnection"
        Me.grpConnection.Size = New System.Drawing.Size(338, 127)
        Me.grpConnection.TabIndex = 4
        Me.grpConnection.TabStop = False
        Me.grpConnection.Text = "Connection"
        '
        'pnlSerialConnection
        '
        Me.pnlSerialConnection.Controls.Add(Me.cmbCOM)
        Me.pnlSerialConnection.Controls.Add(Me.lblCOMPort)
        Me.pnlSerialConnection.Location = New System.Drawing.Point(6, 19)
        Me.pnlSerialConnection.Name = "pnlSerialConnection"
        Me.pnlSerialConnection.Size = New System.Drawing.Size(318, 99)
        Me.pnlSerialConnection.TabIndex = 1
        '
        'cmbCOM
        '
        Me.cmbCOM.FormattingEnabled = True
        Me.cmbCOM.Location = New System.Drawing.Point(84, 11)
        Me.cmbCOM.Name = "cmbCOM"
        Me.cmbCOM.Size = New System.Drawing.Size(121, 21)
        Me.cmbCOM.TabIndex = 1
        '
        'lblCOMPort
        '
        Me.lblCOMPort.AutoSize = True
        Me.lblCOMPort.Location = New System.Drawing.Point(18, 16)
        Me.lblCOMPort.Name = "lblCOMPort"
        Me.lblCOMPort.Size = New System.Drawing.Size(56, 13)
        Me.lblCOMPort.TabIndex = 0
        Me.lblCOMPort.Text = "COM Port:"
        Me.lblCOMPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlNetwork
        '
        Me.pnlNetwork.Controls.Add(Me.nubRemotePort)
        Me.pnlNetwork.Controls.Add(Me.nubLocalPort)
        Me.pnlNetwork.Controls.Add(Me.txtIPAddress)
        Me.pnlNetwork.Controls.Add(Me.Label3)
        Me.pnlNetwork.Controls.Add(Me.Label2)
        Me.pnlNetwork.Controls.Add(Me.Label1)
        Me.pnlNetwork.Location = New System.Drawing.Point(6, 19)
        Me.pnlNetwork.Name = "pnlNetwork"
        Me.pnlNetwork.Size = New System.Drawing.Size(318, 99)
        Me.pnlNetwork.TabIndex = 2
        '
        'nubRemotePort
        '
        Me.nubRemotePort.Location = New System.Drawing.Point(97, 64)
        Me.nubRemotePort.Name = "nubRemotePort"
        Me.nubRemotePort.Size = New System.Drawing.Size(83, 20)
        Me.nubRemotePort.TabIndex = 5
        '
        'nubLocalPort
        '
        Me.nubLocalPort.Location = New System.Drawing.Point(97, 38)
        Me.nubLocalPort.Name = "nubLocalPort"
        Me.nubLocalPort.Size = New System.Drawing.Size(83, 20)
        Me.nubLocalPort.TabIndex = 4
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Location = New System.Drawing.Point(97, 12)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(144, 20)
        Me.txtIPAddress.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Remote Port:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Local Port:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "IP Address:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'imglstDigits
        '
        Me.imglstDigits.ImageStream = CType(resources.GetObject("imglstDigits.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstDigits.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstDigits.Images.SetKeyName(0, "LED_RED_0_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(1, "LED_RED_1_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(2, "LED_RED_2_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(3, "LED_RED_3_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(4, "LED_RED_4_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(5, "LED_RED_5_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(6, "LED_RED_6_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(7, "LED_RED_7_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(8, "LED_RED_8_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(9, "LED_RED_9_S3.jpg")
        Me.imglstDigits.Images.SetKeyName(10, "LED_RED_BLANK_S3.jpg")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1984, 707)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.grpCalendar.ResumeLayout(False)
        Me.grpCalendar.PerformLayout()
        CType(Me.nudCalYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCalDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCalMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCalHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLoading.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPriceDisplay.ResumeLayout(False)
        Me.grpPriceDisplay.PerformLayout()
        Me.grpStoplight.ResumeLayout(False)
        Me.grpStoplight.PerformLayout()
        CType(Me.tbBlinkRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSlave.ResumeLayout(False)
        Me.grpSlave.PerformLayout()
        CType(Me.nudStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudIncrement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpController.ResumeLayout(False)
        Me.grpController.PerformLayout()
        Me.grpConnection.ResumeLayout(False)
        Me.pnlSerialConnection.ResumeLayout(False)
        Me.pnlSerialConnection.PerformLayout()
        Me.pnlNetwork.ResumeLayout(False)
        Me.pnlNetwork.PerformLayout()
        CType(Me.nubRemotePort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nubLocalPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
