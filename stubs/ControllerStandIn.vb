' Stand-in for the LED controller hardware, which can't be had here: it plays one network controller
' on 127.0.0.1 for ValtaLin's NetworkConnection. The slaves on its bus, their values and names, its
' own name and its setup record are held in memory; every answer comes from them.
'
'   ControllerStandIn AA:TT:Name ...
'
' AA is a slave's address (hex), TT its type code: 01 scoreboard, 02 hour counter, 03 stoplight,
' 04 price display, 05 calendar, 06 12-digit counter. Commands come to 127.0.0.1:10001 and replies
' go to the sender's address at port 10002; setup requests come to 127.0.0.1:30700.
Imports System.Net
Imports System.Net.Sockets

Public Class ControllerStandIn
    Implements IDisposable

    ' The variable codes that each type of slave holds, with their starting values.
    Private Shared ReadOnly Registers As New Dictionary(Of String, String) From {
        {"01", "1=00 2=00 H=00 M=00 D=00 C=00 I=00 d=00"},
        {"02", "1=00 2=00 3=00 4=00 5=00 H=00 M=00 D=00 C=00 I=00 6=00 7=00 S=00 E=00"},
        {"03", "S=00 B=00 T=00"},
        {"04", "o=00 t=00 n=00 s=00 d=00"},
        {"05", "S=00 H=00 M=00 3=01 4=01 5=00 l=01"},
        {"06", "1=00 2=00 3=00 4=00 5=00 H=00 M=00 D=00 C=00 I=00 6=00 7=00 S=00 E=00 T=00"}}
    Public Const SetupPort As Integer = 30700

    Public Class Slave
        Public Type As String
        Public Name As String
        Public Values As New Dictionary(Of String, String)
    End Class

    Public ReadOnly Slaves As New Dictionary(Of Integer, Slave)
    Public Name As String = "Controller"
    Private ReadOnly Mac() As Byte = {&H0, &H20, &H4A, &H10, &H20, &H30}
    Private IP As IPAddress = IPAddress.Loopback
    Private Port As Integer = 10001
    Private ReplyPort As Integer = 10002
    Private Command As UdpClient
    Private ReadOnly Setup As UdpClient
    Private Running As Boolean = True

    Public Sub New(ByVal Args() As String)
        For Each Arg As String In Args
            Dim Part() As String = Arg.Split(New Char() {":"c}, 3)
            Dim s As New Slave With {.Type = Part(1), .Name = Part(2)}
            For Each Pair As String In Registers(s.Type).Split(" "c)
                s.Values(Pair.Split("="c)(0)) = Pair.Split("="c)(1)
            Next
            Slaves(Convert.ToInt32(Part(0), 16)) = s
        Next
        Command = New UdpClient(New IPEndPoint(IP, Port))
        Setup = New UdpClient(New IPEndPoint(IPAddress.Loopback, SetupPort))
    End Sub

    Public Sub Run()
        Dim From As New IPEndPoint(IPAddress.Any, 0)
        Try
            While Running
                Dim Ready As New List(Of Socket) From {Command.Client, Setup.Client}
                Socket.Select(Ready, Nothing, Nothing, 200000)
                If Ready.Contains(Setup.Client) Then Configure(Setup.Receive(From), From)
                If Ready.Contains(Command.Client) Then
                    Dim Line As String = Text.Encoding.ASCII.GetString(Command.Receive(From)).TrimEnd(ChrW(13), ChrW(10))
                    Dim Reply() As Byte = Text.Encoding.ASCII.GetBytes(Answer(Line))
                    Command.Send(Reply, Reply.Length, New IPEndPoint(From.Address, ReplyPort))
                End If
            End While
        Catch ex As Exception When Not Running
            ' Closed by Dispose.
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Running = False
        Command.Close()
        Setup.Close()
    End Sub

    ''' <summary>
    ''' The echo, the message line, the codes line (error code 06 when accepted) and the prompt.
    ''' </summary>
    Public Function Answer(ByVal Line As String) As String
        Dim Message As String = "OK", Data As String = "00", Code As String = "06"
        Dim Part() As String = Line.Split(New Char() {":"c}, 4)
        Dim Form As String = Part(0) & Part.Length
        Try
            If Form = "get3" AndAlso Part(1) = "00" AndAlso Part(2) = "@" Then
                Message = Name
            ElseIf Form = "set4" AndAlso Part(1) = "00" AndAlso Part(2) = "@" Then
                Name = Part(3)
            ElseIf Form = "ver2" Then
                Data = Find(Part(1)).Type
            ElseIf Form = "get3" OrElse Form = "set4" Then
                Dim s As Slave = Find(Part(1))
                If Part(2) = "N" Then
                    If Form = "set4" Then s.Name = Part(3)
                    Message = s.Name
                ElseIf Part(2) = "A" AndAlso Form = "set4" Then
                    Dim NewAddress As Integer = Convert.ToInt32(Part(3), 16)
                    If Slaves.ContainsKey(NewAddress) Then Throw New Exception("ADDRESS IN USE")
                    Slaves.Remove(Convert.ToInt32(Part(1), 16))
                    Slaves(NewAddress) = s
                    Data = Part(3)
                ElseIf s.Values.ContainsKey(Part(2)) Then
                    If Form = "set4" Then s.Values(Part(2)) = Convert.ToByte(Part(3), 16).ToString("X2")
                    Data = s.Values(Part(2))
                Else
                    Throw New Exception("INVALID VARIABLE CODE")
                End If
            Else
                Throw New FormatException
            End If
        Catch ex As FormatException
            Code = "15"
            Message = "INVALID COMMAND FORMAT"
        Catch ex As Exception
            Code = "15"
            Message = ex.Message
        End Try
        Console.WriteLine(Line & " -> " & Message & " " & Data)
        Return Line & vbCrLf & Message & vbCrLf & "E:" & Code & " R:00 D:" & Data & vbCrLf & ">"
    End Function

    Private Function Find(ByVal Address As String) As Slave
        Dim s As Slave = Nothing
        If Not Slaves.TryGetValue(Convert.ToInt32(Address, 16), s) Then Throw New Exception("DEVICE NOT RESPONDING")
        Return s
    End Function

    ''' <summary>
    ''' Answers a setup request (Q to read, W to write, then the 14-byte record) that names this
    ''' controller by MAC address, by IP address with a zero MAC, or not at all (all zero).
    ''' </summary>
    Private Sub Configure(ByVal Request() As Byte, ByVal From As IPEndPoint)
        If Request.Length <> 15 Then Return
        Dim RequestMac() As Byte = Request.Skip(1).Take(6).ToArray
        Dim RequestIP() As Byte = Request.Skip(7).Take(4).ToArray
        If Not RequestMac.SequenceEqual(Mac) Then
            If RequestMac.Any(Function(b) b <> 0) Then Return
            If RequestIP.Any(Function(b) b <> 0) AndAlso Not New IPAddress(RequestIP).Equals(IP) Then Return
        End If
        If Request(0) = AscW("W"c) Then
            Dim NewIP As New IPAddress(RequestIP)
            Dim NewPort As Integer = Request(11) * 256 + Request(12)
            Try
                If Not (NewIP.Equals(IP) AndAlso NewPort = Port) Then
                    Dim Moved As New UdpClient(New IPEndPoint(NewIP, NewPort))
                    Command.Close()
                    Command = Moved
                    IP = NewIP
                    Port = NewPort
                End If
                ReplyPort = Request(13) * 256 + Request(14)
            Catch ex As SocketException
                ' That address can't be had here, so the old setup stays.
            End Try
        End If
        Dim Reply As New List(Of Byte) From {AscW("R"c)}
        Reply.AddRange(Mac)
        Reply.AddRange(IP.GetAddressBytes)
        Reply.AddRange({CByte(Port >> 8), CByte(Port And &HFF), CByte(ReplyPort >> 8), CByte(ReplyPort And &HFF)})
        Setup.Send(Reply.ToArray, Reply.Count, From)
        Console.WriteLine("setup " & ChrW(Request(0)) & " -> " & IP.ToString & ":" & Port & " reply port " & ReplyPort)
    End Sub
End Class

Module Program
    Sub Main(ByVal Args() As String)
        Using StandIn As New ControllerStandIn(Args)
            Console.WriteLine("Controller stand-in with " & StandIn.Slaves.Count & " slaves.")
            StandIn.Run()
        End Using
    End Sub
End Module
