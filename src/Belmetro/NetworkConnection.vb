Imports System.Net.Sockets
Namespace Belmetro
''' <summary>
''' Sends one text command at a time over UDP, from LocalPort to IPAddress:RemotePort, and reads the
''' reply up to the "&gt;" prompt. Discovery and setup requests go to My.Settings.SetupAddress and
''' SetupPort: one letter (Q to read, W to write) and the 14-byte setup record, which is the MAC
''' address (6 bytes), the IP address (4), RemotePort and LocalPort (2 each, high byte first). A
''' zero MAC address picks the controller by IP address, and a zero record asks every controller.
''' Controllers answer R and their record.
''' </summary>
<Serializable()> _
Public Class NetworkConnection
    Inherits Connection

    ''' <summary>
    ''' Shared by every NetworkConnection, so only one exchange is on the network at a time.
    ''' </summary>
    Private Shared ReadOnly _Lock As New Object
    Private Const ReplyWait As Integer = 1000

    Public IPAddress As String
    Public MacAddress As String = ""
    Public LocalPort As Integer
    Public RemotePort As Integer

    <NonSerialized()> Private _worker As System.ComponentModel.BackgroundWorker
    <NonSerialized()> Public m_delWriteConfigurationDone As WriteConfigurationDoneDelegate

    Public Delegate Sub WriteConfigurationDoneDelegate(ByVal Result As Boolean, ByVal Message As String)

    Public Custom Event WriteConfigurationDone As WriteConfigurationDoneDelegate
        AddHandler(ByVal value As WriteConfigurationDoneDelegate)
            ' The backing field is NonSerialized, so handlers are never saved with the controllers.
            m_delWriteConfigurationDone = CType(System.Delegate.Combine(m_delWriteConfigurationDone, value), WriteConfigurationDoneDelegate)
        End AddHandler
        RemoveHandler(ByVal value As WriteConfigurationDoneDelegate)
            m_delWriteConfigurationDone = CType(System.Delegate.Remove(m_delWriteConfigurationDone, value), WriteConfigurationDoneDelegate)
        End RemoveHandler
        RaiseEvent(ByVal Result As Boolean, ByVal Message As String)
            Dim Handler As WriteConfigurationDoneDelegate = m_delWriteConfigurationDone
            If Handler IsNot Nothing Then
                Handler.Invoke(Result, Message)
            End If
        End RaiseEvent
    End Event

    Public Sub New()
    End Sub

    Public Sub New(ByVal IPAddress As String, ByVal LocalPort As Integer, ByVal RemotePort As Integer)
        Me.IPAddress = IPAddress
        Me.LocalPort = LocalPort
        Me.RemotePort = RemotePort
    End Sub

    Public Overrides Function SendCommand(ByVal Command As String, Optional ByVal Retry As Boolean = True) As CommandResult
        Dim rVal As String
        Try
            SyncLock _Lock
                rVal = Exchange(Command)
                If rVal = "<Timeout>" And Retry Then rVal = Exchange(Command)
            End SyncLock
        Catch ex As Exception
            ' An address that can't be used or a port already taken.
            Dim result As CommandResult = ParseCommandResult("<Timeout>")
            result.Message = ex.Message
            Return result
        End Try
        Return ParseCommandResult(rVal)
    End Function

    Private Function Exchange(ByVal Command As String) As String
        Dim rVal As String = ""
        Using client As New UdpClient(LocalPort)
            client.Client.ReceiveTimeout = ReplyWait
            Dim data() As Byte = System.Text.Encoding.ASCII.GetBytes(Command & vbCr)
            client.Send(data, data.Length, IPAddress, RemotePort)
            Dim from As New Net.IPEndPoint(Net.IPAddress.Any, 0)
            Try
                While InStr(rVal, ">") = 0
                    rVal &= System.Text.Encoding.ASCII.GetString(client.Receive(from))
                End While
                rVal = Left(rVal, InStr(rVal, ">") - 1)
            Catch ex As SocketException
                ' Nothing more came within the wait.
                If rVal = "" Then rVal = "<Timeout>"
            End Try
        End Using
        Return rVal
    End Function

    Public Shared Function DiscoverNetworkDevices() As ControllerCollection(Of Controller)
        Dim Devices As New ControllerCollection(Of Controller)
        For Each Record As Byte() In SetupRequest("Q"c, New Byte(13) {}, True)
            Dim Conn As New NetworkConnection
            Conn.MacAddress = BitConverter.ToString(Record, 0, 6)
            Conn.IPAddress = New Net.IPAddress(Record.Skip(6).Take(4).ToArray).ToString
            Conn.RemotePort = Record(10) * 256 + Record(11)
            Conn.LocalPort = Record(12) * 256 + Record(13)
            ' The name is left to be read from the controller.
            Devices.Add(New Controller("", Conn))
        Next
        Return Devices
    End Function

    ''' <summary>
    ''' The controller's setup record, or an empty array when it does not answer.
    ''' </summary>
    Public Function QueryConfiguration() As Byte()
        Dim Replies As List(Of Byte()) = SetupRequest("Q"c, ToRecord(), False)
        If Replies.Count = 0 Then Return New Byte() {}
        Return Replies(0)
    End Function

    Public Sub BeginWriteConfiguration()
        _worker = New System.ComponentModel.BackgroundWorker
        AddHandler _worker.DoWork, AddressOf WriteConfigurationWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf WriteConfigurationCompleted
        _worker.RunWorkerAsync(ToRecord())
    End Sub

    Private Sub WriteConfigurationWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim Record() As Byte = e.Argument
        Dim Replies As List(Of Byte()) = SetupRequest("W"c, Record, False)
        ' The controller confirms by sending back its record as it now holds it.
        If Replies.Count = 0 Then
            Throw New Exception("The controller at " & IPAddress & " did not answer the setup request.")
        ElseIf Not Replies(0).Skip(6).SequenceEqual(Record.Skip(6)) Then
            Throw New Exception("The controller did not take the new address and ports.")
        End If
        MacAddress = BitConverter.ToString(Replies(0), 0, 6)
    End Sub

    Private Sub WriteConfigurationCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Error Is Nothing Then
            RaiseEvent WriteConfigurationDone(True, "")
        Else
            RaiseEvent WriteConfigurationDone(False, e.Error.Message)
        End If
    End Sub

    Private Function ToRecord() As Byte()
        Dim Record(13) As Byte
        If MacAddress <> "" Then
            Dim Parts() As String = MacAddress.Split("-"c)
            For i As Integer = 0 To 5
                Record(i) = Convert.ToByte(Parts(i), 16)
            Next
        End If
        Net.IPAddress.Parse(IPAddress).GetAddressBytes().CopyTo(Record, 6)
        Record(10) = RemotePort >> 8
        Record(11) = RemotePort And &HFF
        Record(12) = LocalPort >> 8
        Record(13) = LocalPort And &HFF
        Return Record
    End Function

    ''' <summary>
    ''' Sends one setup request and returns the records that come back: the first one, or, when
    ''' discovering, all that come within the wait.
    ''' </summary>
    Private Shared Function SetupRequest(ByVal Request As Char, ByVal Record() As Byte, ByVal Discover As Boolean) As List(Of Byte())
        Dim Replies As New List(Of Byte())
        Using client As New UdpClient(0)
            client.Client.ReceiveTimeout = ReplyWait
            Dim data() As Byte = New Byte() {AscW(Request)}.Concat(Record).ToArray()
            client.Send(data, data.Length, My.Settings.SetupAddress, My.Settings.SetupPort)
            Dim from As New Net.IPEndPoint(Net.IPAddress.Any, 0)
            Try
                Do
                    Dim reply() As Byte = client.Receive(from)
                    If reply.Length = 15 AndAlso reply(0) = AscW("R"c) Then Replies.Add(reply.Skip(1).ToArray())
                Loop While Discover OrElse Replies.Count = 0
            Catch ex As SocketException
                ' The wait ended.
            End Try
        End Using
        Return Replies
    End Function

End Class
End Namespace
