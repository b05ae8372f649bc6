' Holds one controller reached through a Connection, plus the slaves found on it. QueryDevices
' drops slaves that no longer respond, then probes addresses 0 to 25 and builds a slave of the
' reported kind for each new address, reading its configuration at once. BeginQueryDevices runs
' this on a worker and raises QueryDevicesDone. Fields marked NonSerialized come back as defaults
' after deserialization, so the slave list starts empty and the name is read again on first use.
Namespace Belmetro
<Serializable()> _
Public Class Controller

    ' Private members
    Private _Name As String
    <NonSerialized()> Private _NameReadAttempted As Boolean = False
    <NonSerialized()> Private _slaves As SlaveCollection
    <NonSerialized()> Private _worker As System.ComponentModel.BackgroundWorker

    ' Public members
    Public Connection As Connection
    Public GUID As System.Guid

    ' Properties
    Public Property Name() As String
        Get
            ' The flag is set before the device read, so a failing read is tried only once and
            ' later gets return the stored _Name.
            If _NameReadAttempted Then
                Return _Name
            Else
                Try
                    _NameReadAttempted = True
                    Dim ControllerName As String = ReadControllerName()
                    _Name = ControllerName
                    Return ControllerName
                Catch ex As Exception
                    Return _Name
                End Try
            End If
        End Get
        Set(ByVal Value As String)
            _Name = Value
            ' A failed device write is ignored, so the local name stays set even when the device
            ' did not store it.
            Try
                WriteControllerName(Value)
            Catch ex As Exception

            End Try
        End Set
    End Property

    ' Events
    Public Delegate Sub QueryDevicesDoneDelegate(ByVal Controller As Controller)

    ''' <summary>
    ''' Keeps the handler list out of the serialized state; the custom event's AddHandler and
    ''' RemoveHandler combine into it and remove from it.
    ''' </summary>
    <NonSerialized()> Public m_delQueryDevicesDone As QueryDevicesDoneDelegate

    Public Custom Event QueryDevicesDone As QueryDevicesDoneDelegate
        AddHandler(ByVal value As QueryDevicesDoneDelegate)
            m_delQueryDevicesDone = CType(System.Delegate.Combine(m_delQueryDevicesDone, value), QueryDevicesDoneDelegate)
        End AddHandler
        RemoveHandler(ByVal value As QueryDevicesDoneDelegate)
            m_delQueryDevicesDone = CType(System.Delegate.Remove(m_delQueryDevicesDone, value), QueryDevicesDoneDelegate)
        End RemoveHandler
        RaiseEvent(ByVal Controller As Controller)
            ' The Controller argument is not used; handlers receive Me.
            If m_delQueryDevicesDone IsNot Nothing Then
                m_delQueryDevicesDone.Invoke(Me)
            End If
        End RaiseEvent
    End Event

    Public ReadOnly Property DisplayName() As String
        Get
            ' Select Case True takes the first true Case, so a network connection shows "IP [MAC]"
            ' and a serial one "port [baud]". Any other falls back to Name, which may query the
            ' device.
            Select Case True
                Case TypeOf Connection Is NetworkConnection
                    Return CType(Me.Connection, NetworkConnection).IPAddress & " [" & CType(Me.Connection, NetworkConnection).MacAddress & "]"
                Case TypeOf Connection Is SerialConnection
                    Return CType(Me.Connection, SerialConnection).COMPort & " [" & CType(Me.Connection, SerialConnection).BaudRate & "]"
                Case Else
                    Return Name
            End Select
        End Get
    End Property

    Public ReadOnly Property Slaves() As SlaveCollection
        Get
            ' Created on first use, which also covers a deserialized controller whose _slaves is
            ' Nothing.
            If _slaves Is Nothing Then
                _slaves = New SlaveCollection(Me)
            End If
            Return Me._slaves
        End Get
    End Property

    Public ReadOnly Property AvailableSlaveAddresses() As System.Collections.ArrayList
        Get
            Dim unusedAddresses As New System.Collections.ArrayList
            ' Same range QueryDevices scans: an address is listed when Slaves.GetItem returns
            ' Nothing for it, so an empty controller lists all 26.
            For slaveIndex As Integer = 0 To 25
                If Slaves.GetItem(slaveIndex) Is Nothing Then
                    unusedAddresses.Add(slaveIndex)
                End If
            Next
            Return unusedAddresses
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal Name As String, ByVal Connection As Connection)

        Me.Name = Name
        Me.Connection = Connection
        GUID = System.Guid.NewGuid

    End Sub

    Public Sub BeginQueryDevices()

        _worker = New System.ComponentModel.BackgroundWorker
        AddHandler _worker.DoWork, AddressOf QueryDevicesWorker
        AddHandler _worker.RunWorkerCompleted, AddressOf QueryDevicesCompleted
        _worker.RunWorkerAsync()

    End Sub

    Private Sub QueryDevicesWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        QueryDevices()

    End Sub

    Private Sub QueryDevicesCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        ' QueryDevicesDone carries only the controller, so handlers get no exception from the
        ' scan.
        RaiseEvent QueryDevicesDone(Me)

    End Sub

    Public Function ReadControllerName() As String

        Dim r As CommandResult
        r = Connection.SendCommand("get:00:@")
        ' The legacy check precedes the IsError check, so a device without name storage raises its
        ' own exception; the name is the reply's message line, not Data.
        If r.Message = "INVALID VARIABLE CODE" Then
            Throw New Exception("Legacy Device Detected: No support for on device storage of controller name.")
        End If
        If Not r.IsError Then
            Return r.Message
        Else
            Throw New Exception("Unable to read controller name.")
        End If

    End Function

    Public Function WriteControllerName(ByVal Name As String) As Object

        Dim r As CommandResult
        r = Connection.SendCommand("set:00:@:" & Name)
        If r.Message = "INVALID VARIABLE CODE" Then
            Throw New Exception("Legacy Device Detected: No support for on device storage of controller name.")
        End If
        If Not r.IsError Then
            Return r.Message
        Else
            Throw New Exception("Unable to save controller name to device.")
        End If

    End Function

    Public Sub QueryDevices()

        ' Check existing slaves to ensure data is current...
        For slaveIndex As Integer = Me.Slaves.Count - 1 To 0 Step -1
            If Me.Slaves(slaveIndex).IsAttached(True) = False Then
                Me.Slaves.Remove(Me.Slaves(slaveIndex))
            End If
        Next

        Dim result As CommandResult

        For slaveIndex As Integer = 0 To 25

            ' The address goes out as two hex digits, so address 25 sends "ver:19".
            result = Me.Connection.SendCommand("ver:" & slaveIndex.ToString("X2"))
            ' Addresses that already hold a slave are skipped, so kept slaves are not re-read.
            If Not result.IsError And Me.Slaves.GetItem(slaveIndex) Is Nothing Then
                ' Data picks the slave class, and a code outside "01" to "06" adds nothing. Each
                ' slave is added before its ReadConfig, so a throwing ReadConfig leaves it listed
                ' and ends the scan of higher addresses.
                Select Case result.Data
                    Case "01"
                        Dim s As New Scoreboard("", slaveIndex)
                        Me.Slaves.Add(s)
                        s.ReadConfig()
                    Case "02"
                        Dim s As New HourCounter("", slaveIndex)
                        Me.Slaves.Add(s)
                        s.ReadConfig()
                    Case "03"
                        Dim s As New Stoplight("", slaveIndex)
                        Me.Slaves.Add(s)
                        s.ReadConfig()
                    Case "04"
                        Dim s As New PriceDisplay("", slaveIndex)
                        Me.Slaves.Add(s)
                        s.ReadConfig()
                    Case "05"
                        Dim s As New Calendar("", slaveIndex)
                        Me.Slaves.Add(s)
                        s.ReadConfig()
                    Case "06"
                        Dim s As New CS12DigitCounter("", slaveIndex)
                        Me.Slaves.Add(s)
                        s.ReadConfig()
                End Select

            End If

        Next

    End Sub

End Class
End Namespace
