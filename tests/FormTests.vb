''' <summary>
''' The jobs of the main window and its dialogs, run against the controller stand-in.
''' </summary>
Public Class FormTests
    <Fact>
    Public Sub NetworkAttachedListsTheControllerAndAddPutsItInTheTree()
        Using b As New Bus("01:01:Board", "03:03:Light")
            Run(Sub()
                    ' No bus is passed, so the window starts with no controllers.
                    Dim f As Form1 = OpenForm(Nothing)
                    f.NetworkAttachedToolStripMenuItem.PerformClick()
                    Dim a As frmAddNetwork = Forms.frmAddNetwork
                    ' Item 1 is the controller found on the network.
                    Assert.Equal("127.0.0.1 [00-20-4A-10-20-30]", CType(a.lstDevices.Items(1), Controller).DisplayName)
                    a.lstDevices.SelectedIndex = 1
                    a.txtControllerName.Text = "Shop"
                    a.btnAdd.PerformClick()
                    WaitFor(Function() a.IsDisposed)
                    Assert.Equal("Shop", b.StandIn.Name)
                    Assert.Equal("Shop", f.tvControllers.Nodes(0).Text)
                    ' Each device node shows its name and a three-digit address; the scoreboard's
                    ' text also ends in a value, while the stoplight's does not.
                    Assert.Equal({"Board (001) 0", "Light (003)"}, f.tvControllers.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ManualEntryAddsTheControllerAtTheTypedAddress()
        Using b As New Bus("05:05:Cal")
            Run(Sub()
                    Dim f As Form1 = OpenForm(Nothing)
                    f.NetworkAttachedToolStripMenuItem.PerformClick()
                    Dim a As frmAddNetwork = Forms.frmAddNetwork
                    ' Item 0 is chosen, and the address and ports are typed by hand in place of a
                    ' discovered entry.
                    a.lstDevices.SelectedIndex = 0
                    a.txtIPAddress.Text = "127.0.0.1"
                    a.nubLocalPort.Value = 10002
                    a.nubRemotePort.Value = 10001
                    a.btnAdd.PerformClick()
                    WaitFor(Function() a.IsDisposed)
                    ' The MAC in the display name was never typed, so adding the controller
                    ' learned it from the controller.
                    Assert.Equal("127.0.0.1 [00-20-4A-10-20-30]", f.myControllers(0).DisplayName)
                    Assert.Equal("Cal (005)", f.tvControllers.Nodes(0).Nodes(0).Text)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingAndStartingAgainBringsTheControllerAndWindowPlaceBack()
        Using b As New Bus("04:04:Price")
            Run(Sub()
                    ' OpenForm clears the controllers file first, so whatever comes back after the
                    ' restart was saved when this window closed.
                    Dim Closed As Form1 = OpenForm(b)
                    Closed.Location = New Point(130, 90)
                    Closed.Close()
                    ' The closed window is disposed, so the default instance here is a new window
                    ' that loads the saved state.
                    Dim f As Form1 = Forms.Form1
                    f.Show()
                    ' The tree is enabled again once loading has finished.
                    WaitFor(Function() f.tvControllers.Enabled)
                    Assert.Equal(New Point(130, 90), f.Location)
                    Assert.Equal("Controller", f.tvControllers.Nodes(0).Text)
                    Assert.Equal("Price (004)", f.tvControllers.Nodes(0).Nodes(0).Text)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ControllerPanelSaveWritesTheNameAndPorts()
        Using b As New Bus("01:01:Board")
            Run(Sub()
                    Dim f As Form1 = OpenForm(b)
                    ' Clicking the controller node fills the controller panel from its connection.
                    ClickNode(f, f.tvControllers.Nodes(0))
                    Assert.Equal("127.0.0.1", f.txtIPAddress.Text)
                    f.txtControllerName.Text = "Yard"
                    f.nubRemotePort.Value = 10005
                    f.btnSaveController.PerformClick()
                    WaitFor(Function() f.tvControllers.Enabled)
                    Assert.Equal("Yard", b.StandIn.Name)
                    ' The node text is checked after the save, when the controller's command port
                    ' is no longer 10001.
                    Assert.Equal("Board (001) 0", f.tvControllers.Nodes(0).Nodes(0).Text)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ControllerMenuItemsWork()
        Using b As New Bus("01:01:Board")
            Run(Sub()
                    Dim f As Form1 = OpenForm(b)
                    ' A right click on a controller node builds the controller menu, and its four
                    ' items are checked in order.
                    ClickNode(f, f.tvControllers.Nodes(0), MouseButtons.Right)
                    Assert.Equal({"&Query Devices", "&Remove Controller", "&Display Mode", "&Get Setup Record"}, f.ContextMenuStrip1.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))

                    MenuItem(f, "&Display Mode").PerformClick()
                    ' Display Mode lists the slaves through DisplayName, which gives the same text
                    ' as the tree node.
                    Assert.Equal("Board (001) 0", Forms.frmDisplayMode.lstDevices.GetItemText(Forms.frmDisplayMode.lstDevices.Items(0)))

                    ' The setup record comes up in a window that blocks, so the timer closes the
                    ' topmost form from inside its loop.
                    WhenShown(Sub() Application.OpenForms(Application.OpenForms.Count - 1).Close())
                    MenuItem(f, "&Get Setup Record").PerformClick()
                    ' This is the same record as in the setup test, written in decimal and
                    ' separated by commas: 39,17 is port 10001 and 39,18 is port 10002.
                    Assert.Equal("0,32,74,16,32,48,127,0,0,1,39,17,39,18", Clipboard.GetText)

                    b.StandIn.Slaves(2) = New ControllerStandIn.Slave With {.Type = "03", .Name = "Light"}
                    MenuItem(f, "&Query Devices").PerformClick()
                    ' The query finishes in the background, so the test waits for the second node.
                    WaitFor(Function() f.tvControllers.Nodes(0).Nodes.Count = 2)

                    MenuItem(f, "&Remove Controller").PerformClick()
                    ' Removal takes the controller out of the tree.
                    Assert.Equal(0, f.tvControllers.Nodes.Count)
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SetAddressMovesTheDeviceInTheTree()
        Using b As New Bus("01:01:Board")
            Run(Sub()
                    Dim f As Form1 = OpenForm(b)
                    ' Right-clicking a device node gives the device menu, which holds Set Address.
                    ClickNode(f, f.tvControllers.Nodes(0).Nodes(0), MouseButtons.Right)
                    ' The timer is armed before the click, because frmSetSlave blocks in its own
                    ' loop until it is closed.
                    WhenShown(Sub()
                                  Forms.frmSetSlave.cmbAddress.SelectedItem = 9
                                  Forms.frmSetSlave.btnSet.PerformClick()
                              End Sub)
                    MenuItem(f, "&Set Address").PerformClick()
                    ' The tree is rebuilt after Set, so the node now shows address 009.
                    Assert.Equal("Board (009) 0", f.tvControllers.Nodes(0).Nodes(0).Text)
                    Assert.True(b.StandIn.Slaves.ContainsKey(9))
                End Sub)
        End Using
    End Sub
End Class

''' <summary>
''' Each device type's panel shows what the device holds, and Save or Set writes changes back.
''' </summary>
Public Class PanelTests
    ''' <summary>
    ''' Opens the window on the bus and clicks the first device, so that its panel is shown.
    ''' </summary>
    Private Function ShowDevice(ByVal b As Bus) As Form1
        Dim f As Form1 = OpenForm(b)
        ClickNode(f, f.tvControllers.Nodes(0).Nodes(0))
        Return f
    End Function

    ''' <summary>
    ''' A save counts as ended once the tree is enabled again.
    ''' </summary>
    Private Sub Save(ByVal f As Form1, ByVal Button As Button)
        Button.PerformClick()
        WaitFor(Function() f.tvControllers.Enabled)
    End Sub

    <Fact>
    Public Sub Scoreboard()
        Using b As New Bus("01:01:Board", "02:01:Plain")
            ' Registers 1 and 2 hold 012C, which is 300, low byte first; d=05 is binary 0101,
            ' matching the hundreds and ones boxes the asserts expect.
            b.Hold(1, "1=2C 2=01 D=05 I=01 d=05")
            ' Without the d register, the Plain scoreboard's digit boxes stay disabled.
            b.StandIn.Slaves(2).Values.Remove("d")
            Run(Sub()
                    Dim f As Form1 = OpenForm(b)
                    ClickNode(f, f.tvControllers.Nodes(0).Nodes(1))
                    Assert.False(f.chkTens.Enabled)
                    ClickNode(f, f.tvControllers.Nodes(0).Nodes(0))
                    Assert.True(f.chkTens.Enabled)
                    Assert.Equal(300D, f.nudCount.Value)
                    Assert.Equal(4, f.cmbDaysToCount.SelectedIndex)
                    Assert.True(f.radCountUp.Checked)
                    Assert.Equal({False, True, False, True}, {f.chkThousands.Checked, f.chkHundreds.Checked, f.chkTens.Checked, f.chkOnes.Checked})
                    f.nudCount.Value = 1234
                    ' Checking tens adds 2, so d becomes 0111 binary, which is 07; 1234 is 04D2
                    ' and is stored as D2 then 04.
                    f.chkTens.Checked = True
                    Save(f, f.btnModuleSave)

                    ' A read that fails is told once for each click on the device.
                    b.StandIn.Slaves(1).Values.Remove("D")
                    Dim Told As Integer
                    ' The timer closes each message box as it appears and counts it.
                    Dim Closer As New Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                    AddHandler Closer.Tick, Sub()
                                                If Application.OpenForms.Count > 1 Then
                                                    Told += 1
                                                    Application.OpenForms(Application.OpenForms.Count - 1).Close()
                                                End If
                                            End Sub
                    ClickNode(f, f.tvControllers.Nodes(0).Nodes(0))
                    ClickNode(f, f.tvControllers.Nodes(0).Nodes(0))
                    Closer.Stop()
                    Assert.Equal(2, Told)
                End Sub)
            Assert.Equal({"D2", "04", "07"}, {b.Value(1, "1"), b.Value(1, "2"), b.Value(1, "d")})
        End Using
    End Sub

    <Fact>
    Public Sub HourCounter()
        Using b As New Bus("02:02:Hours")
            ' Registers 1, 2 and 3 hold BC614E, which is 12345678, low byte first; 6 is the
            ' increment 10, and S and E are start 8 and stop 17 (hex 11).
            b.Hold(2, "1=4E 2=61 3=BC 6=0A S=08 E=11")
            Run(Sub()
                    Dim f As Form1 = ShowDevice(b)
                    Assert.Equal({12345678D, 10D, 8D, 17D}, {f.nudCount.Value, f.nudIncrement.Value, f.nudStart.Value, f.nudStop.Value})
                    ' 99999999 is 05F5E0FF, so registers 1 to 4 become FF, E0, F5, 05; stop 20 is
                    ' 14 in hex.
                    f.nudCount.Value = 99999999
                    f.nudStop.Value = 20
                    Save(f, f.btnModuleSave)
                End Sub)
            Assert.Equal({"FF", "E0", "F5", "05", "14"}, {"1", "2", "3", "4", "E"}.Select(Function(code) b.Value(2, code)))
        End Using
    End Sub

    <Fact>
    Public Sub TwelveDigitCounterSavesIncrementTypeAndSeparatorWithAutomaticTimeOff()
        Using b As New Bus("06:06:Twelve")
            ' Registers 1 to 5 hold E8D4A50FFF, which is 999999999999; T=03 and I=02 give the
            ' separator, count-down and Hours states that the asserts expect.
            b.Hold(6, "1=FF 2=0F 3=A5 4=D4 5=E8 T=03 I=02")
            Run(Sub()
                    Dim f As Form1 = ShowDevice(b)
                    Assert.Equal(999999999999D, f.nudCount.Value)
                    Assert.Equal("Hours", f.cmbIncrementType.Text)
                    Assert.True(f.chkThousandsSeperator.Checked)
                    Assert.True(f.radCountDown.Checked)
                    f.chkSetTime.Checked = False
                    f.nudHours.Value = 5
                    f.cmbIncrementType.SelectedIndex = f.cmbIncrementType.FindString("Days")
                    f.chkThousandsSeperator.Checked = False
                    Save(f, f.btnModuleSave)
                    ' Clearing the separator leaves T at 04.
                    Assert.Equal("04", b.Value(6, "T"))
                    ' A typed increment type that picks no item keeps the one the counter has.
                    ClickNode(f, f.tvControllers.Nodes(0).Nodes(0))
                    f.cmbIncrementType.SelectedIndex = -1
                    f.nudHours.Value = 6
                    Save(f, f.btnModuleSave)
                End Sub)
            Assert.Equal({"04", "00", "06"}, {b.Value(6, "T"), b.Value(6, "I"), b.Value(6, "H")})
        End Using
    End Sub

    <Fact>
    Public Sub Stoplight()
        Using b As New Bus("03:03:Light")
            ' S=02 shows as red, B=05 as the blink rate, and T=01 as blinking on.
            b.Hold(3, "S=02 B=05 T=01")
            Run(Sub()
                    Dim f As Form1 = ShowDevice(b)
                    Assert.True(f.radRed.Checked)
                    Assert.Equal(5, f.tbBlinkRate.Value)
                    Assert.True(f.chkBlink.Checked)
                    ' Showing a light that blinks writes nothing, so no write's end hides the panel.
                    Threading.Thread.Sleep(300)
                    Application.DoEvents()
                    Assert.True(f.grpStoplight.Visible)
                    f.radGreen.Checked = True
                    f.txtSLModuleName.Text = "Lamp"
                    ' Set writes the state and the name; green is stored as S=01.
                    f.btnSetStopLight.PerformClick()
                    WaitFor(Function() b.StandIn.Slaves(3).Name = "Lamp")
                End Sub)
            Assert.Equal("01", b.Value(3, "S"))
        End Using
    End Sub

    <Fact>
    Public Sub PriceDisplayWithoutDecimalPointKeepsIt()
        Using b As New Bus("04:04:Price")
            ' No d value is set, so it keeps its starting 00, which the panel shows as no decimal
            ' point.
            b.Hold(4, "o=01 t=02 n=03 s=04")
            Run(Sub()
                    Dim f As Form1 = ShowDevice(b)
                    Assert.Equal({1, 2, 3, 4}, {f.cmbDig1.SelectedIndex, f.cmbDig2.SelectedIndex, f.cmbDig3.SelectedIndex, f.cmbDig4.SelectedIndex})
                    Assert.True(f.radNoDecimal.Checked)
                    ' Showing the panel must not write a decimal point.
                    Assert.Equal("00", b.Value(4, "d"))
                    ' The decimal point on digit 3 is saved as d=04, and index 9 on digit 2 as
                    ' t=09.
                    f.radDecDig3.Checked = True
                    f.cmbDig2.SelectedIndex = 9
                    f.txtPriceDisplayName.Text = "Menu"
                    f.btnSavePrice.PerformClick()
                    ' Saving hides the price panel, which marks the end of the write.
                    WaitFor(Function() Not f.grpPriceDisplay.Visible)
                End Sub)
            Assert.Equal({"04", "09", "Menu"}, {b.Value(4, "d"), b.Value(4, "t"), b.StandIn.Slaves(4).Name})
        End Using
    End Sub

    <Fact>
    Public Sub Calendar()
        Using b As New Bus("05:05:Cal")
            ' Days 0F is 15, month 06 is index 5, year 1A is 26, H 0C is 12 and M 1E is 30; l=02
            ' is calendar only.
            b.Hold(5, "3=0F 4=06 5=1A H=0C M=1E l=02")
            Run(Sub()
                    Dim f As Form1 = ShowDevice(b)
                    Assert.Equal({15D, 26D, 12D, 30D}, {f.nudCalDays.Value, f.nudCalYear.Value, f.nudCalHours.Value, f.nudCalMinutes.Value})
                    Assert.Equal(5, f.cmbCalMonth.SelectedIndex)
                    Assert.True(f.radCalCalendarOnly.Checked)
                    f.chkCalSetAuto.Checked = False
                    ' Alternate mode is saved as l=03, and year 30 as 1E.
                    f.radCalAlternate.Checked = True
                    f.nudCalYear.Value = 30
                    Save(f, f.btnCalSave)
                End Sub)
            Assert.Equal({"03", "1E"}, {b.Value(5, "l"), b.Value(5, "5")})
            ' A field that can't be read fails the read, and is not taken as 0.
            b.StandIn.Slaves(5).Values.Remove("4")
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() CType(b.Controller.Slaves(0), ValtaLin.Belmetro.Calendar).ReadConfig())
            Assert.Equal("Error reading month from device.", ex.Message)
        End Using
    End Sub
End Class
