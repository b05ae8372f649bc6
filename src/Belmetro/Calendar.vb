' Reads and writes a device's seconds, minutes, hours, day, month, year and display type over the
' controller's connection. It sends one get or set command per field. ReadConfig and WriteConfig
' do the blocking work. BeginReadConfig and BeginWriteConfig run them on a BackgroundWorker and
' report through ReadConfigDone and WriteConfigDone, with any exception carried in the
' AsyncResult. The fields are shared by both directions: ReadConfig fills them by parsing
' two-digit hex replies, and WriteConfig sends them back as two-digit hex, so a value read as "2C"
' is written back as "2C".
Namespace Belmetro
Public Class Calendar
    Inherits Slave

    ' Private members
    Private _worker As System.ComponentModel.BackgroundWorker

    ' Events
    Public Event ReadConfigDone(ByVal Result As AsyncResult)
    ''' <summary>
    ''' Both events are raised from the RunWorkerCompleted handlers, after the blocking call has
    ''' returned or thrown.
    ''' </summary>
    Public Event WriteConfigDone(ByVal Result As AsyncResult)

    ' Properties
    Private _Seconds As Integer
    Private _Minutes As Integer
    Private _Hours As Integer
    Private _Day As Integer
    Private _Month As Integer
    Private _Year As Integer

    Private _Type As Integer

    ''' <summary>
    ''' What the display shows, the value of Type (variable code l).
    ''' </summary>
    Public Enum DisplayType
        ClockOnly = 1
        CalendarOnly = 2
        Alternate = 3
    End Enum

    Public Property Seconds() As Integer
        Get
            Return _Seconds
        End Get
        Set(ByVal Value As Integer)
            _Seconds = Value
        End Set
    End Property

    Public Property Minutes() As Integer
        Get
            Return _Minutes
        End Get
        Set(ByVal Value As Integer)
            _Minutes = Value
        End Set
    End Property

    Public Property Hours() As Integer
        Get
            Return _Hours
        End Get
        Set(ByVal Value As Integer)
            _Hours = Value
        End Set
    End Property

    Public Property Day() As Integer
        Get
            Return _Day
        End Get
        Set(ByVal Value As Integer)
            _Day = Value
        End Set
    End Property

    Public Property Month() As Integer
        Get
            Return _Month
        End Get
        Set(ByVal Value As Integer)
            _Month = Value
        End Set
    End Property

    Public Property Year() As Integer
        Get
            Return _Year
        End Get
        Set(ByVal Value As Integer)
            _Year = Value
        End Set
    End Property

    Public Property Type() As Integer
        Get
            Return _Type
        End Get
        Set(ByVal Value As Integer)
            ' Values above 7 are stored as 1, so a reply of "09" leaves Type at 1; 0 and negative
            ' values pass unchanged.
            If Value > 7 Then
                Value = 1
            End If
            _Type = Value
        End Set
    End Property

    ''' <summary>
    ''' Only sets Address and Name; the field values stay 0 until ReadConfig runs or callers assign
    ''' them.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal Address As Integer)

        Me.Address = Address
        Me.Name = Name

    End Sub

    ''' <summary>
    ''' Each call replaces _worker with a fresh BackgroundWorker, so handlers are attached once per
    ''' worker. BackgroundWorker catches any exception ReadConfig throws on the worker thread and
    ''' hands it to ReadConfigCompleted in e.Error.
    ''' </summary>
    Public Overrides Sub BeginReadConfig()

        _worker = New System.ComponentModel.BackgroundWorker
        AddHandler _worker.DoWork, AddressOf ReadConfigWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf ReadConfigCompleted
        _worker.RunWorkerAsync()

    End Sub

    Private Sub ReadConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        ReadConfig()

    End Sub

    Private Sub ReadConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim r As New AsyncResult
        ' A failed read throws inside ReadConfig, so IsError here reports it.
        r.IsError = Not e.Error Is Nothing
        r.Err = e.Error
        RaiseEvent ReadConfigDone(r)

    End Sub

    ''' <summary>
    ''' Reads each field with a get command, and throws at the first whose command fails, so that
    ''' no field is left at 0 for WriteConfig to send back.
    ''' </summary>
    Public Sub ReadConfig()
        Dim r As ValtaLin.Belmetro.CommandResult
        Dim dayValue, hoursValue, minutesValue, monthValue, secondsValue, typeValue, yearValue As Object


        ' ReadName runs before any field is requested, so if it throws, no field is read.
        ReadName()

        ' These zeros are only placeholders: each is replaced by reply data, or the method throws
        ' before that field is assigned.
        secondsValue = 0
        minutesValue = 0
        hoursValue = 0
        dayValue = 0
        monthValue = 0
        typeValue = 0
        yearValue = 0


        ' Address is formatted as two uppercase hex digits, so address 12 sends "get:0C:S". Data
        ' is the two characters ParseCommandResult cuts from the reply, so a parsed field lies
        ' between 0 ("00") and 255 ("FF"); data that is not hex makes the conversion throw.
        r = Controller.Connection.SendCommand("get:" & Me.Address.ToString("X2") & ":S")
        If Not r.IsError Then
            secondsValue = r.Data
        Else
            Throw New System.Exception("Error reading seconds from device.")
        End If

        ' Data holds two hex digits, and prefixing "&H" makes the string-to-Integer conversion
        ' read them as hex, so "2C" becomes 44.
        Seconds = "&H" & (secondsValue)

        hoursValue = 0

        r = Controller.Connection.SendCommand("get:" & Me.Address.ToString("X2") & ":H")
        If Not r.IsError Then
            hoursValue = r.Data
        Else
            Throw New System.Exception("Error reading hours from device.")
        End If

        ' Fields are assigned as each get succeeds, so a throw at a later field leaves the earlier
        ' ones updated and the rest holding their previous values.
        Hours = "&H" & (hoursValue)

        minutesValue = 0

        r = Controller.Connection.SendCommand("get:" & Me.Address.ToString("X2") & ":M")
        If Not r.IsError Then
            minutesValue = r.Data
        Else
            Throw New System.Exception("Error reading minutes from device.")
        End If

        Minutes = "&H" & (minutesValue)

        dayValue = 0

        ' Day, month and year use the variable codes 3, 4 and 5 rather than letters.
        r = Controller.Connection.SendCommand("get:" & Me.Address.ToString("X2") & ":3")
        If Not r.IsError Then
            dayValue = r.Data
        Else
            Throw New System.Exception("Error reading day from device.")
        End If

        Day = "&H" & (dayValue)

        monthValue = 0

        r = Controller.Connection.SendCommand("get:" & Me.Address.ToString("X2") & ":4")
        If Not r.IsError Then
            monthValue = r.Data
        Else
            Throw New System.Exception("Error reading month from device.")
        End If

        Month = "&H" & (monthValue)

        yearValue = 0

        r = Controller.Connection.SendCommand("get:" & Me.Address.ToString("X2") & ":5")
        If Not r.IsError Then
            yearValue = r.Data
        Else
            Throw New System.Exception("Error reading year from device.")
        End If

        Year = "&H" & (yearValue)

        typeValue = 0

        r = Controller.Connection.SendCommand("get:" & Me.Address.ToString("X2") & ":l")
        If Not r.IsError Then
            typeValue = r.Data
        Else
            Throw New System.Exception("Error reading type from device.")
        End If

        ' The converted value passes through the Type setter, so "0A" becomes 10 and is then
        ' stored as 1.
        Type = "&H" & (typeValue)


    End Sub

    ''' <summary>
    ''' As in BeginReadConfig, a new worker replaces _worker on each call, and WriteConfig
    ''' exceptions reach WriteConfigCompleted in e.Error.
    ''' </summary>
    Public Overrides Sub BeginWriteConfig()

        _worker = New System.ComponentModel.BackgroundWorker
        AddHandler _worker.DoWork, AddressOf WriteConfigWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf WriteConfigCompleted
        _worker.RunWorkerAsync()

    End Sub

    Private Sub WriteConfigWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        WriteConfig()

    End Sub

    Private Sub WriteConfigCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        Dim r As New AsyncResult
        r.IsError = Not e.Error Is Nothing
        r.Err = e.Error
        RaiseEvent WriteConfigDone(r)

    End Sub

    ''' <summary>
    ''' Sends the seven fields in a fixed order and then calls WriteName, throwing at the first
    ''' failed command, so later fields and the name are not written.
    ''' </summary>
    Public Overridable Sub WriteConfig()

        Dim r As ValtaLin.Belmetro.CommandResult
        Dim commandValue As String

        ' X2 gives at least two uppercase hex digits, the form ReadConfig parses: 44 becomes "2C",
        ' while a value above 255 yields three or more digits.
        commandValue = Seconds.ToString("X2")

        r = Controller.Connection.SendCommand("set:" & Me.Address.ToString("X2") & ":S:" & commandValue)
        ' _IsAttached is updated before the error check, so even a failed command records whether
        ' the device replied; a timeout sets it False.
        Me._IsAttached = r.IsConnected
        If r.IsError Then
            ' r.Message carries the reason from ParseCommandResult, such as "Device Timeout" or
            ' "NOT A VALID RESPONSE".
            Throw New System.Exception("Error setting seconds." & vbCrLf & r.Message)
        End If
        commandValue = Hours.ToString("X2")

        r = Controller.Connection.SendCommand("set:" & Me.Address.ToString("X2") & ":H:" & commandValue)
        Me._IsAttached = r.IsConnected
        If r.IsError Then
            Throw New System.Exception("Error setting hours." & vbCrLf & r.Message)
        End If

        commandValue = Minutes.ToString("X2")

        r = Controller.Connection.SendCommand("set:" & Me.Address.ToString("X2") & ":M:" & commandValue)
        Me._IsAttached = r.IsConnected
        If r.IsError Then
            Throw New System.Exception("Error setting minutes." & vbCrLf & r.Message)
        End If

        commandValue = Day.ToString("X2")

        r = Controller.Connection.SendCommand("set:" & Me.Address.ToString("X2") & ":3:" & commandValue)
        Me._IsAttached = r.IsConnected
        If r.IsError Then
            Throw New System.Exception("Error setting day." & vbCrLf & r.Message)
        End If

        commandValue = Month.ToString("X2")

        r = Controller.Connection.SendCommand("set:" & Me.Address.ToString("X2") & ":4:" & commandValue)
        Me._IsAttached = r.IsConnected
        If r.IsError Then
            Throw New System.Exception("Error setting month." & vbCrLf & r.Message)
        End If

        commandValue = Year.ToString("X2")

        r = Controller.Connection.SendCommand("set:" & Me.Address.ToString("X2") & ":5:" & commandValue)
        Me._IsAttached = r.IsConnected
        If r.IsError Then
            Throw New System.Exception("Error setting year." & vbCrLf & r.Message)
        End If

        commandValue = Type.ToString("X2")

        r = Controller.Connection.SendCommand("set:" & Me.Address.ToString("X2") & ":l:" & commandValue)
        Me._IsAttached = r.IsConnected
        If r.IsError Then
            Throw New System.Exception("Error setting type." & vbCrLf & r.Message)
        End If
        ' Reached only when all seven set commands succeeded.
        WriteName()

    End Sub


End Class
End Namespace
