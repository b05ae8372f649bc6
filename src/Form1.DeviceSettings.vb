' Connects the form's panels to the controller and device chosen in the tree. SetSelected maps the
' chosen node to the shared SelController and SelSlave fields. PopulateDeviceData then starts an
' asynchronous config read, and ReadConfigDone copies the values into the matching panel. Save
' buttons work the other way: they copy control values onto the device object, attach
' WriteConfigDone and start an asynchronous write, while the controller save chains a network
' configuration write into a device query. The Loading panel shows while a read or write runs, and
' the stop light controls write to the light as soon as they change.
Imports System.IO.Ports
Imports ValtaLin.Belmetro

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	'Populates the treeview and other part of the form elements with the devices current config
	Private Sub PopulateDeviceData()
		' Select Case True runs the first Case whose TypeOf test holds. A SelSlave matching none
		' of them, Nothing included, starts no read and leaves the current panel as it is.
		Select Case True
			Case TypeOf SelSlave Is Belmetro.CS12DigitCounter
				' The handler is attached before BeginReadConfig so the completion is not missed,
				' and removed first so that selecting a device again keeps one. The Loading panel
				' stays until ReadConfigDone selects another.
				RemoveHandler CType(SelSlave, Belmetro.CS12DigitCounter).ReadConfigDone, AddressOf ReadConfigDone
				AddHandler CType(SelSlave, Belmetro.CS12DigitCounter).ReadConfigDone, AddressOf ReadConfigDone
				SelectSlavePanel("Loading")
				SelSlave.BeginReadConfig()

			' Repeats the handler, panel and read steps of the first case for the hour counter.
			' The remaining cases do the same for their own types.
			Case TypeOf SelSlave Is Belmetro.HourCounter
				RemoveHandler CType(SelSlave, Belmetro.HourCounter).ReadConfigDone, AddressOf ReadConfigDone
				AddHandler CType(SelSlave, Belmetro.HourCounter).ReadConfigDone, AddressOf ReadConfigDone
				SelectSlavePanel("Loading")
				SelSlave.BeginReadConfig()

			Case TypeOf SelSlave Is Belmetro.Scoreboard
				RemoveHandler CType(SelSlave, Belmetro.Scoreboard).ReadConfigDone, AddressOf ReadConfigDone
				AddHandler CType(SelSlave, Belmetro.Scoreboard).ReadConfigDone, AddressOf ReadConfigDone
				SelectSlavePanel("Loading")
				SelSlave.BeginReadConfig()

			Case TypeOf SelSlave Is Belmetro.Stoplight
				RemoveHandler CType(SelSlave, Belmetro.Stoplight).ReadConfigDone, AddressOf ReadConfigDone
				AddHandler CType(SelSlave, Belmetro.Stoplight).ReadConfigDone, AddressOf ReadConfigDone
				SelectSlavePanel("Loading")
				SelSlave.BeginReadConfig()

			Case TypeOf SelSlave Is Belmetro.PriceDisplay
				RemoveHandler CType(SelSlave, Belmetro.PriceDisplay).ReadConfigDone, AddressOf ReadConfigDone
				AddHandler CType(SelSlave, Belmetro.PriceDisplay).ReadConfigDone, AddressOf ReadConfigDone
				SelectSlavePanel("Loading")
				SelSlave.BeginReadConfig()
			Case TypeOf SelSlave Is Belmetro.Calendar
				RemoveHandler CType(SelSlave, Belmetro.Calendar).ReadConfigDone, AddressOf ReadConfigDone
				AddHandler CType(SelSlave, Belmetro.Calendar).ReadConfigDone, AddressOf ReadConfigDone
				SelectSlavePanel("Loading")
				SelSlave.BeginReadConfig()

		End Select
	End Sub

	'Populates the treeview and other part of the form elements with the devices current config
	Private Sub ReadConfigDone(ByVal r As AsyncResult)
		' On failure no control is filled, and the panel drops from Loading to None before the
		' message box blocks.
		If r.IsError Then
			SelectSlavePanel("None")
			MsgBox(r.Err.Message, MsgBoxStyle.Information)
		Else


			' Each branch fills its controls and selects its panel last, so the panel appears only
			' after its values are in place.
			Select Case True
				Case TypeOf SelSlave Is Belmetro.CS12DigitCounter
					With CType(SelSlave, Belmetro.CS12DigitCounter)
						' Maximum is set before Value because NumericUpDown throws when Value is
						' above Maximum. A count such as 123456789012 would not fit under the
						' 99999999 left behind by an hour counter.
						nudCount.Maximum = New Decimal(999999999999)
						nudCount.Value = .Count
						nudHours.Value = CDec(.Hours)
						nudMinutes.Value = CDec(.Minutes)
						' Device day numbers start at 1 and list indexes start at 0, so CurrentDay
						' 1 selects index 0. btnModuleSave_Click adds the 1 back.
						cmbCurrentDay.SelectedIndex = .CurrentDay - 1
						cmbDaysToCount.SelectedIndex = .DaysToCount - 1
						If .CountDirection = Slave.CountDirectionOption.Down Then
							radCountDown.Checked = True
						Else
							radCountUp.Checked = True
						End If
						nudIncrement.Value = CDec(.Increment)
						nudStart.Value = CDec(.StartHour)
						nudStop.Value = CDec(.StopHour)
						If .ThousandsSeperator = True Then
							chkThousandsSeperator.Checked = True
						Else
							chkThousandsSeperator.Checked = False
						End If
						' FindString gives the index of the first item starting with the text, or
						' -1 when none does, and -1 clears the selection.
						Select Case .IncrementType
							Case IncrementType.Off
								cmbIncrementType.SelectedIndex = cmbIncrementType.FindString("Off")
							Case IncrementType.Seconds
								cmbIncrementType.SelectedIndex = cmbIncrementType.FindString("Seconds")
							Case IncrementType.Minutes
								cmbIncrementType.SelectedIndex = cmbIncrementType.FindString("Minutes")
							Case IncrementType.Hours
								cmbIncrementType.SelectedIndex = cmbIncrementType.FindString("Hours")
							Case IncrementType.Days
								cmbIncrementType.SelectedIndex = cmbIncrementType.FindString("Days")
						End Select
					End With
					'We can make the decimal point settings invisible since we know it's not a scoreboard.
					chkOnes.Visible = False
					chkTens.Visible = False
					chkHundreds.Visible = False
					chkThousands.Visible = False
					lblDecimalLocation.Visible = False
					SelectSlavePanel("12DigitCounter")
				Case TypeOf SelSlave Is Belmetro.HourCounter
					With CType(SelSlave, Belmetro.HourCounter)
						' Setting the eight-digit cap also lowers one left by a 12-digit counter.
						' NumericUpDown pulls its current Value down to a lowered Maximum before
						' the new count is assigned.
						nudCount.Maximum = New Decimal(99999999)
						nudCount.Value = CDec(.Count)
						nudHours.Value = CDec(.Hours)
						nudMinutes.Value = CDec(.Minutes)
						cmbCurrentDay.SelectedIndex = .CurrentDay - 1
						cmbDaysToCount.SelectedIndex = .DaysToCount - 1
						If .CountDirection = Slave.CountDirectionOption.Down Then
							radCountDown.Checked = True
						Else
							radCountUp.Checked = True
						End If
						nudIncrement.Value = CDec(.Increment)
						nudStart.Value = CDec(.StartHour)
						nudStop.Value = CDec(.StopHour)
					End With
					chkOnes.Visible = False
					chkTens.Visible = False
					chkHundreds.Visible = False
					chkThousands.Visible = False
					lblDecimalLocation.Visible = False
					SelectSlavePanel("HourCounter")
				Case TypeOf SelSlave Is Belmetro.Scoreboard
					' An out-of-range value throws here and skips the rest of the assignments, but
					' the Scoreboard panel is still selected after the message.
					Try
						With CType(SelSlave, Belmetro.Scoreboard)
							' A scoreboard count is limited to four digits, 9999.
							nudCount.Maximum = New Decimal(9999)
							nudCount.Value = CDec(.Count)
							nudHours.Value = CDec(.Hours)
							nudMinutes.Value = CDec(.Minutes)
							cmbCurrentDay.SelectedIndex = .CurrentDay - 1
							cmbDaysToCount.SelectedIndex = .DaysToCount - 1
							If .CountDirection = Slave.CountDirectionOption.Down Then
								radCountDown.Checked = True
							Else
								radCountUp.Checked = True
							End If
							'The decimal place settings can be modified by software or manually with the device directly. 
							'Without a specific false/on value returned a manual selection on the device can cause problems with reading the 
							'current value since the display will blank when selected in an attempt by the user to manually change.
							'We'll give a scoreboard a -1 for decimal capable state on startup when it's not readily implied.
							If .IsDecimalCapable = False Then
								'If we don't know that the scoreboard is decimal capable we'll plan on not writing non zero values.
								chkOnes.Enabled = False
								chkTens.Enabled = False
								chkHundreds.Enabled = False
								chkThousands.Enabled = False
							Else
								chkOnes.Visible = True
								chkTens.Visible = True
								chkHundreds.Visible = True
								chkThousands.Visible = True
								chkOnes.Enabled = True
								chkTens.Enabled = True
								chkHundreds.Enabled = True
								chkThousands.Enabled = True
								lblDecimalLocation.Visible = True
								'If it's a scoreboard and the built in capability has been implied the next bit should be executed
								Dim strLocation As String = Convert.ToString(.DecimalLocation, 2).PadLeft(4, "0"c)
								If strLocation.Substring(0, 1) = "1" Then
									chkThousands.Checked = True
								Else
									chkThousands.Checked = False
								End If
								If strLocation.Substring(1, 1) = "1" Then
									chkHundreds.Checked = True
								Else
									chkHundreds.Checked = False
								End If
								If strLocation.Substring(2, 1) = "1" Then
									chkTens.Checked = True
								Else
									chkTens.Checked = False
								End If
								If strLocation.Substring(3, 1) = "1" Then
									chkOnes.Checked = True
								Else
									chkOnes.Checked = False
								End If
							End If
						End With
					Catch ex As Exception
						' The fixed text and the exception's own message are shown on separate
						' lines.
						MsgBox("An invalid value for one of the device options was detected." & vbNewLine _
							   & ex.Message)
					End Try
					SelectSlavePanel("Scoreboard")
				Case TypeOf SelSlave Is Belmetro.Stoplight
					With CType(SelSlave, Belmetro.Stoplight)
						' Lights is matched as two-character text. "00" checks no radio and leaves
						' the previous choice in place, and checking a radio raises its
						' CheckedChanged handler, which writes the same light back with
						' WriteLights.
						Select Case .Lights
							Case "00"
							Case "01"
								radGreen.Checked = True
							Case "02"
								radRed.Checked = True
							Case "04"
								radYellow.Checked = True
						End Select
						' A TrackBar throws if Value is outside its Minimum to Maximum range.
						' Assigning a different value also raises tbBlinkRate_ValueChanged, which
						' writes the rate to the light.
						tbBlinkRate.Value = .BlinkRate
						lblBlinkRate.Text = CStr(tbBlinkRate.Value)
						' The box shows the state the light already has, so chkBlink_CheckedChanged,
						' whose write would end on the None panel, is kept out of this change.
						RemoveHandler chkBlink.CheckedChanged, AddressOf chkBlink_CheckedChanged
						chkBlink.Checked = .BlinkState
						AddHandler chkBlink.CheckedChanged, AddressOf chkBlink_CheckedChanged
						' The rate slider is usable only while blinking is on, which matches what
						' chkBlink_CheckedChanged does.
						If chkBlink.Checked = True Then
							tbBlinkRate.Enabled = True
						Else
							tbBlinkRate.Enabled = False
						End If
					End With
					SelectSlavePanel("StopLight")
				Case TypeOf SelSlave Is Belmetro.PriceDisplay

					With CType(SelSlave, Belmetro.PriceDisplay)
						' Each digit value is used directly as a list index, so it must be below
						' the combo's item count.
						cmbDig1.SelectedIndex = .Digit1
						cmbDig2.SelectedIndex = .Digit2
						cmbDig3.SelectedIndex = .Digit3
						cmbDig4.SelectedIndex = .Digit4
						' The decimal position is one bit per digit: 1, 2, 4 and 8 select digits 1
						' to 4. Any other value means no decimal point.
						Select Case .DecimalLocation
							Case 1
								radDecDig1.Checked = True
							Case 2
								radDecDig2.Checked = True
							Case 4
								radDecDig3.Checked = True
							Case 8
								radDecDig4.Checked = True
							Case Else
								radNoDecimal.Checked = True
						End Select
					End With
					SelectSlavePanel("PriceDisplay")
				Case TypeOf SelSlave Is Belmetro.Calendar
					With CType(SelSlave, Belmetro.Calendar)
						nudCalDays.Value = CDec(.Day)
						nudCalHours.Value = CDec(.Hours)
						nudCalMinutes.Value = CDec(.Minutes)
						nudCalYear.Value = CDec(.Year)
						' Month numbers start at 1 and list indexes at 0, so month 1 selects index
						' 0.
						cmbCalMonth.SelectedIndex = .Month - 1
						' A Type other than these three leaves the radio buttons unchanged from
						' the previous device.
						Select Case .Type
							Case Belmetro.Calendar.DisplayType.ClockOnly
								radCalClockOnly.Checked = True
							Case Belmetro.Calendar.DisplayType.CalendarOnly
								radCalCalendarOnly.Checked = True
							Case Belmetro.Calendar.DisplayType.Alternate
								radCalAlternate.Checked = True
						End Select
					End With

					SelectSlavePanel("Calendar")
			End Select
		End If
	End Sub

	'Determines if the user selection in the treeview is a controller or slave
	Private Sub SetSelected()
		' The first five characters of a node name give its kind. Names longer than five
		' characters that start any other way change neither field.
		Select Case tvControllers.SelectedNode.Name.Substring(0, 5)
			Case "contr"
				' A controller key is the node name with "contr-" removed.
				SelController = myControllers.GetItem(Replace(tvControllers.SelectedNode.Name, "contr-", ""))
				' With SelSlave cleared, PopulateDeviceData matches no case for a controller node.
				SelSlave = Nothing
			' A device node is named "slave" plus a number under its controller's node. For
			' example, "slave3" becomes "3", then 3, which is looked up in that controller's
			' Slaves.
			Case "slave"
				SelController = myControllers.GetItem(Replace(tvControllers.SelectedNode.Parent.Name, "contr-", ""))
				SelSlave = SelController.Slaves.GetItem(CInt(Replace(tvControllers.SelectedNode.Name, "slave", "")))
		End Select
	End Sub

	'When this controller save button is clicked we will write the new values
	'that the user set in the part of the form used for controller options to this device.
	Private Sub btnSaveController_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveController.Click
		' The name and the tree text are updated before either connection branch runs, even when
		' the serial branch then rejects the save.
		SelController.Name = txtControllerName.Text
		tvControllers.SelectedNode.Text = SelController.Name
		Select Case True
			Case TypeOf SelController.Connection Is NetworkConnection
				With CType(SelController.Connection, NetworkConnection)
					.IPAddress = txtIPAddress.Text
					.LocalPort = Convert.ToInt32(nubLocalPort.Value)
					.RemotePort = Convert.ToInt32(nubRemotePort.Value)
					Try
						SelectSlavePanel("Loading")
						' Removing the handler before adding it keeps a single subscription across
						' repeated saves. The Catch removes it again and leaves Loading if
						' BeginWriteConfiguration throws at once.
						RemoveHandler .WriteConfigurationDone, AddressOf WriteConfigurationDone
						AddHandler .WriteConfigurationDone, AddressOf WriteConfigurationDone
						.BeginWriteConfiguration()

					Catch ex As Exception
						MsgBox(ex.Message)
						RemoveHandler .WriteConfigurationDone, AddressOf WriteConfigurationDone
						SelectSlavePanel("None")
					End Try
				End With
			Case TypeOf SelController.Connection Is SerialConnection
				' Only an index above 0 is accepted, so both the first list item and no selection
				' lead to the prompt.
				If cmbCOM.SelectedIndex > 0 Then
					With CType(SelController.Connection, SerialConnection)
						.COMPort = cmbCOM.SelectedItem.ToString
					End With
					SelectSlavePanel("Loading")
					' The serial path writes no configuration and goes straight to querying
					' devices, with Loading still shown.
					SelController.BeginQueryDevices()
				Else
					MsgBox("Please select a com port from the list.", MsgBoxStyle.Information)
				End If

		End Select
	End Sub

	''' <summary>
	''' On success the network write leads into a device query and Loading stays up. On failure the
	''' message is shown and the panel drops to None. Either way the handler is detached, and the
	''' cast holds because only the network branch attaches it.
	''' </summary>
	Public Sub WriteConfigurationDone(ByVal Result As Boolean, ByVal message As String)
		If Result Then
			SelController.BeginQueryDevices()
		Else
			MsgBox(message, MsgBoxStyle.Critical)
			SelectSlavePanel("None")
		End If
		RemoveHandler CType(SelController.Connection, NetworkConnection).WriteConfigurationDone, AddressOf WriteConfigurationDone
	End Sub

	'Saves changes to the selected device
	Private Sub btnModuleSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModuleSave.Click
		' For example, a 30-character name is shown, then cut to its first 25 characters both on
		' the form and on the device.
		If txtModuleName.Text.Length > 25 Then
			MsgBox("Device name is limited to 25 characters or less. Device name: " & txtModuleName.Text & " will be truncated to: " & txtModuleName.Text.Substring(0, 25) & ".", MsgBoxStyle.Information)
			txtModuleName.Text = txtModuleName.Text.Substring(0, 25)
		End If
		SelSlave.Name = txtModuleName.Text
		Select Case True
			Case TypeOf SelSlave Is CS12DigitCounter
				With CType(SelSlave, CS12DigitCounter)
					' Control values are copied onto the device object first. Nothing reaches the
					' hardware until BeginWriteConfig below.
					.Count = CLng(nudCount.Value)
					.Increment = CInt(nudIncrement.Value)
					If radCountDown.Checked Then
						.CountDirection = Belmetro.Slave.CountDirectionOption.Down
					Else
						.CountDirection = Belmetro.Slave.CountDirectionOption.Up
					End If
					.StartHour = CInt(nudStart.Value)
					.StopHour = CInt(nudStop.Value)
					.ThousandsSeperator = chkThousandsSeperator.Checked
					' The combo text is compared with the exact item strings. Text matching none
					' of them leaves IncrementType as it was.
					Dim sOption As String = cmbIncrementType.Text
					If sOption = "Off" Then
						.IncrementType = Belmetro.IncrementType.Off
					ElseIf sOption = "Seconds" Then
						.IncrementType = Belmetro.IncrementType.Seconds
					ElseIf sOption = "Minutes" Then
						.IncrementType = Belmetro.IncrementType.Minutes
					ElseIf sOption = "Hours" Then
						.IncrementType = Belmetro.IncrementType.Hours
					ElseIf sOption = "Days" Then
						.IncrementType = Belmetro.IncrementType.Days
					End If
					' With chkSetTime on, the time and weekday come from the PC clock instead of
					' the disabled controls.
					If chkSetTime.Checked Then
						.Hours = DateTime.Now.Hour
						.Minutes = DateTime.Now.Minute
						' .NET numbers Sunday as 0, so the weekday is mapped explicitly to the
						' device's Monday = 1 through Sunday = 7. For example, Sunday gives 7 and
						' Wednesday gives 3.
						Select Case DateTime.Now.DayOfWeek
							Case DayOfWeek.Monday
								.CurrentDay = 1
							Case DayOfWeek.Tuesday
								.CurrentDay = 2
							Case DayOfWeek.Wednesday
								.CurrentDay = 3
							Case DayOfWeek.Thursday
								.CurrentDay = 4
							Case DayOfWeek.Friday
								.CurrentDay = 5
							Case DayOfWeek.Saturday
								.CurrentDay = 6
							Case DayOfWeek.Sunday
								.CurrentDay = 7
						End Select
						' DaysToCount comes from the list in both branches, which is why
						' chkSetTime_CheckedChanged leaves that combo enabled.
						.DaysToCount = cmbDaysToCount.SelectedIndex + 1
					Else
						.Hours = CInt(nudHours.Value)
						.Minutes = CInt(nudMinutes.Value)
						' Adding 1 undoes the minus 1 applied when ReadConfigDone filled the list.
						.CurrentDay = cmbCurrentDay.SelectedIndex + 1
						.DaysToCount = cmbDaysToCount.SelectedIndex + 1
					End If
					' The handler is attached before the write starts so the completion reaches
					' WriteConfigDone, and removed first so that saving again keeps one.
					RemoveHandler CType(SelSlave, CS12DigitCounter).WriteConfigDone, AddressOf WriteConfigDone
					AddHandler CType(SelSlave, CS12DigitCounter).WriteConfigDone, AddressOf WriteConfigDone
					SelectSlavePanel("Loading")
					.BeginWriteConfig()
				End With
			Case TypeOf SelSlave Is HourCounter
				With CType(SelSlave, HourCounter)
					.Count = CLng(nudCount.Value)
					.Increment = CInt(nudIncrement.Value)
					If radCountDown.Checked Then
						.CountDirection = Belmetro.Slave.CountDirectionOption.Down
					Else
						.CountDirection = Belmetro.Slave.CountDirectionOption.Up
					End If
					.StartHour = CInt(nudStart.Value)
					.StopHour = CInt(nudStop.Value)
					If chkSetTime.Checked Then
						.Hours = DateTime.Now.Hour
						.Minutes = DateTime.Now.Minute
						Select Case DateTime.Now.DayOfWeek
							Case DayOfWeek.Monday
								.CurrentDay = 1
							Case DayOfWeek.Tuesday
								.CurrentDay = 2
							Case DayOfWeek.Wednesday
								.CurrentDay = 3
							Case DayOfWeek.Thursday
								.CurrentDay = 4
							Case DayOfWeek.Friday
								.CurrentDay = 5
							Case DayOfWeek.Saturday
								.CurrentDay = 6
							Case DayOfWeek.Sunday
								.CurrentDay = 7
						End Select
						.DaysToCount = cmbDaysToCount.SelectedIndex + 1
					Else
						.Hours = CInt(nudHours.Value)
						.Minutes = CInt(nudMinutes.Value)
						.CurrentDay = cmbCurrentDay.SelectedIndex + 1
						.DaysToCount = cmbDaysToCount.SelectedIndex + 1

					End If
					RemoveHandler CType(SelSlave, HourCounter).WriteConfigDone, AddressOf WriteConfigDone
					AddHandler CType(SelSlave, HourCounter).WriteConfigDone, AddressOf WriteConfigDone
					SelectSlavePanel("Loading")
					.BeginWriteConfig()
				End With
			Case TypeOf SelSlave Is Scoreboard
				With CType(SelSlave, Scoreboard)
					.Count = CLng(nudCount.Value)
					If radCountDown.Checked Then
						.CountDirection = Belmetro.Slave.CountDirectionOption.Down
					Else
						.CountDirection = Belmetro.Slave.CountDirectionOption.Up
					End If
					' The decimal bits are written only when IsDecimalCapable equals -1, which is
					' also the numeric value Visual Basic gives True.
					If .IsDecimalCapable = -1 Then
						' The four-character binary text is built thousands first, the reverse of
						' how ReadConfigDone reads it. For example, thousands and ones checked
						' give "1001", and Convert.ToInt16 with base 2 turns that into 9.
						Dim decloc As String = ""
						If chkThousands.Checked = True Then
							decloc = "1"
						Else
							decloc = "0"
						End If
						If chkHundreds.Checked = True Then
							decloc = decloc & "1"
						Else
							decloc = decloc & "0"
						End If
						If chkTens.Checked = True Then
							decloc = decloc & "1"
						Else
							decloc = decloc & "0"
						End If
						If chkOnes.Checked = True Then
							decloc = decloc & "1"
						Else
							decloc = decloc & "0"
						End If
						.DecimalLocation = Convert.ToInt16(decloc, 2)
					End If
					If chkSetTime.Checked Then
						.Hours = DateTime.Now.Hour
						.Minutes = DateTime.Now.Minute
						Select Case DateTime.Now.DayOfWeek
							Case DayOfWeek.Monday
								.CurrentDay = 1
							Case DayOfWeek.Tuesday
								.CurrentDay = 2
							Case DayOfWeek.Wednesday
								.CurrentDay = 3
							Case DayOfWeek.Thursday
								.CurrentDay = 4
							Case DayOfWeek.Friday
								.CurrentDay = 5
							Case DayOfWeek.Saturday
								.CurrentDay = 6
							Case DayOfWeek.Sunday
								.CurrentDay = 7
						End Select
						.DaysToCount = cmbDaysToCount.SelectedIndex + 1
					Else
						.Hours = CInt(nudHours.Value)
						.Minutes = CInt(nudMinutes.Value)
						.CurrentDay = cmbCurrentDay.SelectedIndex + 1
						.DaysToCount = cmbDaysToCount.SelectedIndex + 1
					End If
					RemoveHandler CType(SelSlave, Scoreboard).WriteConfigDone, AddressOf WriteConfigDone
					AddHandler CType(SelSlave, Scoreboard).WriteConfigDone, AddressOf WriteConfigDone
					SelectSlavePanel("Loading")
					.BeginWriteConfig()
				End With

		End Select
		' The tree text is read from the device object after the write has started. A device of a
		' type not listed above gets its new name here, but nothing is written to it.
		tvControllers.SelectedNode.Text = SelSlave.DisplayName
	End Sub

	'Called when the device has saved the new configuration
	Public Sub WriteConfigDone(ByVal r As AsyncResult) Handles SelSlave.WriteConfigDone
		' The panel leaves Loading for None whether or not the write failed.
		SelectSlavePanel("None")
		If r.IsError Then
			MsgBox(r.Err.Message, MsgBoxStyle.Information)
		End If
	End Sub

	'When the time set check is on for a device and a new configuration is written, the current date and time are written
	'to the hardware device.
	Private Sub chkSetTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetTime.CheckedChanged
		' These are the controls that btnModuleSave_Click ignores while the box is checked.
		If chkSetTime.Checked = True Then
			nudHours.Enabled = False
			nudMinutes.Enabled = False
			cmbCurrentDay.Enabled = False
		Else
			nudHours.Enabled = True
			nudMinutes.Enabled = True
			cmbCurrentDay.Enabled = True
		End If
	End Sub

	''' <summary>
	''' The light codes are red 2, yellow 4 and green 1, the same codes ReadConfigDone matches as
	''' "02", "04" and "01".
	''' </summary>
	Private Sub radRed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radRed.CheckedChanged
		' Unchecking the radio that was on also raises CheckedChanged, so acting only when Checked
		' is True gives one write per choice.
		If radRed.Checked Then
			With CType(SelSlave, Stoplight)
				.Lights = 2
				Try
					' WriteLights is called directly, so any failure surfaces here as an exception
					' and is shown.
					.WriteLights()
				Catch ex As Exception
					MsgBox(ex.Message, MsgBoxStyle.Information)
				End Try
			End With
		End If
	End Sub

	Private Sub radYellow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radYellow.CheckedChanged
		If radYellow.Checked Then
			With CType(SelSlave, Stoplight)
				.Lights = 4
				Try
					.WriteLights()
				Catch ex As Exception
					MsgBox(ex.Message, MsgBoxStyle.Information)
				End Try
			End With
		End If
	End Sub

	Private Sub radGreen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radGreen.CheckedChanged
		If radGreen.Checked Then
			With CType(SelSlave, Stoplight)
				.Lights = 1
				Try
					.WriteLights()
				Catch ex As Exception
					MsgBox(ex.Message, MsgBoxStyle.Information)
				End Try
			End With
		End If
	End Sub

	''' <summary>
	''' Turning blinking on writes the whole config with the slider's current rate through
	''' BeginWriteConfig. Turning it off writes only the blink state, synchronously.
	''' </summary>
	Private Sub chkBlink_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlink.CheckedChanged
		If chkBlink.Checked Then
			With CType(SelSlave, Stoplight)
				.BlinkState = True
				.BlinkRate = tbBlinkRate.Value
				RemoveHandler CType(SelSlave, Stoplight).WriteConfigDone, AddressOf WriteConfigDone
				AddHandler CType(SelSlave, Stoplight).WriteConfigDone, AddressOf WriteConfigDone
				.BeginWriteConfig()
			End With
			tbBlinkRate.Enabled = True
		Else
			With CType(SelSlave, Stoplight)
				.BlinkState = False
				Try
					.WriteBlinkState()
				Catch ex As Exception
					MsgBox(ex.Message, MsgBoxStyle.Information)
				End Try
			End With
			tbBlinkRate.Enabled = False
		End If
	End Sub

	''' <summary>
	''' Every slider move is written to the light right away, including moves made by
	''' ReadConfigDone.
	''' </summary>
	Private Sub tbBlinkRate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbBlinkRate.ValueChanged
		With CType(SelSlave, Stoplight)
			.BlinkRate = tbBlinkRate.Value
			Try
				.WriteBlinkRate()
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Information)
			End Try
		End With
		lblBlinkRate.Text = CStr(tbBlinkRate.Value)
	End Sub

	''' <summary>
	''' The Select Case limits the save to stop lights. Any other SelSlave leaves its name and the
	''' tree text unchanged.
	''' </summary>
	Private Sub btnSetStopLight_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnSetStopLight.Click
		Select Case True
			Case TypeOf SelSlave Is Stoplight
				SelSlave.Name = txtSLModuleName.Text
				tvControllers.SelectedNode.Text = SelSlave.DisplayName
				SelSlave.BeginWriteConfig()
		End Select

	End Sub

	''' <summary>
	''' The combo gets one placeholder item per image, "Item 0", "Item 1" and so on, so an item's
	''' index matches its image index. It is then made owner-drawn and sized to the images. For
	''' example, 10 images 32 pixels wide give ten items and a width of 52. AddRange appends to any
	''' items already in the combo.
	''' </summary>
	Public Sub ConfigDigitDropdown(ByVal combo As ComboBox)
		Dim sListItems(imglstDigits.Images.Count - 1) As String
		For iCount As Integer = 0 To imglstDigits.Images.Count - 1
			sListItems(iCount) = "Item " & iCount.ToString
		Next
		combo.Items.AddRange(sListItems)
		combo.DropDownStyle = ComboBoxStyle.DropDownList
		combo.DrawMode = DrawMode.OwnerDrawVariable
		combo.ItemHeight = imglstDigits.ImageSize.Height
		combo.Width = imglstDigits.ImageSize.Width + 20
		combo.MaxDropDownItems = imglstDigits.Images.Count
		combo.BackColor = Color.Black
	End Sub

End Class
