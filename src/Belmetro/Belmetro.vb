' Talks to addressed devices on a serial bus by sending text commands and collecting replies that
' end in ">". Each command goes through SerialConnection.SendCommand, which opens the port, writes
' the command, gathers the reply and hands it to ParseCommandResult. It holds a lock shared by all
' instances, so calls run one at a time. Slaves belong to a Controller through SlaveCollection,
' and the Slave.Controller setter and the collection's overrides keep both sides of that link in
' step. PriceDisplay and Scoreboard read and write their settings as two-digit hex values with
' "get:" and "set:" commands built from the slave's address, either directly or on a
' BackgroundWorker that reports through ReadConfigDone and WriteConfigDone.
Imports System.IO.Ports
Namespace Belmetro
<Serializable()> _
<System.Xml.Serialization.XmlInclude(GetType(SerialConnection))> _
Public Class SerialConnection
    Inherits Connection
    ''' <summary>
    ''' Shared by every SerialConnection, and it refers to an open port only while SendCommand is
    ''' running. SendCommand holds _Lock meanwhile, so one command at a time uses it.
    ''' </summary>
    Shared _SerialPort As SerialPort
    ''' <summary>
    ''' Shared like _SerialPort, so every instance locks the same object and no two commands touch
    ''' the port field at once.
    ''' </summary>
    Private Shared ReadOnly _Lock As New Object
    ''' <summary>
    ''' Port name passed to OpenSerialPort on every command; it stays Nothing after the
    ''' parameterless constructor until assigned.
    ''' </summary>
    Public COMPort As String
    Public BaudRate As Integer
    Public DataBits As Integer
    Public Parity As Integer

    ''' <summary>
    ''' Sends one command and returns the parsed reply. Open, write, read and parse all run inside
    ''' the Try. Any exception there becomes a result with IsError True, IsConnected False and the
    ''' exception text as Message, so callers check flags rather than catch.
    ''' </summary>
    Public Overrides Function SendCommand(Command As String, Optional ByVal Retry As Boolean = True) As CommandResult
        Dim result As New CommandResult

        Dim MoreData As Boolean
        Dim rVal As String = ""

        Dim i As Integer
        SyncLock _Lock
        Try
            ' A new port is opened for each command and closed in Finally, so nothing stays open
            ' between commands.
            _SerialPort = My.Computer.Ports.OpenSerialPort(COMPort, "9600", System.IO.Ports.Parity.None, 8)
            'Send the command
            _SerialPort.Write(Command & vbCr)
            'Serial data is rerun as individual charicters.
            MoreData = True
            'The time out normaly happends after the last > has been sent
            rVal = _SerialPort.ReadExisting
            ' Each pass waits 50 ms, then takes whatever has arrived. The loop ends once a ">" is in
            ' the buffer, or after 21 passes (about a second) with no ">". If nothing arrived at all,
            ' "<Timeout>" is handed to the parser instead of an empty string.
            While MoreData
                Try
                    System.Threading.Thread.Sleep(50)
                    ' ReadExisting hands back only what is already buffered, possibly an empty
                    ' string, so the 50 ms sleep sets the pace of the loop.
                    Dim c As String = _SerialPort.ReadExisting()
                    rVal &= c
                    i += 1
                    'Check for the > character
                    If InStr(rVal, ">") > 0 Then
                        ' The ">" may arrive in the middle of a chunk; anything after it in that
                        ' chunk stays in rVal and reaches the parser too.
                        MoreData = False
                    ElseIf i > 20 Then
                        'This is a fail safe
                        MoreData = False
                        If rVal = "" Then rVal = "<Timeout>"
                    End If
                Catch ex As System.TimeoutException
                    'We where not able to read another chatacter, so there is nothing else coming, we
                    'will assume that the command has completed
                End Try
            End While

            ' The parser sees the whole accumulated text. A non-empty reply that never held ">"
            ' within 21 passes is parsed as it stands.
            result = ParseCommandResult(rVal)
        Catch ex As Exception
            ' Reached for failures before or during parsing; the loop's own TimeoutException
            ' handler never gets here.
            result.Message = ex.Message
            result.IsConnected = False
            result.IsError = True
        Finally
            ' Closed on every path, so a failed write or read leaves the port free for the next open.
            If _SerialPort IsNot Nothing Then _SerialPort.Close()
        End Try
        End SyncLock
        ' Returned outside the lock; result is local to this call.
        Return result
    End Function

    ''' <summary>
    ''' Only the port name is taken here; the other settings keep their defaults.
    ''' </summary>
    Public Sub New(COMPort As String)
        MyBase.New()
        Me.COMPort = COMPort
    End Sub

    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to rebuild the object from XML.
    ''' </summary>
    Public Sub New()
    End Sub
End Class

''' <summary>
''' Outcome of a background read or write. The completion handlers set IsError True exactly when Err
''' holds the worker's exception.
''' </summary>
Public Class AsyncResult
    Public IsError As Boolean
    Public Err As Exception
End Class

#Region "Slaves"
''' <summary>
''' Keeps each contained slave's Controller pointing at the owner passed to the constructor. These
''' overrides and the Slave.Controller setter call into each other: the setter adds or removes the
''' slave from its controller's Slaves, and these overrides set the slave's Controller. Each side
''' checks for the state already reached, which stops the calls from looping.
''' </summary>
<Serializable()> _
Public Class SlaveCollection
    Inherits System.Collections.ObjectModel.Collection(Of Slave)
    ''' <summary>
    ''' Owner given to every slave added. It is Nothing after the parameterless constructor, and
    ''' then adding a slave clears its Controller.
    ''' </summary>
    Dim Controller As Controller

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal parent As Controller)
        MyBase.new()
        Controller = parent
    End Sub

    ''' <summary>
    ''' The slave is inserted first, so when the setter checks Contains on the new controller's
    ''' Slaves (this list, when it is that controller's collection) it finds it and does not add it
    ''' again. The setter also takes the slave out of the list of any controller it had before.
    ''' </summary>
    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Slave)
        MyBase.InsertItem(index, item)
        item.Controller = Me.Controller
    End Sub

    ''' <summary>
    ''' Swaps the slave at one index: the new item takes the collection's owner and the old one
    ''' loses its Controller.
    ''' </summary>
    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As Slave)
        ' The old item is let go once it is out of the list, since its Controller setter would
        ' otherwise remove it first and shift the index.
        Dim OldItem As Slave = Me.Items(index)
        MyBase.SetItem(index, item)
        OldItem.Controller = Nothing
        item.Controller = Me.Controller
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first slave whose Address matches, or Nothing when none does.
    ''' With duplicate addresses, later ones are never found.
    ''' </summary>
    Public Function GetItem(ByVal SlaveAddress As Integer) As Slave
        Dim rVal As Slave = Nothing
        For Each s As Slave In Me.Items
            If s.Address = SlaveAddress Then
                rVal = s
                Exit For
            End If
        Next
        Return rVal
    End Function

    ''' <summary>
    ''' The slave leaves the list before its Controller is cleared, so the setter's Remove call
    ''' finds nothing left to remove.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        Dim s As Slave = Me.Items(index)
        MyBase.RemoveItem(index)
        s.Controller = Nothing
    End Sub

    Protected Overrides Sub ClearItems()
        Dim s As Slave
        ' A copy, because each Controller setter removes its slave from this list.
        For Each s In Me.Items.ToArray()
            s.Controller = Nothing
        Next
        MyBase.ClearItems()
    End Sub
End Class


''' <summary>
''' Base for a device on the bus, identified by Address, which each command carries as two hex
''' digits. For example, Address 10 is sent as "0A" in "get:0A:N". Subclasses supply the
''' asynchronous read and write.
''' </summary>
<Serializable()> _
Public MustInherit Class Slave
    'Variables
    Public Address As Short
    Private _Name As String = ""

    ''' <summary>
    ''' Set when the Name setter receives a different value and cleared by ReadName; WriteName sends
    ''' the name only while it is True.
    ''' </summary>
    Private _bNameWriteNeeded As Boolean = False

    'This variable is returned from commands to indacate if the device is attached to the bus.
    Friend _IsAttached As Boolean = False

    Public Event ReadConfigDone(ByVal Result As AsyncResult)
    Public Event WriteConfigDone(ByVal Result As AsyncResult)

    <NonSerialized()> _
    Private _IsConnected As ConnectedState = ConnectedState.Unchecked

    Public Overridable ReadOnly Property DisplayName
        Get
            ' Address is appended after a literal "00", so Name "Lobby" with Address 5 shows
            ' "Lobby (005)", and Address 12 shows "Lobby (0012)".
            Return _Name & " (00" & Address & ")"
        End Get
    End Property

    Public MustOverride Sub BeginReadConfig()
    Public MustOverride Sub BeginWriteConfig()

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            ' Assigning the name it already has leaves the flag as it is, so an unchanged name
            ' causes no write.
            If value <> _Name Then
                _bNameWriteNeeded = True
            End If
            _Name = value
        End Set
    End Property

    Private _Controller As Controller
    Public Property Controller() As Controller
        Get
            Return _Controller
        End Get
        Set(ByVal value As Controller)
            ' Runs only on a real change. It leaves the old controller's list first, then joins
            ' the new one, so a slave is in at most one controller's list through this setter.
            If _Controller IsNot value Then
                If _Controller IsNot Nothing Then
                    _Controller.Slaves.Remove(Me)
                End If
                _Controller = value
                ' Contains skips the add when SlaveCollection.InsertItem already placed the slave
                ' before setting this property.
                If value IsNot Nothing AndAlso Not value.Slaves.Contains(Me) Then
                    _Controller.Slaves.Add(Me)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Without the argument it returns the last stored flag, which starts False and is updated by
    ''' reads and writes. With True it sends "ver:" plus the address and stores whether that reply
    ''' reported a connection.
    ''' </summary>
    Public ReadOnly Property IsAttached(Optional ByVal ForceQueryOfDevice As Boolean = False) As Boolean
        Get
            If ForceQueryOfDevice Then
                'Force a version check
                Dim cRes = Controller.Connection.SendCommand("ver:" & Address.ToString("X2"))
                _IsAttached = cRes.IsConnected
            End If
            Return _IsAttached
        End Get
    End Property

    Public Function SetAddress(ByVal value As Short) As Boolean
        Dim rVal As Boolean = False
        ' Uses the stored flag, not a fresh query, so a slave not yet marked attached returns
        ' False without sending anything.
        If Me.IsAttached Then
            'Set the address
            Dim sValue As String = value.ToString("X2")
            ' The command goes to the current address and carries the new one, e.g. moving from 1
            ' to 10 sends "set:01:A:0A".
            Dim cRes As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":A:" & sValue)
            If cRes.IsError Then
                Throw New Exception("Error setting device address." & vbCrLf & cRes.Message)
            Else
                ' Address changes only after the device accepts, so later commands go to the new
                ' address.
                Address = value
                rVal = True
            End If
        End If
        Return rVal
    End Function

    Private Enum ConnectedState
        Unchecked = 0
        Connected = 1
        NotConnected = 2
    End Enum

    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Reads the name with "get:XX:N". On success it stores the name and clears the write flag, so
    ''' a WriteName right after sends nothing; on error it throws and leaves Name unchanged.
    ''' </summary>
    Public Sub ReadName()
        Dim sName As String = ""
        Dim cRes As CommandResult = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":N")
        If Not cRes.IsError Then
            sName = cRes.Message
            _Name = sName
        Else
            Throw New Exception("Unable to retreive device name for device at address: " & Address.ToString("X2"))
        End If
        _Name = sName
        _bNameWriteNeeded = False
    End Sub

    <DebuggerNonUserCode()> _
    Public Sub WriteName()
        ' Sends "set:XX:N:" plus the name only if the name changed through the setter since
        ' construction or the last ReadName.
        If _bNameWriteNeeded Then
            Dim cRes = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":N:" & _Name)
            If cRes.IsError Then
                Throw New Exception("Error setting device name for device at address: " & Address.ToString("X2") & vbCrLf & cRes.Message)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Values match the wire codes Scoreboard uses for direction: "00" is Down and "01" is Up.
    ''' </summary>
    Public Enum CountDirectionOption
        [Down] = 0
        [Up] = 1
    End Enum

End Class


''' <summary>
''' Device holding four digits and a decimal position, each sent as one two-digit hex register ("o",
''' "t", "n", "s", "d").
''' </summary>
Public Class PriceDisplay
    Inherits Slave

    Dim _worker As System.ComponentModel.BackgroundWorker

    Public Event ReadConfigDone(ByVal Result As AsyncResult)
    Public Event WriteConfigDone(ByVal Result As AsyncResult)

    ''' <summary>
    ''' Builds a new worker on each call, so the handlers are attached once per worker and each run
    ''' reports through its own completion.
    ''' </summary>
    Public Overrides Sub BeginReadConfig()
        ' Instantiate BackgroundWorker.
        _worker = New System.ComponentModel.BackgroundWorker

        'Specify handler methods for the DoWork and RunWorkerComleted events.
        AddHandler _worker.DoWork, AddressOf ReadConfigWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf ReadConfigCompleted

        ' Call RunWorkerAsync. This will result in the DoWork event handler being called on a separate thread.
        _worker.RunWorkerAsync()
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub ReadConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ReadConfig()
    End Sub

    ''' <summary>
    ''' Runs when the worker finishes and raises the ReadConfigDone declared in this class, carrying
    ''' any exception thrown by ReadConfig.
    ''' </summary>
    Private Sub ReadConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim cResults As New AsyncResult
        cResults.IsError = e.Error IsNot Nothing
        cResults.Err = e.Error
        RaiseEvent ReadConfigDone(cResults)
    End Sub

    ''' <summary>
    ''' Reads the name first, then digits 1 to 4 and the decimal location in that order. The first
    ''' failed reply throws, and the fields after it keep their previous values.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Public Sub ReadConfig()
        Dim ReadResult As Object
        Dim cRes As CommandResult

        'Read the name first
        Try
            ReadName()
        Catch ex As Exception
            Throw ex
        End Try

        'Read the Digit
        ReadResult = 0
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":o")
        ' The connection flag is stored from every reply, even one that is about to cause a throw.
        _IsAttached = cRes.IsConnected
        If Not cRes.IsError Then
            ' Data is hex text; prefixing "&H" lets VB's conversion to Integer read it as hex,
            ' e.g. "1A" becomes 26.
            ReadResult = cRes.Data
        Else
            Throw New Exception("Unable to read Digit 1 from the device.")
        End If
        'Convert Hex value to decimal
        Digit1 = "&H" & ReadResult

        'Read the Digit
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":t")
        _IsAttached = cRes.IsConnected
        If Not cRes.IsError Then
            ReadResult = cRes.Data
        Else
            Throw New Exception("Unable to read Digit 2 from the device.")
        End If
        'Convert Hex value to decimal
        Digit2 = "&H" & ReadResult

        'Read the Digit
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":n")
        _IsAttached = cRes.IsConnected
        If Not cRes.IsError Then
            ReadResult = cRes.Data
        Else
            Throw New Exception("Unable to read Digit 3 from the device.")
        End If
        'Convert Hex value to decimal
        Digit3 = "&H" & ReadResult

        'Read the Digit
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":s")
        _IsAttached = cRes.IsConnected
        If Not cRes.IsError Then
            ReadResult = cRes.Data
        Else
            Throw New Exception("Unable to read Digit 4 from the device.")
        End If
        'Convert Hex value to decimal
        Digit4 = "&H" & ReadResult

        'Read the Decimal Location
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":d")
        _IsAttached = cRes.IsConnected
        If Not cRes.IsError Then
            ReadResult = cRes.Data
        Else
            Throw New Exception("Unable to read decimal location from the device.")
        End If
        'Convert Hex value to decimal
        DecimalLocation = "&H" & ReadResult
    End Sub

    ''' <summary>
    ''' Same pattern as BeginReadConfig, with WriteConfig as the work and WriteConfigDone as the
    ''' report.
    ''' </summary>
    Public Overrides Sub BeginWriteConfig()
        ' Instantiate BackgroundWorker.
        _worker = New System.ComponentModel.BackgroundWorker

        'Specify handler methods for the DoWork and RunWorkerComleted events.
        AddHandler _worker.DoWork, AddressOf WriteConfigWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf WriteConfigCompleted

        ' Call RunWorkerAsync. This will result in the DoWork event handler being called on a separate thread.
        _worker.RunWorkerAsync()
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub WriteConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        WriteConfig()
    End Sub

    Private Sub WriteConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim cResults As New AsyncResult
        cResults.IsError = e.Error IsNot Nothing
        cResults.Err = e.Error
        RaiseEvent WriteConfigDone(cResults)
    End Sub

    <DebuggerNonUserCode()> _
    Public Sub WriteConfig()
        ' Writes the name (only if changed), then each digit and the decimal location. The first
        ' failure throws and nothing after it is sent.
        WriteName()

        WriteDigit1()
        WriteDigit2()
        WriteDigit3()
        WriteDigit4()
        WriteDecimalLocation()
    End Sub

    <DebuggerNonUserCode()> _
    Public Sub WriteDigit1()
        ' Formats as at least two uppercase hex digits, e.g. 26 becomes "1A" and 5 becomes "05".
        Dim sRes As String = Digit1.ToString("X2")
        Dim cRes As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":o:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then Throw New Exception("Error setting digit 1." & vbCrLf & cRes.Message)
    End Sub

    <DebuggerNonUserCode()> _
    Public Sub WriteDigit2()
        Dim sRes As String = Digit2.ToString("X2")
        Dim cRes As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":t:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then Throw New Exception("Error setting digit 2." & vbCrLf & cRes.Message)
    End Sub

    <DebuggerNonUserCode()> _
    Public Sub WriteDigit3()
        Dim sRes As String = Digit3.ToString("X2")
        Dim cRes As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":n:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then Throw New Exception("Error setting digit 3." & vbCrLf & cRes.Message)
    End Sub

    <DebuggerNonUserCode()> _
    Public Sub WriteDigit4()
        Dim sRes As String = Digit4.ToString("X2")
        Dim cRes As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":s:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then Throw New Exception("Error setting digit 4." & vbCrLf & cRes.Message)
    End Sub

    <DebuggerNonUserCode()> _
    Public Sub WriteDecimalLocation()
        Dim sRes As String = DecimalLocation.ToString("X2")
        Dim cRes As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":d:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then Throw New Exception("Error setting digit decimal location." & vbCrLf & cRes.Message)
    End Sub

    ''' <summary>
    ''' Setting Name through its property marks a non-empty name for writing, so the first
    ''' WriteConfig also sends it.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal Address As Integer)
        Me.Address = Address
        Me.Name = Name

    End Sub

    Private _Digit1 As Integer
    Public Property Digit1() As Integer
        Get
            Return _Digit1
        End Get
        Set(ByVal value As Integer)
            _Digit1 = value
        End Set
    End Property

    Private _Digit2 As Integer
    Public Property Digit2() As Integer
        Get
            Return _Digit2
        End Get
        Set(ByVal value As Integer)
            _Digit2 = value
        End Set
    End Property

    Private _Digit3 As Integer
    Public Property Digit3() As Integer
        Get
            Return _Digit3
        End Get
        Set(ByVal value As Integer)
            _Digit3 = value
        End Set
    End Property

    Private _Digit4 As Integer
    Public Property Digit4() As Integer
        Get
            Return _Digit4
        End Get
        Set(ByVal value As Integer)
            _Digit4 = value
        End Set
    End Property

    Private _DecimalLocation As Integer
    Public Property DecimalLocation() As Integer
        Get
            Return _DecimalLocation
        End Get
        Set(ByVal value As Integer)
            _DecimalLocation = value
        End Set
    End Property

End Class
''' <summary>
''' Device with a 16-bit count split over two registers plus hours, minutes, day counters, count
''' direction and an optional decimal location.
''' </summary>
Public Class Scoreboard
    Inherits Slave

    Dim _worker As System.ComponentModel.BackgroundWorker

    Public Event ReadConfigDone(ByVal Result As AsyncResult)
    Public Event WriteConfigDone(ByVal Result As AsyncResult)

    Public Overrides Sub BeginReadConfig()
        ' Instantiate BackgroundWorker.
        _worker = New System.ComponentModel.BackgroundWorker

        'Specify handler methods for the DoWork and RunWorkerComleted events.
        AddHandler _worker.DoWork, AddressOf ReadConfigWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf ReadConfigCompleted

        ' Call RunWorkerAsync. This will result in the DoWork event handler being called on a separate thread.
        _worker.RunWorkerAsync()
    End Sub

    Private Sub ReadConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ReadConfig()
    End Sub

    Private Sub ReadConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim cResults As New AsyncResult
        cResults.IsError = e.Error IsNot Nothing
        cResults.Err = e.Error
        RaiseEvent ReadConfigDone(cResults)
    End Sub

    ''' <summary>
    ''' Checks the version, then reads count, hours, minutes, days, direction and decimal location,
    ''' then the name. Count, hours and minutes fall back to zero on a failed read; days, current
    ''' day and direction throw.
    ''' </summary>
    Public Overridable Sub ReadConfig()
        Dim ReadResult As Object
        Dim cRes As CommandResult

        'Force a version check
        cRes = Controller.Connection.SendCommand("ver:" & Address.ToString("X2"))
        ' This is the only attachment update in the read; the later replies do not change the
        ' flag.
        _IsAttached = cRes.IsConnected

        ' Defaults used when a count byte cannot be read, so a failed read there gives a count of
        ' zero.
        Dim ss As String = "00"
        Dim ls As String = "00"


        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":1")
        If Not cRes.IsError Then
            ls = cRes.Data
        End If

        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":2")
        If Not cRes.IsError Then
            ss = cRes.Data
        End If

        ' Register 2 holds the high byte and register 1 the low byte, e.g. ss "12" and ls "34"
        ' make "&H1234", which is 4660.
        Count = CInt("&H" & ss & ls)

        'Read the Hours Setting
        ReadResult = 0
        ' On error ReadResult stays 0, so "&H0" sets Hours to 0; Minutes below works the same way.
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":H")
        If Not cRes.IsError Then
            ReadResult = cRes.Data
        End If


        Hours = "&H" & ReadResult

        'Read the Minutes Setting
        ReadResult = 0
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":M")
        If Not cRes.IsError Then
            ReadResult = cRes.Data
        End If

        Minutes = "&H" & ReadResult

        'Read the days to count setting
        ReadResult = 0
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":D")
        If Not cRes.IsError Then
            ReadResult = cRes.Data
        Else
            Throw New Exception("Error reading current day setting from device.")
        End If

        DaysToCount = "&H" & ReadResult

        'Read the current day setting
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":C")
        If Not cRes.IsError Then
            ReadResult = cRes.Data
        Else
            Throw New Exception("Error reading current day setting from device.")
        End If

        CurrentDay = "&H" & ReadResult

        'Read the count direction setting
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":I")
        If Not cRes.IsError Then
            ' Only "00" counts down; "01" or any other reply is taken as Up.
            Select Case cRes.Data
                Case "00"
                    ReadResult = CountDirectionOption.Down
                Case "01"
                    ReadResult = CountDirectionOption.Up
                Case Else
                    ReadResult = CountDirectionOption.Up
            End Select
        Else
            Throw New Exception("Error reading Count Direction from device.")
        End If

        CountDirection = ReadResult

        'Read the Decimal Location
        cRes = Controller.Connection.SendCommand("get:" & Address.ToString("X2") & ":d")
        ' Whether ":d" answers decides the decimal support flag, and WriteConfig sends the decimal
        ' location only when it is set.
        If Not cRes.IsError Then
            ReadResult = cRes.Data
            _IsDecimalCapable = True
        Else
            _IsDecimalCapable = False
        End If

        'Convert Hex value to decimal
        DecimalLocation = "&H" & ReadResult

        ' Read last, so a failure here throws after every other field has already been updated.
        ReadName()
    End Sub

    ''' <summary>
    ''' Writes count, hours, minutes, days to count, current day, decimal location (only when
    ''' supported), direction and finally the name. The first failure throws and the writes after it
    ''' are not sent.
    ''' </summary>
    Public Overridable Sub WriteConfig()
        ' Four hex digits split into bytes, e.g. Count 4660 gives "1234": "34" goes to register 1
        ' and "12" to register 2, the reverse of how ReadConfig joins them.
        Dim sRes As String = Count.ToString("X4")
        Dim sHi As String = sRes.Substring(0, 2)
        Dim sLo As String = sRes.Substring(2, 2)
        Dim IsError As Boolean = False
        Dim cRes As CommandResult = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":1:" & sLo)
        _IsAttached = cRes.IsConnected
        If Not cRes.IsError Then
            cRes = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":2:" & sHi)
            If cRes.IsError Then
                IsError = True
            End If
        Else
            IsError = True
        End If
        ' If the low byte fails, the high byte is never sent; the message comes from whichever
        ' reply failed.
        If IsError Then
            Throw New Exception("Error setting count." & vbCrLf & cRes.Message)
        End If

        sRes = Hours.ToString("X2")
        cRes = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":H:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then
            Throw New Exception("Error setting hours." & vbCrLf & cRes.Message)
        End If

        sRes = Minutes.ToString("X2")
        cRes = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":M:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then
            Throw New Exception("Error setting minutes." & vbCrLf & cRes.Message)
        End If

        sRes = DaysToCount.ToString("X2")
        cRes = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":D:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then
            Throw New Exception("Error setting days to count." & vbCrLf & cRes.Message)
        End If

        sRes = CurrentDay.ToString("X2")
        cRes = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":C:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then
            Throw New Exception("Error setting current day." & vbCrLf & cRes.Message)
        End If

        ' Stays False until a ReadConfig whose ":d" read succeeds, so a scoreboard never read
        ' skips this register.
        If IsDecimalCapable = True Then
            sRes = DecimalLocation.ToString("X2")
            cRes = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":d:" & sRes)
            _IsAttached = cRes.IsConnected
            If cRes.IsError Then
                Throw New Exception("Error setting decimal location." & vbCrLf & cRes.Message)
            End If
        End If

        ' Mirrors the read mapping: Down sends "00" and anything else sends "01".
        Select Case CountDirection
            Case CountDirectionOption.Down
                sRes = "00"
            Case CountDirectionOption.Up
                sRes = "01"
            Case Else
                sRes = "01"
        End Select
        cRes = Controller.Connection.SendCommand("set:" & Address.ToString("X2") & ":I:" & sRes)
        _IsAttached = cRes.IsConnected
        If cRes.IsError Then
            Throw New Exception("Error setting count direction." & vbCrLf & cRes.Message)
        End If

        ' Sent last, and only if the name changed since construction or the last ReadName.
        WriteName()
    End Sub

    ''' <summary>
    ''' Same pattern as BeginReadConfig, with WriteConfig as the work and WriteConfigDone as the
    ''' report.
    ''' </summary>
    Public Overrides Sub BeginWriteConfig()
        ' Instantiate BackgroundWorker.
        _worker = New System.ComponentModel.BackgroundWorker

        'Specify handler methods for the DoWork and RunWorkerComleted events.
        AddHandler _worker.DoWork, AddressOf WriteConfigWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf WriteConfigCompleted

        ' Call RunWorkerAsync. This will result in the DoWork event handler being called on a separate thread.
        _worker.RunWorkerAsync()
    End Sub

    Private Sub WriteConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        WriteConfig()
    End Sub

    Private Sub WriteConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim cResults As New AsyncResult
        cResults.IsError = e.Error IsNot Nothing
        cResults.Err = e.Error
        RaiseEvent WriteConfigDone(cResults)
    End Sub

    Public Sub New(ByVal Name As String, ByVal Address As Integer)
        Me.Address = Address
        Me.Name = Name

    End Sub

    ''' <summary>
    ''' Written as four hex digits over two byte registers, so it round-trips for values from 0 to
    ''' 65535.
    ''' </summary>
    Public Overridable Property Count() As Long
    Public Overrides ReadOnly Property DisplayName()
        Get
            ' Adds the count after the address, e.g. Name "Gate", Address 3 and Count 120 show
            ' "Gate (003) 120".
            Return Me.Name & " (00" & Me.Address & ") " & Me.Count
        End Get
    End Property
    Public Property Hours() As Integer
    Public Property Minutes() As Integer
    Public Property DaysToCount() As Integer
    Public Property CurrentDay() As Integer
    Public Property DecimalLocation() As Integer

    ''' <summary>
    ''' Set only by ReadConfig from whether the ":d" read succeeded.
    ''' </summary>
    Private _IsDecimalCapable As Boolean

    Public ReadOnly Property IsDecimalCapable() As Integer
        Get
            IsDecimalCapable = _IsDecimalCapable
        End Get
    End Property

    Public Property CountDirection() As CountDirectionOption

End Class
#End Region
End Namespace
