' Event handlers on the main form that push edits from the controls to the selected device
' (SelSlave) or selected controller (SelController). Price display edits are handled in two ways:
' the digit selectors and decimal-point radios write to the device as soon as they change, while
' the name is sent by a full configuration write. The calendar save gathers the name, display type
' and time into the device and then starts an asynchronous configuration write, with
' WriteConfigDone attached to handle its completion. Menu handlers add or remove controllers,
' query devices or copy a configuration, and each change to the controller list is followed by
' PopulateTreeView so that tvControllers matches myControllers. SelectSlavePanel("Loading") is
' shown while a device operation runs, and QueryControllerDevicesDone switches it back to "None".
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Price Display"
    Private Sub btnSavePrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePrice.Click
        'validate button only called on Price Display device

        If TypeOf SelSlave Is Belmetro.PriceDisplay Then
                ' The name is assigned before the tree node is updated because the node text is
                ' read back from the slave's DisplayName.
                SelSlave.Name = txtPriceDisplayName.Text
                tvControllers.SelectedNode.Text = SelSlave.DisplayName
                ' The handler is attached before the write begins so that the completion event is
                ' caught, and removed first so that saving again keeps one.
                RemoveHandler CType(SelSlave, Belmetro.PriceDisplay).WriteConfigDone, AddressOf WriteConfigDone
                AddHandler CType(SelSlave, Belmetro.PriceDisplay).WriteConfigDone, AddressOf WriteConfigDone
                ' This only starts the write; the result arrives later through WriteConfigDone.
                SelSlave.BeginWriteConfig()
            End If

    End Sub
    Private Sub cmbDigits_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbDig4.DrawItem, cmbDig1.DrawItem, cmbDig2.DrawItem, cmbDig3.DrawItem
        ' An index of -1 means there is no item to draw, so nothing is painted.
        If e.Index <> -1 Then
            ' Item i is drawn as image i of imglstDigits, so the image list needs at least as many
            ' images as each combo has items.
            e.Graphics.DrawImage(imglstDigits.Images(e.Index), e.Bounds.Left, e.Bounds.Top)
        End If

    End Sub
    Private Sub cmbDigits_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles cmbDig4.MeasureItem, cmbDig1.MeasureItem, cmbDig2.MeasureItem, cmbDig3.MeasureItem
        ' Each row is sized to exactly one digit image.
        e.ItemHeight = imglstDigits.ImageSize.Height
        e.ItemWidth = imglstDigits.ImageSize.Width
    End Sub

    Private Sub cmbDig1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDig1.SelectedIndexChanged
        With CType(SelSlave, Belmetro.PriceDisplay)
            ' The selected index is the digit value and is written to the device at once, so each
            ' change in the list triggers a device write. A failed write only shows a message;
            ' Digit1 keeps the new value.
            .Digit1 = cmbDig1.SelectedIndex
            Try
                .WriteDigit1()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        End With
    End Sub
    Private Sub cmbDig2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDig2.SelectedIndexChanged
        With CType(SelSlave, Belmetro.PriceDisplay)
            .Digit2 = cmbDig2.SelectedIndex
            Try
                .WriteDigit2()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        End With
    End Sub
    Private Sub cmbDig3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDig3.SelectedIndexChanged
        With CType(SelSlave, Belmetro.PriceDisplay)
            .Digit3 = cmbDig3.SelectedIndex
            Try
                .WriteDigit3()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        End With
    End Sub
    Private Sub cmbDig4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDig4.SelectedIndexChanged
        With CType(SelSlave, Belmetro.PriceDisplay)
            .Digit4 = cmbDig4.SelectedIndex
            Try
                .WriteDigit4()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        End With
    End Sub
    Private Sub radDecDig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDecDig1.CheckedChanged, radDecDig2.CheckedChanged, radDecDig3.CheckedChanged, radDecDig4.CheckedChanged, radNoDecimal.CheckedChanged
        ' The sender's name selects the value. CheckedChanged also fires for the button being
        ' unchecked, so one switch can run this handler twice, and each run writes to the device.
        Select Case CType(sender, RadioButton).Name
            Case "radDecDig1"
                ' The four positions map to the distinct powers of two 1, 2, 4 and 8;
                ' radNoDecimal, or any other name, gives 0.
                CType(SelSlave, Belmetro.PriceDisplay).DecimalLocation = 1
            Case "radDecDig2"
                CType(SelSlave, Belmetro.PriceDisplay).DecimalLocation = 2
            Case "radDecDig3"
                CType(SelSlave, Belmetro.PriceDisplay).DecimalLocation = 4
            Case "radDecDig4"
                CType(SelSlave, Belmetro.PriceDisplay).DecimalLocation = 8
            Case Else
                CType(SelSlave, Belmetro.PriceDisplay).DecimalLocation = 0
        End Select

        Try
            CType(SelSlave, Belmetro.PriceDisplay).WriteDecimalLocation()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

    End Sub
#End Region

#Region "Calendar"
    Private Sub chkCalSetAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCalSetAuto.CheckedChanged
        ' With automatic setting on, the time controls are disabled because btnCalSave reads the
        ' time from the system clock instead.
        If chkCalSetAuto.Checked Then
            nudCalHours.Enabled = False
            nudCalMinutes.Enabled = False
            nudCalDays.Enabled = False
            nudCalYear.Enabled = False
            cmbCalMonth.Enabled = False
        Else
            nudCalHours.Enabled = True
            nudCalMinutes.Enabled = True
            nudCalDays.Enabled = True
            nudCalYear.Enabled = True
            cmbCalMonth.Enabled = True
        End If

    End Sub
    Private Sub btnCalSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalSave.Click
        ' For example, a 30-character name is reported and then cut to its first 25 characters
        ' before it is stored.
        If txtCalandarName.Text.Length > 25 Then
            MsgBox("Device name is limited to 25 characters or less. Device name: " & txtCalandarName.Text & " will be truncated to: " & txtCalandarName.Text.Substring(0, 25) & ".", MsgBoxStyle.Information)
            txtCalandarName.Text = txtCalandarName.Text.Substring(0, 25)
        End If

        SelSlave.Name = txtCalandarName.Text
        With CType(SelSlave, Belmetro.Calendar)

            If radCalAlternate.Checked Then
                .Type = Belmetro.Calendar.DisplayType.Alternate
            ElseIf radCalCalendarOnly.Checked Then
                .Type = Belmetro.Calendar.DisplayType.CalendarOnly
            ElseIf radCalClockOnly.Checked Then
                .Type = Belmetro.Calendar.DisplayType.ClockOnly
            Else

                ' If no display-type radio is checked, the type falls back to CalendarOnly.
                .Type = Belmetro.Calendar.DisplayType.CalendarOnly

            End If
            If chkCalSetAuto.Checked Then
                .Hours = Date.Now.Hour
                .Minutes = Date.Now.Minute
                ' Only the last two digits of the four-digit year string are kept, and the
                ' resulting string is converted when it is assigned to Year.
                .Year = Date.Now.Year.ToString.Substring(2, 2)
                .Seconds = Date.Now.Second
                .Day = Date.Now.Day
                .Month = Date.Now.Month
            Else
                .Hours = nudCalHours.Value
                .Minutes = nudCalMinutes.Value
                .Year = nudCalYear.Value
                ' Seconds always come from the system clock, even when the other fields are
                ' entered by hand.
                .Seconds = Date.Now.Second
                .Day = nudCalDays.Value
                ' The month list is zero-based, so index 0 becomes month 1; with nothing selected,
                ' -1 gives 0.
                .Month = cmbCalMonth.SelectedIndex + 1
            End If

            ' Removing the handler first keeps a single handler attached when the form is saved
            ' more than once.
            RemoveHandler CType(SelSlave, Belmetro.Calendar).WriteConfigDone, AddressOf WriteConfigDone
            AddHandler CType(SelSlave, Belmetro.Calendar).WriteConfigDone, AddressOf WriteConfigDone
            SelectSlavePanel("Loading")

            .BeginWriteConfig()


        End With

        ' The node text is updated as soon as the write has started, without waiting for it to
        ' finish.
        tvControllers.SelectedNode.Text = SelSlave.DisplayName
    End Sub
#End Region

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()

    End Sub

    Private Sub ReadSetupRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Records() As Byte
        ' The configuration is read synchronously, through a cast that requires the selected
        ' controller's connection to be a NetworkConnection.
        Records = CType(SelController.Connection, Belmetro.NetworkConnection).QueryConfiguration

        Dim msg As String = ""
        ' The bytes are joined as comma-separated decimal numbers, so bytes 1, 2 and 255 give
        ' "1,2,255". An empty array gives an empty string.
        For i As Integer = 0 To Records.Length - 1
            msg &= Records(i)
            If i <> Records.Length - 1 Then msg &= ","
        Next

        Clipboard.SetDataObject(msg)
        MsgBox("Configuration for " & SelController.Name & " has been copied to the clipboard.")
    End Sub

    Private Sub QueryDevices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' When the controller is connected, the Loading panel stays up until QueryDevicesDone
        ' raises QueryControllerDevicesDone.
        If SelController.Connection.IsConnected Then
            SelectSlavePanel("Loading")
            SelController.BeginQueryDevices()
        Else
            ' When it is not connected, the node gets image 3 and its device children are removed.
            tvControllers.SelectedNode.SelectedImageIndex = 3
            tvControllers.SelectedNode.ImageIndex = 3
            tvControllers.SelectedNode.Nodes.Clear()
        End If
    End Sub
    Public Sub QueryControllerDevicesDone(ByVal Controller As Belmetro.Controller) Handles SelController.QueryDevicesDone
        ' The tree is rebuilt from the updated device lists before the panel is cleared.
        PopulateTreeView()
        SelectSlavePanel("None")
    End Sub
    Private Sub SetAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmSetSlave.ShowDialog()

    End Sub

    Private Sub DisplayMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The controller is passed in before Show, so the mode form works on the controller that
        ' is selected at that moment.
        frmDisplayMode.selController = SelController
        frmDisplayMode.Show()
    End Sub

    Private Sub RemoveController_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The tree must be rebuilt after the removal, or it would still show the removed
        ' controller.
        myControllers.Remove(SelController)
        PopulateTreeView()
    End Sub

    Private Sub NetworkAttachedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NetworkAttachedToolStripMenuItem.Click
        frmAddNetwork.Show()
    End Sub



    Private Sub SerialPortAttachedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SerialPortAttachedToolStripMenuItem.Click
        ' The new controller has the default name "New Controller" and a fresh serial connection.
        ' It appears only after the tree is rebuilt.
        Dim sc As New Belmetro.SerialConnection
        Dim CT As New Belmetro.Controller("New Controller", sc)

        myControllers.Add(CT)
        PopulateTreeView()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Size and location are saved for the next start; those of the normal window when it is
        ' minimized or maximized.
        My.Settings.MainFormSize = If(Me.WindowState = FormWindowState.Normal, Me.Size, Me.RestoreBounds.Size)
        My.Settings.MainFormLocation = If(Me.WindowState = FormWindowState.Normal, Me.Location, Me.RestoreBounds.Location)
        My.Settings.Save()
    End Sub
End Class
