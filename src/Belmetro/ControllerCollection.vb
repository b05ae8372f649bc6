' Holds the program's controllers and queries the devices behind each connected one, either on the
' calling thread or on a background worker. BeginQueryDevices runs QueryDevices on a new
' BackgroundWorker and, when the work finishes, raises QueryDevicesDone with the collection
' itself. A controller can be looked up by its GUID text, and the whole collection can be written
' to a file with BinaryFormatter. The worker and the event's handler list are marked NonSerialized
' and so are left out of that file.
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports System.IO
Imports System.Collections.ObjectModel

Namespace Belmetro

    ''' <summary>
    ''' The items are always Belmetro.Controller, whatever the type argument is, which is why the
    ''' members name that type in full.
    ''' </summary>
    <Serializable()> Public Class ControllerCollection(Of Controller)
        Inherits Collection(Of Belmetro.Controller)

        <NonSerialized()> Private _worker As BackgroundWorker
        <NonSerialized()> Public m_delDevicesDoneDelegate As QueryDevicesDoneDelegate

        Public Delegate Sub QueryDevicesDoneDelegate(ByVal Controllers As ControllerCollection(Of Controller))

        Public Custom Event QueryDevicesDone As QueryDevicesDoneDelegate
            AddHandler(ByVal value As QueryDevicesDoneDelegate)
                ' Combining a field that is still Nothing with value returns value itself, so the
                ' first subscriber starts the list.
                m_delDevicesDoneDelegate = CType(System.Delegate.Combine(m_delDevicesDoneDelegate, value), QueryDevicesDoneDelegate)
            End AddHandler
            RemoveHandler(ByVal value As QueryDevicesDoneDelegate)
                m_delDevicesDoneDelegate = CType(System.Delegate.Remove(m_delDevicesDoneDelegate, value), QueryDevicesDoneDelegate)
            End RemoveHandler
            RaiseEvent(ByVal Controllers As ControllerCollection(Of Controller))
                Dim Handler As QueryDevicesDoneDelegate = m_delDevicesDoneDelegate
                If Handler IsNot Nothing Then
                    ' Me is passed instead of the Controllers argument, so handlers always receive
                    ' this collection.
                    Handler.Invoke(Me)
                End If
            End RaiseEvent
        End Event


        Public Sub BeginQueryDevices()
            _worker = New BackgroundWorker
            AddHandler _worker.DoWork, AddressOf QueryDevicesWorker
            AddHandler _worker.RunWorkerCompleted, AddressOf QueryDevicesCompleted
            _worker.RunWorkerAsync()
        End Sub

        Private Sub QueryDevicesWorker(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
            QueryDevices()
        End Sub

        Private Sub QueryDevicesCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
            RaiseEvent QueryDevicesDone(Me)
        End Sub


        ''' <summary>
        ''' This never returns Nothing. When no GUID text matches exactly, it returns a new empty
        ''' Controller.
        ''' </summary>
        Public Function GetItem(ByVal GUID As String) As Belmetro.Controller
            Dim _Result As New Belmetro.Controller
            For Each Item As Belmetro.Controller In Items
                ' Compares against the GUID's default string form exactly, so text in another
                ' format or case finds no match.
                If Item.GUID.ToString = GUID Then
                    _Result = Item
                    Exit For
                End If
            Next
            Return _Result

        End Function

        Public Function ToBinary(ByVal FilePath As String) As String
            Try
                ' FileMode.Create overwrites an existing file; a failure while opening or
                ' serializing is rethrown, and the method returns the empty string only on
                ' success.
                Using stream As New FileStream(FilePath, FileMode.Create)
                    Dim binary As New BinaryFormatter
                    binary.Serialize(stream, Me)
                End Using
            Catch ex As Exception
                Throw ex
            End Try
            Return ""
        End Function


        Public Sub QueryDevices()
            For Each _Controller As Belmetro.Controller In Items
                ' Controllers are queried one after another on the calling thread, and any
                ' controller whose connection is not open is skipped.
                If _Controller.Connection.IsConnected Then _Controller.QueryDevices()
            Next
        End Sub


    End Class


End Namespace
