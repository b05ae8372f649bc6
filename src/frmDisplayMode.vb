''' <summary>
''' Lists the devices of the controller that Form1 sets in selController.
''' </summary>
Public Class frmDisplayMode
    Public selController As Belmetro.Controller

    Private Sub frmDisplayMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lstDevices.DisplayMember = "DisplayName"
        lstDevices.Items.Clear()
        For Each device As Belmetro.Slave In selController.Slaves
            lstDevices.Items.Add(device)
        Next
    End Sub
End Class
