Imports System.Reflection
Imports System.Threading
Imports System.Threading.Tasks
Imports System.Windows.Forms

''' <summary>
''' Works the VB parts' modal dialogs as a user does, through their own handlers: each call that
''' shows one runs on one WinForms thread (the dialogs keep shared instances between calls), keys
''' raise the form's KeyDown and buttons are clicked.
''' </summary>
Module Dialogs
    Private ReadOnly ui As Control = StartUiThread()

    Private Function StartUiThread() As Control
        Dim host As Control = Nothing
        Dim ready As New ManualResetEventSlim()
        Dim thread As New Thread(Sub()
                                     host = New Control()
                                     host.CreateControl()
                                     Dim handle = host.Handle
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.Wait()
        Return host
    End Function

    ''' <summary>Starts a call that shows a dialog; the task ends with its result once the dialog closes.</summary>
    Function Open(Of T)(ByVal show As Func(Of T)) As Task(Of T)
        Dim done As New TaskCompletionSource(Of T)
        ui.BeginInvoke(New MethodInvoker(Sub()
                                             Try
                                                 done.SetResult(show())
                                             Catch ex As Exception
                                                 done.SetException(ex)
                                             End Try
                                         End Sub))
        Return done.Task
    End Function

    ''' <summary>The result of a dialog's call, once the dialog has closed.</summary>
    Function Closed(Of T)(ByVal dialog As Task(Of T)) As T
        If Not dialog.Wait(15000) Then Throw New TimeoutException("the dialog did not close")
        Return dialog.Result
    End Function

    ''' <summary>Waits for a visible form of the given type (a type name for the framework's own).</summary>
    Function Find(ByVal type As String) As Form
        For attempt As Integer = 1 To 150
            Dim forms As Form() = {}
            ui.Invoke(New MethodInvoker(Sub() forms = Application.OpenForms.Cast(Of Form)().ToArray()))
            Dim found = forms.FirstOrDefault(Function(f) (f.GetType().FullName = type OrElse f.GetType().Name = type) AndAlso f.Visible)
            If found IsNot Nothing Then Return found
            Thread.Sleep(100)
        Next
        Throw New TimeoutException(type & " did not open")
    End Function

    ''' <summary>Presses keys on a form: its KeyDown is raised, as the keyboard raises it.</summary>
    Sub Press(ByVal form As Form, ByVal ParamArray keys As Keys())
        Dim onKeyDown As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each key As Keys In keys
            form.Invoke(New MethodInvoker(Sub() onKeyDown.Invoke(form, New Object() {New KeyEventArgs(key)})))
        Next
    End Sub

    ''' <summary>Clicks a form's buttons, named by their control names, one after the other.</summary>
    Sub Click(ByVal form As Form, ByVal ParamArray names As String())
        For Each name As String In names
            form.Invoke(New MethodInvoker(Sub() CType(form.Controls.Find(name, True)(0), Button).PerformClick()))
        Next
    End Sub

    ''' <summary>Types text into a form's text box.</summary>
    Sub TypeInto(ByVal form As Form, ByVal name As String, ByVal text As String)
        form.Invoke(New MethodInvoker(Sub() form.Controls.Find(name, True)(0).Text = text))
    End Sub

    ''' <summary>Clears a dialog's shared field that carries over from one call to the next.</summary>
    Sub Reset(ByVal dialog As System.Type, ByVal field As String)
        dialog.GetField(field, BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
    End Sub
End Module
