Namespace Belmetro
    Public Class CS12DigitCounter
        Inherits HourCounter

        ''' <summary>
        ''' Read and write share this field, so each Begin call replaces the worker reference left
        ''' by the previous call.
        ''' </summary>
        Private _worker As System.ComponentModel.BackgroundWorker

        Public Event ReadConfigDone(ByVal Result As AsyncResult)
        Public Event WriteConfigDone(ByVal Result As AsyncResult)

        Public Property IncrementType() As IncrementType

        ' 12 Digit HOUR Clocks Only
        Public Property ThousandsSeperator() As Boolean


        Public Sub New(ByVal Name As String, ByVal Address As Integer)
            MyBase.New(Name, Address)
        End Sub

        ''' <summary>
        ''' A new worker is built on each call, so handlers are never added twice to one worker; the
        ''' call returns at once and ReadConfigDone is raised later.
        ''' </summary>
        Public Overrides Sub BeginReadConfig()
            _worker = New System.ComponentModel.BackgroundWorker
            AddHandler _worker.DoWork, AddressOf ReadConfigWorker
            AddHandler _worker.RunWorkerCompleted, AddressOf ReadConfigCompleted
            _worker.RunWorkerAsync()
        End Sub

        Private Sub ReadConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
            ' An exception thrown here is caught by the BackgroundWorker and passed to
            ' ReadConfigCompleted as e.Error instead of reaching the caller.
            ReadConfig()
        End Sub

        Private Sub ReadConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
            Dim Result As New AsyncResult
            ' When the worker was started from a UI thread, this handler runs back on that thread,
            ' so ReadConfigDone handlers can touch controls; IsError is True exactly when e.Error
            ' is set.
            Result.IsError = (Not e.Error Is Nothing)
            Result.Err = e.Error

            RaiseEvent ReadConfigDone(Result)
        End Sub

        Public Overrides Sub ReadConfig()
            MyBase.ReadConfig()

            Dim Result As CommandResult

            ' Read the increment type ///////////////////////////////////
            Result = Controller.Connection.SendCommand("get:" & Me.Address.ToString("X2") & ":T", True)
            ' The connection state is stored before the error check, so it is updated even when
            ' the read goes on to throw.
            _IsAttached = Result.IsConnected
            If Result.IsError = False Then
                ' The reply is parsed as a decimal number and turned into eight binary digits,
                ' most significant first; for example, Data "3" gives "00000011", and its last
                ' three digits, "011", select Hours.
                Dim BinaryString As String = Convert.ToString(Convert.ToInt32(Result.Data), 2).PadLeft(8, "0"c)
                Select Case BinaryString.Substring(5, 3) ' Bits 6, 7, 8 represent the increment type
                    Case "000"
                        Me.IncrementType = IncrementType.Off
                    Case "001"
                        Me.IncrementType = IncrementType.Seconds
                    Case "010"
                        Me.IncrementType = IncrementType.Minutes
                    Case "011"
                        Me.IncrementType = IncrementType.Hours
                    Case "100"
                        Me.IncrementType = IncrementType.Days
                    Case Else
                        Throw New Exception("Invalid increment type, case not handled.")
                End Select
            Else
                Throw New Exception("Error reading Increment Type from device.")
            End If


            Result = Controller.Connection.SendCommand("get:" & Me.Address.ToString("X2") & ":I", True)
            _IsAttached = Result.IsConnected
            If Result.IsError = False Then
                Dim BinaryString As String = Convert.ToString(Convert.ToInt32(Result.Data), 2).PadLeft(8, "0"c)
                ' Index 6 is the bit worth 2, which is the bit WriteConfig uses for the thousands
                ' separator; in "00000011" it is 1, so the separator is on.
                Select Case BinaryString.Substring(6, 1) ' Bit 7
                    Case "0"
                        Me.ThousandsSeperator = False
                    Case "1"
                        Me.ThousandsSeperator = True
                    Case Else
                        Throw New Exception("Invalid thousands seperator setting, case not handled.")
                End Select
                ' Character 7 is the bit with value 1, the count direction that WriteConfig sets.
                Me.CountDirection = If(BinaryString.Substring(7, 1) = "1", Slave.CountDirectionOption.Up, Slave.CountDirectionOption.Down)
            Else
                Throw New Exception("Error reading thousands seperator setting from device.")
            End If
        End Sub

        Public Overrides Sub WriteConfig()
            MyBase.WriteConfig()

            Dim Result As CommandResult
            Dim BinaryString As String = ""
            Dim DecimalValue As Integer
            Dim IncrementTypeInt As Integer

            ' Set the increment direction and type ///////////////////////////////////
            If Me.CountDirection = Slave.CountDirectionOption.Down Then
                BinaryString = "0" ' Bit 1
            Else
                BinaryString = "1" ' Bit 1
            End If

            If ThousandsSeperator = True Then
                ' Prepending puts the separator bit to the left of the direction bit, so Up with
                ' the separator on gives "11", which is 3 and is sent as "03".
                BinaryString = "1" & BinaryString ' Bit 2
            Else
                BinaryString = "0" & BinaryString ' Bit 2
            End If

            DecimalValue = Convert.ToInt32(BinaryString, 2)
            Result = Controller.Connection.SendCommand("set:" & Me.Address.ToString("X2") & ":I:" & DecimalValue.ToString("X2"), True)
            _IsAttached = Result.IsConnected
            If Result.IsError = True Then
                Throw New Exception("Error setting count direction." & vbNewLine & Result.Message)
            End If


            ' Maps the enum to register values 0 to 4, the same codes that ReadConfig decodes; a
            ' value outside these cases leaves IncrementTypeInt at 0, which is Off.
            Select Case Me.IncrementType
                Case IncrementType.Off
                    IncrementTypeInt = 0
                Case IncrementType.Seconds
                    IncrementTypeInt = 1
                Case IncrementType.Minutes
                    IncrementTypeInt = 2
                Case IncrementType.Hours
                    IncrementTypeInt = 3
                Case IncrementType.Days
                    IncrementTypeInt = 4
            End Select

            ' Two hex digits, so Days is sent as set:AA:T:04.
            BinaryString = IncrementTypeInt.ToString("X2")
            Result = Controller.Connection.SendCommand("set:" & Me.Address.ToString("X2") & ":T:" & BinaryString, True)
            _IsAttached = Result.IsConnected
            If Result.IsError = True Then
                Throw New Exception("Error setting increment type." & vbNewLine & Result.Message)
            End If
        End Sub

        Public Overrides Sub BeginWriteConfig()
            _worker = New System.ComponentModel.BackgroundWorker
            AddHandler _worker.DoWork, AddressOf WriteConfigWorker
            AddHandler _worker.RunWorkerCompleted, AddressOf WriteConfigCompleted
            _worker.RunWorkerAsync()
        End Sub

        ''' <summary>
        ''' With Just My Code on, the debugger does not stop inside this method; the exception still
        ''' reaches WriteConfigCompleted through e.Error.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub WriteConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
            WriteConfig()
        End Sub

        Private Sub WriteConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
            Dim Result As New AsyncResult
            Result.IsError = (Not e.Error Is Nothing)
            Result.Err = e.Error

            RaiseEvent WriteConfigDone(Result)
        End Sub
    End Class
End Namespace
