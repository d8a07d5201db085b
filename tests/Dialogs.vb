''' <summary>
''' Answers the dialogs a test opens, in order, from a WinForms timer: each answer says which
''' dialog it takes and what it does there. Message box texts are kept in Messages.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Private ReadOnly answers As New Queue(Of Answer)
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly acting As New List(Of Form)
    Private ReadOnly timer As New Timer() With {.Interval = 50}
    Public ReadOnly Messages As New List(Of String)

    Friend Class Answer
        Public Takes As Func(Of Form, Boolean)
        Public Act As Action(Of Form)
    End Class

    Public Sub New(ParamArray steps As Answer())
        For Each s In steps
            answers.Enqueue(s)
        Next
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Public ReadOnly Property Pending As Integer
        Get
            Return answers.Count
        End Get
    End Property

    ''' <summary>An answer leaves the queue before it acts, so a dialog it opens is answered by the
    ''' next one while it waits.</summary>
    Private Sub Tick(sender As Object, e As EventArgs)
        If answers.Count = 0 Then Exit Sub
        ' A dialog taken once can be taken again after it has been hidden and shown again.
        handled.RemoveWhere(Function(f) Not f.Visible)
        Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not handled.Contains(f))
        If top Is Nothing OrElse acting.Contains(top) OrElse Not answers.Peek().Takes(top) Then Exit Sub
        ' The Rules Manager is left alone while its rules run (their progress bars let this timer in).
        If top.Controls.Find("Progress_Pnl", True).Any(Function(c) c.Visible) Then Exit Sub
        Dim answer = answers.Dequeue()
        handled.Add(top)
        If top.GetType().Name = "MessageBoxForm" Then
            Dim text = top.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Messages.Add(CStr(text.GetValue(top)))
        End If
        ' Posted, so that this timer is free to answer the dialogs the act opens; a dialog whose act
        ' is still running (it waits on a dialog it opened) is not taken again until the act ends.
        top.BeginInvoke(New MethodInvoker(Sub()
                                              acting.Add(top)
                                              Try
                                                  answer.Act(top)
                                              Catch ex As Exception
                                                  Failure = If(Failure, ex)
                                                  top.Close()
                                              Finally
                                                  acting.Remove(top)
                                              End Try
                                          End Sub))
    End Sub

    ''' <summary>The first failure of an answer, which closes its dialog and fails the test.</summary>
    Public Failure As Exception

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("An answer failed", Failure)
    End Sub

    ''' <summary>Types an address into Excel's input box and presses OK.</summary>
    Public Shared Function Address(text As String) As Answer
        Return New Answer With {
            .Takes = Function(f) f.GetType().Name = "InputBoxForm",
            .Act = Sub(f)
                       f.Controls("Answer").Text = text
                       DirectCast(f.Controls("OK"), Button).PerformClick()
                   End Sub}
    End Function

    ''' <summary>Presses Cancel in Excel's input box.</summary>
    Public Shared Function CancelInput() As Answer
        Return New Answer With {
            .Takes = Function(f) f.GetType().Name = "InputBoxForm",
            .Act = Sub(f) DirectCast(f.Controls("Cancel"), Button).PerformClick()}
    End Function

    ''' <summary>Presses a message box's button (OK, Yes, No, Cancel).</summary>
    Public Shared Function Press(buttonText As String) As Answer
        Return New Answer With {
            .Takes = Function(f) f.GetType().Name = "MessageBoxForm",
            .Act = Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = buttonText).PerformClick()}
    End Function

    ''' <summary>Acts on a form of type T once it is shown.</summary>
    Public Shared Function OnForm(Of T As Form)(act As Action(Of T)) As Answer
        Return New Answer With {.Takes = Function(f) TypeOf f Is T, .Act = Sub(f) act(DirectCast(f, T))}
    End Function

    ''' <summary>A control of a form, found by its designer name.</summary>
    Public Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Clicks a button of a form, found by its designer name.</summary>
    Public Shared Sub Click(form As Form, name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub
End Class
