''' <summary>
''' Moves the device chosen in Form1's tree to one of its controller's free addresses.
''' </summary>
Public Class frmSetSlave
    Private Sub frmSetSlave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbAddress.Items.Clear()
        ' Offers only the addresses that the controller selected in Form1 reports as free.
        cmbAddress.Items.AddRange(Form1.SelController.AvailableSlaveAddresses.ToArray)
        If cmbAddress.Items.Count > 0 Then cmbAddress.SelectedIndex = 0
    End Sub

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Try
            ' False means the device gave no answer, and the dialog stays open; a thrown error,
            ' such as an address in use, is shown instead.
            If Form1.SelSlave.SetAddress(CShort(cmbAddress.SelectedItem)) Then
                Me.Close()
            Else
                MsgBox("Device is not connected.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Runs after every outcome, so the tree is rebuilt even when the move failed.
        Form1.PopulateTreeView()
    End Sub
End Class
