' Models a stop-light device reached through the controller's connection by text commands of the
' form get:AA:X and set:AA:X:VV, where AA is the address as two hex digits and X picks S (lights),
' B (blink rate) or T (blink state). ReadConfig reads the name and then the three values into the
' properties, and WriteConfig sends the name and then the three properties back in that order. The
' Begin methods run either one on a BackgroundWorker and report the outcome through ReadConfigDone
' or WriteConfigDone.
Namespace Belmetro
Public Class Stoplight
    Inherits Slave

    ''' <summary>
    ''' Both Begin methods use this one field, and each call replaces it with a new worker, so it
    ''' only holds the latest operation.
    ''' </summary>
    Dim _worker As System.ComponentModel.BackgroundWorker

    Public Event ReadConfigDone(ByVal Result As AsyncResult)
    Public Event WriteConfigDone(ByVal Result As AsyncResult)

    Public Property Lights() As Integer
        Get
            Return _Lights
        End Get
        Set(ByVal value As Integer)
            ' Anything above 7 falls back to 1, so 10 is stored as 1, while 0 to 7 and negative
            ' values are kept as given.
            If value > &H7 Then
                value = 1
            End If
            _Lights = value
        End Set
    End Property
    Dim _Lights As Integer

    Public Property BlinkRate() As Integer
        Get
            Return _BlinkRate
        End Get
        Set(ByVal value As Integer)
            _BlinkRate = value
        End Set
    End Property
    Dim _BlinkRate As Integer

    Public Property BlinkState() As Boolean
        Get
            Return _BlinkState
        End Get
        Set(ByVal value As Boolean)
            _BlinkState = value
        End Set
    End Property
    Dim _BlinkState As Boolean

    Sub New(ByVal Name As String, ByVal Address As Integer)
        Me.Address = Address
        Me.Name = Name
    End Sub

    Public Overrides Sub BeginReadConfig()
        _worker = New System.ComponentModel.BackgroundWorker()
        AddHandler _worker.DoWork, AddressOf ReadConfigWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf ReadConfigCompleted
        _worker.RunWorkerAsync()
    End Sub

    Private Sub ReadConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ReadConfig()
    End Sub
    Private Sub ReadConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim res As New AsyncResult()
        ' An exception thrown by ReadConfig on the worker thread arrives here as e.Error instead
        ' of propagating to the caller.
        res.IsError = Not e.Error Is Nothing
        res.Err = e.Error
        RaiseEvent ReadConfigDone(res)
    End Sub

    Public Sub ReadConfig()
        ReadName()

        'Stop Lights Status
        Dim value As Object = 0
        Dim res As CommandResult = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":S", True)
        ' Each reply overwrites the attached flag, so after ReadConfig it reflects only the last
        ' command's connection state.
        _IsAttached = res.IsConnected
        If Not res.IsError Then
            value = res.Data
        End If
        ' The &H prefix makes the string convert as hex, so a reply of "0A" becomes 10, which the
        ' setter then turns into 1; a failed command leaves 0.
        Lights = "&H" & value


        ' Blink Rate
        Dim rateValue As Object = 0
        res = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":B", True)
        _IsAttached = res.IsConnected
        If Not res.IsError Then
            rateValue = res.Data
        End If
        ' This uses the same hex conversion, but BlinkRate has no range check.
        BlinkRate = "&H" & rateValue



        ' Blink State
        value = 0
        res = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":T", True)
        _IsAttached = res.IsConnected
        If Not res.IsError Then
            value = res.Data
        End If
        ' An error reply leaves value at 0, so a failed read shows as not blinking.
        If value = 0 Then
            BlinkState = False
        Else
            BlinkState = True
        End If
    End Sub


    Public Overrides Sub BeginWriteConfig()
        _worker = New System.ComponentModel.BackgroundWorker()
        AddHandler _worker.DoWork, AddressOf WriteConfigWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf WriteConfigCompleted
        _worker.RunWorkerAsync()
    End Sub
    Private Sub WriteConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        WriteConfig()
    End Sub
    Private Sub WriteConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim res As New AsyncResult()
        res.IsError = Not e.Error Is Nothing
        res.Err = e.Error
        ' Any exception from a failed write step is handed to listeners here.
        RaiseEvent WriteConfigDone(res)
    End Sub

    ''' <summary>
    ''' The steps run in this order, and the first one that throws stops the rest, so later values
    ''' are never sent.
    ''' </summary>
    Public Sub WriteConfig()
        WriteName()
        WriteLights()
        WriteBlinkRate()
        WriteBlinkState()
    End Sub

    ' lighting

    Public Sub WriteLights()
        ' The value goes out as two hex digits, so Lights 5 at address 10 sends set:0A:S:05.
        Dim Val As String = Lights.ToString("X2")
        Dim res As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":S:" & Val, True)
        _IsAttached = res.IsConnected
        If res.IsError Then
            Throw New Exception("Error setting stop lights." & vbNewLine & res.Message)
        End If
    End Sub
    Public Sub WriteBlinkRate()
        Dim Val As String = BlinkRate.ToString("X2")
        Dim res As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":B:" & Val, True)
        _IsAttached = res.IsConnected
        If res.IsError Then
            Throw New Exception("Error setting blink rate." & vbNewLine & res.Message)
        End If
    End Sub
    Public Sub WriteBlinkState()
        ' Blink state is only ever sent as 00 or 01.
        Dim Val As String = "00"
        If BlinkState Then
            Val = "01"
        End If
        Dim res As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":T:" & Val, True)
        _IsAttached = res.IsConnected
        If res.IsError Then
            Throw New Exception("Error setting blink state." & vbNewLine & res.Message)
        End If
    End Sub

End Class
End Namespace
