Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The controller stand-in on a thread of its own, with a connection to it as the program makes one.
''' </summary>
Public Class Bus
    Implements IDisposable

    Public ReadOnly StandIn As ControllerStandIn
    Public ReadOnly Controller As Controller

    Public Sub New(ParamArray Slaves() As String)
        StandIn = New ControllerStandIn(Slaves)
        Dim Worker As New Thread(AddressOf StandIn.Run) With {.IsBackground = True}
        Worker.Start()
        Controller = New Controller("", New NetworkConnection("127.0.0.1", 10002, 10001))
    End Sub

    ''' <summary>
    ''' Sets values a device holds, as "code=hex code=hex".
    ''' </summary>
    Public Sub Hold(ByVal Address As Integer, ByVal Values As String)
        For Each Pair As String In Values.Split(" "c)
            StandIn.Slaves(Address).Values(Pair.Split("="c)(0)) = Pair.Split("="c)(1)
        Next
    End Sub

    Public Function Value(ByVal Address As Integer, ByVal Code As String) As String
        Return StandIn.Slaves(Address).Values(Code)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        StandIn.Dispose()
    End Sub
End Class

Public Module Gui
    Private ReadOnly Bodies As New Collections.Concurrent.BlockingCollection(Of Action)
    Private ReadOnly Done As New AutoResetEvent(False)
    Private Failure As Exception
    Private Started As Boolean

    ''' <summary>
    ''' Runs a test's body on the one thread that holds the Windows Forms context (Mono's context
    ''' posts to the first thread that made one), so that workers report back to it as they do in
    ''' the program. Forms left open are closed after each body.
    ''' </summary>
    Public Sub Run(ByVal Body As Action)
        If Not Started Then Start()
        Failure = Nothing
        Bodies.Add(Body)
        Done.WaitOne()
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    Private Sub Start()
        Started = True
        Dim Worker As New Thread(Sub()
                                     SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
                                     For Each Body As Action In Bodies.GetConsumingEnumerable
                                         Try
                                             Body()
                                         Catch ex As Exception
                                             Failure = ex
                                         End Try
                                         For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                             f.Dispose()
                                         Next
                                         Done.Set()
                                     Next
                                 End Sub) With {.IsBackground = True}
        Worker.SetApartmentState(ApartmentState.STA)
        Worker.Start()
    End Sub

    Public Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim Limit As Date = Now.AddSeconds(30)
        While Not Condition() AndAlso Now < Limit
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Assert.True(Condition())
    End Sub

    ''' <summary>
    ''' Calls one of a form's private event handlers, as the control would.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Handler As String, ByVal Args As EventArgs)
        Target.GetType.GetMethod(Handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {Target, Args})
    End Sub
End Module

Public Module Program
    Friend ReadOnly Property Forms As Global.ValtaLin.My.MyProject.MyForms
        Get
            Return Global.ValtaLin.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' The main window on an empty controllers file, with the bus's controller added as the add
    ''' dialog adds it, its devices read and shown in the tree.
    ''' </summary>
    Public Function OpenForm(ByVal Bus As Bus) As Form1
        IO.File.Delete(Application.CommonAppDataPath & "/CSCONTROLLER.BIN")
        Dim f As Form1 = Forms.Form1
        f.Show()
        WaitFor(Function() f.tvControllers.Enabled)
        If Bus IsNot Nothing Then
            f.myControllers.Add(Bus.Controller)
            Bus.Controller.QueryDevices()
            f.PopulateTreeView()
        End If
        Return f
    End Function

    Public Sub ClickNode(ByVal f As Form1, ByVal Node As TreeNode, Optional ByVal Button As MouseButtons = MouseButtons.Left)
        f.tvControllers.ExpandAll()
        Raise(f, "tvControllers_NodeMouseClick", New TreeNodeMouseClickEventArgs(Node, Button, 1, Node.Bounds.X + 5, Node.Bounds.Y + 5))
        WaitFor(Function() f.tvControllers.Enabled)
    End Sub

    Public Function MenuItem(ByVal f As Form1, ByVal Text As String) As ToolStripItem
        Return f.ContextMenuStrip1.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = Text)
    End Function

    ''' <summary>
    ''' Runs Action from inside the next modal window's message loop, as a user acts in it.
    ''' </summary>
    Public Sub WhenShown(ByVal Action As Action)
        Dim Ticker As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler Ticker.Tick, Sub()
                                    Ticker.Stop()
                                    Action()
                                End Sub
        Ticker.Start()
    End Sub
End Module
