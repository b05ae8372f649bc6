Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on QueryDevicesDone follows whichever collection
    ''' is assigned here. Assigning a new collection moves the handler to it.
    ''' </summary>
    Public WithEvents myControllers As Belmetro.ControllerCollection(Of Belmetro.Controller)
    ''' <summary>
    ''' SetSelected sets this from the selected tree node. The connection panel and the context-menu
    ''' actions read it.
    ''' </summary>
    Public WithEvents SelController As Belmetro.Controller
    ''' <summary>
    ''' Nothing while a controller node is selected. Because it is WithEvents, the Handles clause on
    ''' WriteConfigDone follows each newly selected slave.
    ''' </summary>
    Public WithEvents SelSlave As Belmetro.Slave

    Private FilePath As String = ""
    Private bDisplayMode As Boolean = False

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Size = My.Settings.MainFormSize
        ' Manual is needed for the saved Location to be used. With the default start position,
        ' Windows places the form itself and ignores the Location.
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = My.Settings.MainFormLocation
        Me.Text = Application.ProductName & " " & Application.ProductVersion

        ' The tree stays disabled under the Loading panel until QueryDevicesDone selects "None".
        SelectSlavePanel("Loading")

        ' NumericUpDown throws when Value is outside Minimum and Maximum. The controller click
        ' handler therefore checks the saved ports against these limits first. A port of 0 leaves
        ' the control's previous value.
        nubLocalPort.Minimum = 1
        nubRemotePort.Minimum = 1
        nubLocalPort.Maximum = 65535
        nubRemotePort.Maximum = 65535


        ' The days are added Monday through Sunday, so index plus one gives the device's day
        ' number: Monday is 1 and Sunday is 7.
        cmbCurrentDay.Items.Clear()
        cmbCurrentDay.Items.Add(FirstDayOfWeek.Monday.ToString)
        cmbCurrentDay.Items.Add(FirstDayOfWeek.Tuesday.ToString)
        cmbCurrentDay.Items.Add(FirstDayOfWeek.Wednesday.ToString)
        cmbCurrentDay.Items.Add(FirstDayOfWeek.Thursday.ToString)
        cmbCurrentDay.Items.Add(FirstDayOfWeek.Friday.ToString)
        cmbCurrentDay.Items.Add(FirstDayOfWeek.Saturday.ToString)
        cmbCurrentDay.Items.Add(FirstDayOfWeek.Sunday.ToString)

        ' DaysToCount is the index plus one. "Monday" is 1, "Monday-Sunday" is 7 and "Disable
        ' Counting" is 8.
        cmbDaysToCount.Items.Clear()
        cmbDaysToCount.Items.Add("Monday")
        cmbDaysToCount.Items.Add("Monday-Tuesday")
        cmbDaysToCount.Items.Add("Monday-Wedneday")
        cmbDaysToCount.Items.Add("Monday-Thursday")
        cmbDaysToCount.Items.Add("Monday-Friday")
        cmbDaysToCount.Items.Add("Monday-Saturday")
        cmbDaysToCount.Items.Add("Monday-Sunday")
        cmbDaysToCount.Items.Add("Disable Counting")

        ' ReadConfigDone looks these up by text with FindString, and the save handler compares
        ' cmbIncrementType.Text against them. Renaming an item here breaks both.
        cmbIncrementType.Items.Clear()
        cmbIncrementType.Items.Add("Off")
        cmbIncrementType.Items.Add("Seconds")
        cmbIncrementType.Items.Add("Minutes")
        cmbIncrementType.Items.Add("Hours")
        cmbIncrementType.Items.Add("Days")

        ' MonthName(1) is the first month, so the combo index is the Calendar's Month minus one.
        cmbCalMonth.Items.Clear()
        For MonthCount As Integer = 1 To 12
            cmbCalMonth.Items.Add(MonthName(MonthCount))
        Next

        Try
            FilePath = Application.CommonAppDataPath & "\" & FileName
            ' OpenOrCreate makes an empty file when none exists. Deserialize then throws on the
            ' empty stream, and the inner Catch starts an empty collection.
            Dim fs = New FileStream(FilePath, FileMode.OpenOrCreate)
            Dim formatter = New BinaryFormatter With {.Binder = New SavedControllersBinder}
            Try
                ' The same inner Catch also handles a file that names a type the binder refuses.
                ' It gives an empty collection instead of stopping the form.
                myControllers = formatter.Deserialize(fs)
            Catch ex As Exception
                myControllers = New Belmetro.ControllerCollection(Of Belmetro.Controller)
            Finally
                ' The file is closed before the query starts. Form1_Disposed later writes the list
                ' back to the same FilePath.
                fs.Close()
            End Try

            ' This returns before the devices answer. The tree is built only when QueryDevicesDone
            ' fires.
            myControllers.BeginQueryDevices()


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Each digit combo gets one item per image in imglstDigits, so a PriceDisplay digit value
        ' can be used directly as SelectedIndex.
        ConfigDigitDropdown(cmbDig1)
        ConfigDigitDropdown(cmbDig2)
        ConfigDigitDropdown(cmbDig3)
        ConfigDigitDropdown(cmbDig4)
    End Sub

    ''' <summary>
    ''' Lets the controllers file name only the types that a saved controller list is made of, so
    ''' that a file placed in the shared folder can't make any other type.
    ''' </summary>
    Private Class SavedControllersBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Only typeName is compared; assemblyName is ignored. Any name outside the list throws
        ''' SerializationException, which the constructor's inner Catch turns into an empty
        ''' collection.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' Guid is listed because each controller carries a GUID, which is used as its tree
            ' key.
            For Each SavedType As Type In {GetType(Belmetro.ControllerCollection(Of Belmetro.Controller)), GetType(List(Of Belmetro.Controller)),
                                           GetType(Belmetro.Controller), GetType(Belmetro.NetworkConnection), GetType(Belmetro.SerialConnection), GetType(Guid)}
                If SavedType.FullName = typeName Then Return SavedType
            Next
            Throw New System.Runtime.Serialization.SerializationException("The controllers file holds a type that it may not: " & typeName)
        End Function
    End Class

    Private Sub QueryDevicesDone(ByVal Controllers As Belmetro.ControllerCollection(Of Belmetro.Controller)) Handles myControllers.QueryDevicesDone
        ' The collection raised by the event replaces the one loaded from the file, so later saves
        ' and lookups use the queried list.
        myControllers = Controllers
        PopulateTreeView()
        SelectSlavePanel("None")
    End Sub

    Private Sub Form1_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        myControllers.ToBinary(FilePath)
    End Sub

    ''' <summary>
    ''' Node names encode what SetSelected parses back. Controllers are "contr-" plus the GUID and
    ''' slaves are "slave" plus the address. Image 2 marks a connected controller and 3 an
    ''' unconnected one; slaves start with image 0.
    ''' </summary>
    Public Sub PopulateTreeView()
        Dim controllerNode As TreeNode

        tvControllers.Nodes.Clear()

        For Each Controller As Belmetro.Controller In myControllers
            If Controller.Connection.IsConnected Then
                controllerNode = tvControllers.Nodes.Add("contr-" & Controller.GUID.ToString, Controller.Name, 2)
                controllerNode.SelectedImageIndex = 2
                controllerNode.ImageIndex = 2

                ' Slaves are listed only under connected controllers, so an unconnected controller
                ' node has no children to click.
                For Each device As Belmetro.Slave In Controller.Slaves

                    Dim itemNode As TreeNode
                    itemNode = controllerNode.Nodes.Add("slave" & device.Address, CStr(device.DisplayName), 0)
                    itemNode.SelectedImageIndex = 0
                    itemNode.ImageIndex = 0

                Next

            Else
                controllerNode = tvControllers.Nodes.Add("contr-" & Controller.GUID.ToString, Controller.Name, 3)
                controllerNode.SelectedImageIndex = 3
                controllerNode.ImageIndex = 3
            End If
        Next
    End Sub

    ''' <summary>
    ''' A name other than "Network" or "Serial" still shows the controller groups but leaves both
    ''' connection panels as they were.
    ''' </summary>
    Private Sub SelectConnectionPanel(ByVal PanelName As String)
        grpSlave.Visible = False
        grpStoplight.Visible = False
        grpPriceDisplay.Visible = False
        grpCalendar.Visible = False
        grpController.Visible = True
        grpController.BringToFront()
        grpConnection.Visible = True
        grpConnection.BringToFront()
        ' The controller and slave groups share the point (35, 15), so visibility alone decides
        ' which one shows.
        grpController.Location = New Point(35, 15)

        Select Case PanelName
            Case "Network"
                pnlNetwork.Visible = True
                pnlNetwork.BringToFront()
                pnlSerialConnection.Visible = False

                grpConnection.Text = "Network Connection"
            Case "Serial"
                pnlSerialConnection.Visible = True
                pnlSerialConnection.BringToFront()
                pnlNetwork.Visible = False

                grpConnection.Text = "Serial Connection"

        End Select

    End Sub

    ''' <summary>
    ''' Selects the module type to display directly below the display tree.
    ''' </summary>
    ''' <param name="PanelName">"None", "12DigitCounter", "HourCounter", "Scoreboard", "StopLight", "PriceDisplay"</param>
    Private Sub SelectSlavePanel(ByVal PanelName As String)
        ' Every group is hidden first, so each case only has to turn on its own controls.
        grpController.Visible = False
        grpSlave.Visible = False
        grpStoplight.Visible = False
        grpPriceDisplay.Visible = False
        grpLoading.Visible = False
        grpCalendar.Visible = False
        tvControllers.Enabled = True

        cmbIncrementType.Visible = False
        lblIncrementType.Visible = False
        chkThousandsSeperator.Visible = False

        Select Case PanelName
            ' "Loading" and "None" touch neither SelSlave nor SelectedNode. Every other case reads
            ' both, so it needs a selected slave node.
            Case "Loading"
                tvControllers.Enabled = False
                grpLoading.Visible = True
                grpLoading.Location = New Point(35, 15)
            Case "None"
            Case "Scoreboard"
                nudIncrement.Visible = False
                lblIncrement.Visible = False
                nudStart.Visible = False
                lblStart.Visible = False
                nudStop.Visible = False
                lblStop.Visible = False
                grpSlave.Text = CStr(SelSlave.DisplayName)
                ' The node text is refreshed from DisplayName after each read.
                tvControllers.SelectedNode.Text = CStr(SelSlave.DisplayName)
                txtModuleName.Text = SelSlave.Name
                grpSlave.Location = New Point(35, 15)
                grpSlave.BringToFront()
                grpSlave.Visible = True

            Case "HourCounter"
                nudIncrement.Visible = True
                lblIncrement.Visible = True
                nudStart.Visible = True
                lblStart.Visible = True
                nudStop.Visible = True
                lblStop.Visible = True
                grpSlave.Text = CStr(SelSlave.DisplayName)
                txtModuleName.Text = SelSlave.Name
                tvControllers.SelectedNode.Text = CStr(SelSlave.DisplayName)
                grpSlave.Location = New Point(35, 15)
                grpSlave.BringToFront()
                grpSlave.Visible = True
            ' This case is the HourCounter layout plus the increment-type combo and the
            ' thousands-separator check box.
            Case "12DigitCounter"
                nudIncrement.Visible = True
                lblIncrement.Visible = True
                nudStart.Visible = True
                lblStart.Visible = True
                nudStop.Visible = True
                lblStop.Visible = True
                grpSlave.Text = CStr(SelSlave.DisplayName)
                txtModuleName.Text = SelSlave.Name
                tvControllers.SelectedNode.Text = CStr(SelSlave.DisplayName)
                grpSlave.Location = New Point(35, 15)
                grpSlave.BringToFront()
                grpSlave.Visible = True

                cmbIncrementType.Visible = True
                lblIncrementType.Visible = True
                chkThousandsSeperator.Visible = True
            Case "StopLight"
                grpStoplight.Text = CStr(SelSlave.DisplayName)
                txtSLModuleName.Text = SelSlave.Name
                tvControllers.SelectedNode.Text = CStr(SelSlave.DisplayName)
                grpStoplight.Location = New Point(35, 15)
                grpStoplight.BringToFront()
                grpStoplight.Visible = True
            Case "PriceDisplay"
                grpPriceDisplay.Text = CStr(SelSlave.DisplayName)
                txtPriceDisplayName.Text = SelSlave.Name
                tvControllers.SelectedNode.Text = CStr(SelSlave.DisplayName)
                grpPriceDisplay.Location = New Point(35, 15)
                grpPriceDisplay.BringToFront()
                grpPriceDisplay.Visible = True
            Case "Calendar"
                grpCalendar.Text = CStr(SelSlave.DisplayName)
                txtCalandarName.Text = SelSlave.Name
                tvControllers.SelectedNode.Text = CStr(SelSlave.DisplayName)
                grpCalendar.Location = New Point(35, 15)
                grpCalendar.BringToFront()
                grpCalendar.Visible = True
        End Select
    End Sub

    Private Sub tvControllers_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvControllers.NodeMouseClick

        Dim CurrentNode As TreeNode
        Dim ClientPoint As Point
        Dim ScreenPoint As Point

        If e.Button = Windows.Forms.MouseButtons.Left Then
            tvControllers.SelectedNode = e.Node
            ' The first five characters are "contr" or "slave", as built by PopulateTreeView. Both
            ' mouse branches switch on them.
            Select Case e.Node.Name.Substring(0, 5)
                Case "contr"
                    SetSelected()

                    Select Case True
                        Case TypeOf SelController.Connection Is Belmetro.NetworkConnection
                            SelectConnectionPanel("Network")
                            With DirectCast(SelController.Connection, Belmetro.NetworkConnection)
                                txtIPAddress.Text = .IPAddress
                                ' The range check keeps an out-of-range saved port from throwing
                                ' when Value is set; the control then keeps its last value.
                                If .LocalPort >= nubLocalPort.Minimum And .LocalPort <= nubLocalPort.Maximum Then
                                    Me.nubLocalPort.Value = .LocalPort
                                End If
                                If .RemotePort >= nubRemotePort.Minimum And .RemotePort <= nubRemotePort.Maximum Then
                                    Me.nubRemotePort.Value = .RemotePort
                                End If
                            End With
                        Case TypeOf SelController.Connection Is Belmetro.SerialConnection
                            SelectConnectionPanel("Serial")
                            ' The port list is rebuilt on every click. "Select One" sits at index
                            ' 0, which btnSaveController_Click rejects.
                            cmbCOM.Items.Clear()
                            cmbCOM.Items.Add("Select One")
                            cmbCOM.Items.AddRange(IO.Ports.SerialPort.GetPortNames)
                            With DirectCast(SelController.Connection, Belmetro.SerialConnection)
                                If .COMPort = "" Then
                                    cmbCOM.SelectedItem = ("Select One")
                                Else
                                    cmbCOM.SelectedItem = .COMPort
                                End If
                            End With
                    End Select

                    grpController.Text = SelController.Name
                    txtControllerName.Text = SelController.Name

                Case "slave"

                    SetSelected()
                    ' If the slave does not answer, the node switches to image 1 and no
                    ' configuration read starts.
                    If Not SelSlave.IsAttached(True) Then
                        MsgBox("Device is not connected.")
                        grpSlave.Visible = False
                        grpController.Visible = False
                        e.Node.ImageIndex = 1
                        e.Node.SelectedImageIndex = 1
                        Exit Sub
                    Else
                        e.Node.ImageIndex = 0
                        e.Node.SelectedImageIndex = 0
                        e.Node.Text = CStr(SelSlave.DisplayName)
                    End If

                    ' This only starts an asynchronous read. The panel is filled in ReadConfigDone
                    ' when the slave's ReadConfigDone event arrives.
                    PopulateDeviceData()
                Case Else
                    ' A node whose name starts with neither prefix throws here.
                    Throw New Exception("Unhandled Node Type")
            End Select


        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' e.X and e.Y are relative to the tree. They are converted to screen coordinates and
            ' then to form coordinates, because the menu is shown relative to the form.
            ClientPoint = New Point(e.X, e.Y)
            CurrentNode = tvControllers.GetNodeAt(ClientPoint)
            ' With no node under the pointer, no menu opens and the selection stays as it was.
            If CurrentNode Is Nothing Then
                Exit Sub
            End If
            tvControllers.SelectedNode = CurrentNode
            ' The selection is set before the menu is built, so the menu's handlers act on the
            ' node that was right-clicked.
            SetSelected()
            ScreenPoint = tvControllers.PointToScreen(ClientPoint)
            ClientPoint = Me.PointToClient(ScreenPoint)

            ' The menu is shared, so old entries are cleared before this node's entries are added.
            ContextMenuStrip1.Items.Clear()


            Select Case tvControllers.SelectedNode.Name.Substring(0, 5)
                Case "contr"
                    ContextMenuStrip1.Items.Add("&Query Devices", Nothing, AddressOf QueryDevices_Click)
                    ContextMenuStrip1.Items.Add("&Remove Controller", Nothing, AddressOf RemoveController_Click)
                    ContextMenuStrip1.Items.Add("&Display Mode", Nothing, AddressOf DisplayMode_Click)
                    Select Case True
                        Case TypeOf SelController.Connection Is Belmetro.NetworkConnection
                            ' The setup record exists only for network connections, which exchange
                            ' it over UDP. Serial controllers get no such entry.
                            ContextMenuStrip1.Items.Add("&Get Setup Record", Nothing, AddressOf ReadSetupRecord_Click)
                    End Select

                Case "slave"
                    ' A slave node offers only address changes. Its settings are edited through
                    ' the panel opened by a left click.
                    ContextMenuStrip1.Items.Add("&Set Address", Nothing, AddressOf SetAddress_Click)
            End Select

            ContextMenuStrip1.Show(Me, ClientPoint)

        End If
    End Sub

End Class
