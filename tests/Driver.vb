Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading
Imports Windows.Devices.Bluetooth.Advertisement

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program, or a part of it, on the UI thread; answers each message box, keeping its text,
''' and runs the steps in order, each one again on the next tick until it returns True.
''' </summary>
Friend Class Driver
    Friend ReadOnly Messages As New List(Of String)
    Private ReadOnly Steps As Queue(Of Func(Of Boolean))
    Private ReadOnly Seen As New HashSet(Of Form)
    Private Ending As Boolean

    ''' <summary>
    ''' Mono's Windows Forms posts the work of every synchronization context to the first thread that
    ''' used one, so all runs share one UI thread.
    ''' </summary>
    Private Shared ReadOnly Work As New BlockingCollection(Of Action)

    Private Sub New(steps As Func(Of Boolean)())
        Me.Steps = New Queue(Of Func(Of Boolean))(steps)
    End Sub

    Shared Sub New()
        Dim ui As New Thread(Sub()
                                 For Each item In Work.GetConsumingEnumerable()
                                     item()
                                 Next
                             End Sub) With {.IsBackground = True}
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
    End Sub

    ''' <summary>Starts MKShot at its entry point, with these devices in range and this standard input.</summary>
    Friend Shared Function RunProgram(devices As String, input As String, ParamArray steps As Func(Of Boolean)()) As Driver
        Environment.SetEnvironmentVariable("BLE_DEVICES", devices)
        Console.SetIn(New IO.StringReader(input))
        Return Run(Sub() GetType(MainForm).Assembly.EntryPoint.Invoke(Nothing, {New String() {}}), steps)
    End Function

    Friend Shared Function Run(start As Action, ParamArray steps As Func(Of Boolean)()) As Driver
        Dim driver As New Driver(steps)
        Dim done As New ManualResetEventSlim()
        Work.Add(Sub()
                     Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                     AddHandler timer.Tick, AddressOf driver.Tick
                     timer.Start()
                     Try
                         start()
                     Finally
                         timer.Dispose()
                         ' The end of the program's process would stop its scan and drop its forms;
                         ' a hidden dialog would otherwise come back in the next run.
                         driver.StopScans()
                         For Each form In driver.Seen
                             form.Dispose()
                         Next
                         done.Set()
                     End Try
                 End Sub)
        Assert.True(done.Wait(60000), "the steps left were not done: " & driver.Steps.Count)
        Assert.Empty(driver.Steps)
        Return driver
    End Function

    Private Sub Tick(sender As Object, e As EventArgs)
        Dim forms(Application.OpenForms.Count - 1) As Form
        CType(Application.OpenForms, ICollection).CopyTo(forms, 0)
        ' A box closed while a box over it is open stays up, so each one is closed again until it goes.
        Dim boxes = forms.Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
        For Each box In boxes.Where(Function(f) Not Seen.Contains(f))
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
        Next
        Seen.UnionWith(forms)
        If boxes.Count > 0 Then
            boxes.Last().Close()
            Return
        End If
        If Steps.Count > 0 Then
            If Steps.Peek()() Then Steps.Dequeue()
        ElseIf Not Ending Then
            ' The scan stops a tick before the end, so that advertisements already raised on a worker
            ' thread reach this run and not the next.
            StopScans()
            Ending = True
        Else
            Application.Exit()
        End If
    End Sub

    Private Sub StopScans()
        For Each main In Seen.OfType(Of MainForm)().Where(Function(m) Watcher(m) IsNot Nothing)
            Watcher(main).Stop()
        Next
    End Sub

    ''' <summary>The main window's advertisement watcher.</summary>
    Friend Shared Function Watcher(main As MainForm) As BluetoothLEAdvertisementWatcher
        Return CType(GetType(MainForm).GetField("watcher", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), BluetoothLEAdvertisementWatcher)
    End Function

    ''' <summary>The open, visible form of that type, or Nothing.</summary>
    Friend Shared Function Shown(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>A step that clicks OK in the language dialog.</summary>
    Friend Shared Function ClickOK() As Boolean
        Dim dialog = Shown(Of Form1)()
        If dialog Is Nothing Then Return False
        dialog.BeginInvoke(New Action(AddressOf dialog.Button2.PerformClick))
        Return True
    End Function
End Class
