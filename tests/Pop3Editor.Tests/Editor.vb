Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the editor as the program does: the main form, made through My.Forms, shown on a UI
''' thread of its own whose message loop keeps the frame loop and timers going. Tests run their
''' steps on that thread through Ui.
''' </summary>
Public Module Editor
    Private started As New ManualResetEvent(False)
    Private uiThread As Thread
    Private main As fmain
    ''' <summary>The selected slot when the editor has loaded, before any test acts.</summary>
    Public SelectionAtStart As Integer

    Public ReadOnly Property Form As fmain
        Get
            Start()
            Return main
        End Get
    End Property

    Private Sub Start()
        If uiThread IsNot Nothing Then
            started.WaitOne()
            Return
        End If
        Environment.SetEnvironmentVariable("MONO_IOMAP", "all")
        uiThread = New Thread(Sub()
                                  ' My.Forms keeps one default instance per thread: this is the UI thread's.
                                  main = My.Forms.fmain
                                  ' Load, after the form's own Load handler: a wait for Shown stalled now and then under Mono.
                                  AddHandler main.Load, Sub()
                                                            SelectionAtStart = ObjectManager.Selection.ObjectIndex
                                                            started.Set()
                                                        End Sub
                                  Application.Run(main)
                              End Sub)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        started.WaitOne()
    End Sub

    ''' <summary>Runs the step on the UI thread and waits for it.</summary>
    Public Sub Ui(ByVal action As Action)
        Form.Invoke(action)
    End Sub

    Public Function Ui(Of T)(ByVal func As Func(Of T)) As T
        Return DirectCast(Form.Invoke(func), T)
    End Function

    ''' <summary>Lets the UI thread run its frame loop and timers for a while.</summary>
    Public Sub Wait(ByVal milliseconds As Integer)
        Thread.Sleep(milliseconds)
        Ui(Sub() Application.DoEvents())
    End Sub

    ''' <summary>Raises a mouse event on a control as Windows Forms does for real input.</summary>
    Public Sub Mouse(ByVal control As Control, ByVal eventName As String, ByVal button As MouseButtons, ByVal x As Integer, ByVal y As Integer)
        Dim raise As MethodInfo = GetType(Control).GetMethod("On" & eventName, BindingFlags.Instance Or BindingFlags.NonPublic)
        Ui(Sub() raise.Invoke(control, New Object() {New MouseEventArgs(button, 1, x, y, 0)}))
    End Sub

    ''' <summary>Runs a step that may show message boxes and closes them, so none is left waiting.</summary>
    Public Sub Answered(ByVal action As Action)
        WhileRunning(action, Sub()
                                 For Each open As System.Windows.Forms.Form In Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                                     If open.Modal Then open.Close()
                                 Next
                             End Sub)
    End Sub

    ''' <summary>Runs a step that shows the file dialog and picks the file in it, as a user types its name and presses the button.</summary>
    Public Sub Chosen(ByVal action As Action, ByVal dialog As FileDialog, ByVal path As String)
        ' Mono's own dialog window, name box and Open button.
        Dim part As Func(Of String, Object) = Function(name) GetType(FileDialog).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dialog)
        WhileRunning(action, Sub()
                                 If Not CType(part("form"), System.Windows.Forms.Form).Visible Then Return
                                 CType(part("fileNameComboBox"), ComboBox).Text = path
                                 CType(part("openSaveButton"), Button).PerformClick()
                             End Sub)
    End Sub

    ''' <summary>Starts a step on the UI thread and, every 100 ms until it ends, runs the answer there, as its modal windows wait.</summary>
    Private Sub WhileRunning(ByVal action As Action, ByVal answer As Action)
        Dim result As IAsyncResult = Form.BeginInvoke(action)
        For tries As Integer = 1 To 100
            If result.IsCompleted Then Exit For
            Thread.Sleep(100)
            Ui(answer)
        Next
        Assert.True(result.IsCompleted)
        Form.EndInvoke(result)
    End Sub
End Module
