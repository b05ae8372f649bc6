Namespace Belmetro
    ''' <summary>
    ''' A Scoreboard whose count runs past four digits. Registers 1 to 5 hold the count, lowest byte
    ''' first, registers 6 and 7 the increment, and S and E the start and stop hours. Its workers
    ''' and their ReadConfigDone and WriteConfigDone events are the Scoreboard's.
    ''' </summary>
    Public Class HourCounter
        Inherits Scoreboard

        Public Property Increment() As Integer
        Public Property StartHour() As Integer
        Public Property StopHour() As Integer

        Public Sub New(ByVal Name As String, ByVal Address As Integer)
            MyBase.New(Name, Address)
        End Sub

        Public Overrides Sub ReadConfig()
            MyBase.ReadConfig()

            ' The Scoreboard read gave the two low bytes; the upper ones are added here.
            For Register As Integer = 3 To 5
                Count += CLng(ReadRegister(Register.ToString, "count")) << (8 * (Register - 1))
            Next
            Increment = ReadRegister("6", "increment") + (ReadRegister("7", "increment") << 8)
            StartHour = ReadRegister("S", "start hour")
            StopHour = ReadRegister("E", "stop hour")
        End Sub

        Public Overrides Sub WriteConfig()
            ' The Scoreboard write sends only two count bytes, so all five are sent again here.
            MyBase.WriteConfig()

            For Register As Integer = 1 To 5
                WriteRegister(Register.ToString, CInt((Count >> (8 * (Register - 1))) And &HFF), "count")
            Next
            WriteRegister("6", Increment And &HFF, "increment")
            WriteRegister("7", (Increment >> 8) And &HFF, "increment")
            WriteRegister("S", StartHour, "start hour")
            WriteRegister("E", StopHour, "stop hour")
        End Sub

        Private Function ReadRegister(ByVal Code As String, ByVal Setting As String) As Integer
            Dim Result As CommandResult = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":" & Code)
            _IsAttached = Result.IsConnected
            If Result.IsError Then
                Throw New Exception("Error reading " & Setting & " from device.")
            End If
            Return CInt("&H" & Result.Data)
        End Function

        Private Sub WriteRegister(ByVal Code As String, ByVal Value As Integer, ByVal Setting As String)
            Dim Result As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":" & Code & ":" & Value.ToString("X2"))
            _IsAttached = Result.IsConnected
            If Result.IsError Then
                Throw New Exception("Error setting " & Setting & "." & vbNewLine & Result.Message)
            End If
        End Sub
    End Class
End Namespace
