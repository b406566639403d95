Imports System.Threading
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the add-in's forms from a test: the forms live on one STA thread with a message loop,
''' and the test thread finds them, acts on them through Invoke, and answers message boxes.
''' </summary>
Public Module UiDriver
    Private ReadOnly uiReady As New ManualResetEvent(False)
    Private invoker As Control
    Private uiThread As Thread
    Public UiErrors As New List(Of Exception)

    Private Sub EnsureStarted()
        If invoker IsNot Nothing Then Return
        SyncLock uiReady
            If invoker IsNot Nothing Then Return
            Dim failure As Exception = Nothing
            Dim t As New Thread(Sub()
                                    Try
                                        AddHandler Application.ThreadException, Sub(s, e) UiErrors.Add(e.Exception)
                                        Dim c As New Control()
                                        c.CreateControl()
                                        Dim h = c.Handle
                                        invoker = c
                                    Catch ex As Exception
                                        failure = ex
                                    Finally
                                        uiReady.Set()
                                    End Try
                                    If invoker IsNot Nothing Then Application.Run()
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            uiReady.Reset()
            t.Start()
            uiReady.WaitOne()
            If invoker Is Nothing Then Throw New InvalidOperationException("The UI thread failed to start.", failure)
            uiThread = t
            AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf StopUiThread
        End SyncLock
    End Sub

    ''' <summary>
    ''' Ends the UI thread before the test assembly's AppDomain unloads. Mono aborts the threads still in it, and an abort
    ''' that lands between a GDI+ object's native delete and the clearing of its handle (a font disposed while a form
    ''' paints) makes the unload's finalizers delete that object again: a double free in libgdiplus.
    ''' Application.ExitThread disposes the thread's forms and ends its message loop.
    ''' </summary>
    Private Sub StopUiThread(sender As Object, e As EventArgs)
        invoker.BeginInvoke(New MethodInvoker(AddressOf Application.ExitThread))
        uiThread.Join(10000)
    End Sub

    ''' <summary>Runs f on the UI thread and returns its result.</summary>
    Public Function Ui(Of T)(f As Func(Of T)) As T
        EnsureStarted()
        Return CType(invoker.Invoke(f), T)
    End Function

    Public Sub Ui(a As Action)
        EnsureStarted()
        invoker.Invoke(a)
    End Sub

    ''' <summary>Starts a on the UI thread without waiting (for actions that show a modal form).</summary>
    Public Sub Post(a As Action)
        EnsureStarted()
        invoker.BeginInvoke(a)
    End Sub

    ''' <summary>Waits until a visible form matching the test is open and returns it.</summary>
    Public Function WaitFor(test As Func(Of Form, Boolean), Optional what As String = "form", Optional timeoutMs As Integer = 20000) As Form
        Dim until = Date.Now.AddMilliseconds(timeoutMs)
        Do
            Dim found = Ui(Function() Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso test(f)))
            If found IsNot Nothing Then Return found
            If Date.Now > until Then Throw New TimeoutException("No " & what & " opened; open: " & OpenFormNames())
            Thread.Sleep(100)
        Loop
    End Function

    Public Function WaitFor(Of TForm As Form)(Optional timeoutMs As Integer = 20000) As TForm
        Return CType(WaitFor(Function(f) TypeOf f Is TForm, GetType(TForm).Name, timeoutMs), TForm)
    End Function

    Public Function OpenFormNames() As String
        Return String.Join(", ", Ui(Function() Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & "(" & f.Text & ")").ToArray()))
    End Function

    Private Function IsMessageBox(f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    ''' <summary>Waits for a message box, answers it with the given result and returns its text.</summary>
    Public Function Answer(Optional result As DialogResult = DialogResult.OK, Optional timeoutMs As Integer = 20000) As String
        Dim box = WaitFor(AddressOf IsMessageBox, "message box", timeoutMs)
        Return Ui(Function()
                      Dim text = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                      box.DialogResult = result
                      box.Close()
                      Return text
                  End Function)
    End Function

    ''' <summary>Waits until no form matching the test is open.</summary>
    Public Sub WaitClosed(test As Func(Of Form, Boolean), Optional timeoutMs As Integer = 20000)
        Dim until = Date.Now.AddMilliseconds(timeoutMs)
        While Ui(Function() Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible AndAlso test(f)))
            If Date.Now > until Then Throw New TimeoutException("Still open: " & OpenFormNames())
            Thread.Sleep(100)
        End While
    End Sub

    ''' <summary>Closes every open form (end of a test).</summary>
    Public Sub CloseAll()
        For i = 1 To 10
            Dim open = Ui(Function() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToArray())
            If open.Length = 0 Then Return
            Ui(Sub() open.Last().Close())
            Thread.Sleep(50)
        Next
    End Sub
End Module
