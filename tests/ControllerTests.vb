Imports System.Runtime.Serialization.Formatters.Binary

Public Class ControllerTests
    <Fact>
    Public Sub NoReplyIsATimeoutAndTheControllerIsNotConnected()
        ' No Bus is made, so nothing listens on port 10001 and the command can only time out.
        Dim c As New Controller("", New NetworkConnection("127.0.0.1", 10002, 10001))
        Dim r As CommandResult = c.Connection.SendCommand("ver:01")
        Assert.Equal("Device Timeout", r.Message)
        Assert.True(r.IsError)
        Assert.False(c.Connection.IsConnected)
    End Sub

    <Fact>
    Public Sub AnErrorReplyIsConnectedButAnError()
        Using b As New Bus("01:01:Board")
            Dim r As CommandResult = b.Controller.Connection.SendCommand("get:01:Q")
            Assert.True(r.IsConnected)
            Assert.True(r.IsError)
            Assert.Equal("INVALID VARIABLE CODE", r.Message)
            Assert.True(b.Controller.Connection.IsConnected)
            ' A reply without the codes line, or with a short one, is no answer, and an error.
            For Each Reply As String In {"NO LINE BREAKS", "get:01:Q" & vbCrLf & "OK", "get:01:Q" & vbCrLf & "OK" & vbCrLf & "E:06 R:00"}
                r = b.Controller.Connection.ParseCommandResult(Reply)
                ' All three fields are compared at once as strings, so one assert covers the
                ' message, the connected flag and the error flag.
                Assert.Equal({"NOT A VALID RESPONSE", "False", "True"}, {r.Message, r.IsConnected.ToString, r.IsError.ToString})
            Next
        End Using
    End Sub

    <Fact>
    Public Sub QueryDevicesMakesOneSlaveOfEachTypeAndNoneWhereNoDeviceIs()
        ' Address 19 is hex, so the sixth slave sits at 25; types 01 to 06 each map to one slave
        ' class, kept in address order.
        Using b As New Bus("01:01:A", "02:02:B", "03:03:C", "04:04:D", "05:05:E", "19:06:F")
            b.Controller.QueryDevices()
            Assert.Equal({GetType(Scoreboard), GetType(HourCounter), GetType(Stoplight), GetType(PriceDisplay), GetType(Calendar), GetType(CS12DigitCounter)},
                         b.Controller.Slaves.Select(Function(s) s.GetType))
            Assert.Equal(25, b.Controller.Slaves(5).Address)
            Assert.Equal("Controller", b.Controller.Name)
            ' Replacing a slave lets the old one go and keeps the others in place; clearing lets all go.
            Dim Old As Slave = b.Controller.Slaves(0)
            b.Controller.Slaves(0) = New Scoreboard("", 9)
            Assert.Equal({9, 2, 3, 4, 5, 25}, b.Controller.Slaves.Select(Function(s) CInt(s.Address)))
            Assert.Null(Old.Controller)
            Dim Last As Slave = b.Controller.Slaves(5)
            b.Controller.Slaves.Clear()
            Assert.Empty(b.Controller.Slaves)
            Assert.Null(Last.Controller)
        End Using
    End Sub

    <Fact>
    Public Sub ReadingADeviceThatIsNotThereThrows()
        Using b As New Bus("01:01:Board")
            b.Controller.QueryDevices()
            b.StandIn.Slaves.Remove(1)
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() CType(b.Controller.Slaves(0), Scoreboard).ReadConfig())
            Assert.Equal("Error reading current day setting from device.", ex.Message)
        End Using
    End Sub

    <Fact>
    Public Sub SetAddressMovesTheSlaveOrThrowsWhenTheAddressIsTaken()
        Using b As New Bus("01:01:A", "02:01:B")
            b.Controller.QueryDevices()
            Dim s As Slave = b.Controller.Slaves(0)
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() s.SetAddress(2))
            Assert.Contains("ADDRESS IN USE", ex.Message)
            Assert.True(s.SetAddress(7))
            Assert.Equal(7, s.Address)
            Assert.True(b.StandIn.Slaves.ContainsKey(7))
            Assert.DoesNotContain(7, b.Controller.AvailableSlaveAddresses.Cast(Of Integer))
        End Using
    End Sub

    <Fact>
    Public Sub HourCounterCountsPastWhatTwoRegistersHold()
        Using b As New Bus("06:06:Twelve")
            b.Controller.QueryDevices()
            Dim c As CS12DigitCounter = b.Controller.Slaves(0)
            ' 999999999999 is E8D4A50FFF in hex; the assert below expects its five bytes low first
            ' in registers 1 to 5, and 300 (012C) low first in 6 and 7.
            c.Count = 999999999999
            c.Increment = 300
            c.WriteConfig()
            Assert.Equal({"FF", "0F", "A5", "D4", "E8", "2C", "01"}, {"1", "2", "3", "4", "5", "6", "7"}.Select(Function(code) b.Value(6, code)))
            c.Count = 0
            c.ReadConfig()
            ' Count was cleared first, so only the read can restore it.
            Assert.Equal(999999999999, c.Count)
            Assert.Equal(300, c.Increment)
        End Using
    End Sub

    <Fact>
    Public Sub SavedControllersKeepTheirConnectionButNoHandlers()
        Dim Controllers As New ControllerCollection(Of Controller)
        Dim Conn As New NetworkConnection("127.0.0.1", 10002, 10001) With {.MacAddress = "00-20-4A-10-20-30"}
        Controllers.Add(New Controller("", Conn))
        Dim Outcome As String = Nothing
        ' The handler is attached before saving; serializing must still succeed, and the copy must
        ' keep its display name and GUID.
        AddHandler Conn.WriteConfigurationDone, Sub(Result, Message) Outcome = Message
        Dim Stream As New IO.MemoryStream
        Dim Formatter As New BinaryFormatter
        Formatter.Serialize(Stream, Controllers)
        Stream.Position = 0
        Dim Back As ControllerCollection(Of Controller) = Formatter.Deserialize(Stream)
        Assert.Equal("127.0.0.1 [00-20-4A-10-20-30]", Back(0).DisplayName)
        Assert.Equal(Controllers(0).GUID, Back(0).GUID)
    End Sub
End Class

Public Class SetupTests
    <Fact>
    Public Sub DiscoveryAndSetupRecordDescribeTheController()
        ' A bus with no slaves still answers setup requests on port 30700.
        Using b As New Bus()
            Dim Found As ControllerCollection(Of Controller) = NetworkConnection.DiscoverNetworkDevices()
            Assert.Equal("127.0.0.1 [00-20-4A-10-20-30]", Found.Single.DisplayName)
            Dim Conn As NetworkConnection = Found(0).Connection
            Assert.Equal({10001, 10002}, {Conn.RemotePort, Conn.LocalPort})
            Assert.Equal(New Byte() {0, &H20, &H4A, &H10, &H20, &H30, 127, 0, 0, 1, &H27, &H11, &H27, &H12}, Conn.QueryConfiguration())
        End Using
    End Sub

    <Fact>
    Public Sub SetupWriteIsConfirmedAndTheControllerAnswersAtTheNewPorts()
        Using b As New Bus("01:01:Board")
            Dim Conn As New NetworkConnection("127.0.0.1", 10012, 10011)
            Assert.Equal("", WriteConfiguration(Conn))
            Assert.Equal("00-20-4A-10-20-30", Conn.MacAddress)
            ' A ver answer arriving here shows that the controller now listens at the new ports.
            Assert.Equal("01", Conn.SendCommand("ver:01").Data)
            Assert.False(b.Controller.Connection.IsConnected)
        End Using
    End Sub

    <Fact>
    Public Sub SetupWriteFailsWhenNoControllerAnswers()
        ' No Bus runs, so the setup request gets no reply and the failure reason is returned.
        Assert.Contains("did not answer", WriteConfiguration(New NetworkConnection("127.0.0.1", 10002, 10001)))
    End Sub

    ''' <summary>
    ''' Runs BeginWriteConfiguration and returns "" on success, else the reason it gives.
    ''' </summary>
    Private Function WriteConfiguration(ByVal Conn As NetworkConnection) As String
        Dim Outcome As String = Nothing
        ' The write starts on the forms thread, and WaitFor pumps messages until the done handler
        ' sets Outcome.
        Run(Sub()
                AddHandler Conn.WriteConfigurationDone, Sub(Result, Message) Outcome = If(Result, "", Message)
                Conn.BeginWriteConfiguration()
                WaitFor(Function() Outcome IsNot Nothing)
            End Sub)
        Return Outcome
    End Function
End Class
