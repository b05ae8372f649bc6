' Lets the user add a network-connected controller, either picked from devices found by discovery
' or typed in by hand. Loading fills the list and selecting an entry fills the edit fields.
' Clicking Add writes the configuration asynchronously, and WriteConfigurationDone handles the
' result. On success the controller is added to Form1's collection and its devices are queried.
' QueryDone, raised through the WithEvents field, then refreshes the tree and closes the form.
Imports ValtaLin.Belmetro

Public Class frmAddNetwork
    Public WithEvents myController As Controller
    Private Sub frmAddNetwork_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The limits are set before any selection assigns a port, because a NumericUpDown throws
        ' when its Value falls outside Minimum..Maximum.
        nubLocalPort.Minimum = 1
        nubRemotePort.Minimum = 1
        nubLocalPort.Maximum = 65535
        nubRemotePort.Maximum = 65535
        Dim Devices As Belmetro.ControllerCollection(Of Controller) = NetworkConnection.DiscoverNetworkDevices()
        lstDevices.DisplayMember = "DisplayName"
        lstDevices.Items.Clear()
        ' The string entry at index 0 is not a Controller, so selecting it takes the clearing
        ' branch below.
        lstDevices.Items.Add("Manual Entry")
        For Each d As Controller In Devices
            lstDevices.Items.Add(d)
        Next

    End Sub

    Private Sub lstDevices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDevices.SelectedIndexChanged

        If TypeOf lstDevices.SelectedItem Is Controller Then
            With CType(lstDevices.SelectedItem, Controller)
                txtIPAddress.Text = DirectCast(.Connection, NetworkConnection).IPAddress
                nubRemotePort.Value = DirectCast(.Connection, NetworkConnection).RemotePort
                nubLocalPort.Value = DirectCast(.Connection, NetworkConnection).LocalPort
                txtControllerName.Text = .Name
                lblMacAddress.Text = DirectCast(.Connection, NetworkConnection).MacAddress
            End With
        Else
            txtIPAddress.Text = ""
            ' Resetting to Minimum, which is 1, keeps both values inside the allowed range.
            nubRemotePort.Value = nubRemotePort.Minimum
            nubLocalPort.Value = nubRemotePort.Minimum
            txtControllerName.Text = ""
            lblMacAddress.Text = ""
        End If

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        btnAdd.Enabled = False
        pbLoading.Visible = True
        Try
            ' A discovered device is edited in place. Manual entry or no selection builds a new
            ' controller instead.
            If TypeOf lstDevices.SelectedItem Is Controller Then
                ' Assigning the WithEvents field also wires QueryDevicesDone to QueryDone.
                myController = CType(lstDevices.SelectedItem, Controller)
                With myController
                    .Name = txtControllerName.Text
                    With DirectCast(.Connection, NetworkConnection)
                        .RemotePort = Convert.ToInt32(nubRemotePort.Value)
                        .LocalPort = Convert.ToInt32(nubLocalPort.Value)
                        .IPAddress = txtIPAddress.Text
                    End With
                End With
            Else
                Dim NetConn As New NetworkConnection(txtIPAddress.Text, Convert.ToInt32(nubLocalPort.Value), Convert.ToInt32(nubRemotePort.Value))
                myController = New Controller(txtControllerName.Text, NetConn)
            End If
            With DirectCast(myController.Connection, NetworkConnection)
                AddHandler .WriteConfigurationDone, AddressOf WriteConfigurationDone
                .BeginWriteConfiguration()
            End With
        Catch ex As Exception
            ' Any failure before the asynchronous write starts restores the button and hides the
            ' progress indicator.
            btnAdd.Enabled = True
            pbLoading.Visible = False
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub QueryDone(ByVal Controller As Controller) Handles myController.QueryDevicesDone
        Form1.PopulateTreeView()
        pbLoading.Visible = False
        Me.Close()
    End Sub

    Public Sub WriteConfigurationDone(ByVal Result As Boolean, ByVal message As String)
        If Result Then
            Form1.myControllers.Add(myController)
            myController.BeginQueryDevices()
        Else
            btnAdd.Enabled = True
            pbLoading.Visible = False
            MsgBox(message, MsgBoxStyle.Critical)
        End If
        ' The handler is removed after either outcome, so a retry does not attach a second handler
        ' and receive duplicate callbacks.
        With DirectCast(myController.Connection, NetworkConnection)
            RemoveHandler .WriteConfigurationDone, AddressOf WriteConfigurationDone
        End With

    End Sub

End Class
