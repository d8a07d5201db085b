Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Answers the dialogs a test opens, in order, from a WinForms timer: each answer looks at the
''' newest visible dialog and says whether it took it. Message box texts are kept in Messages.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Private ReadOnly answers As New Queue(Of Func(Of Form, Boolean))
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly timer As New Timer() With {.Interval = 50}
    Public ReadOnly Messages As New List(Of String)

    Public Sub New(ParamArray steps As Func(Of Form, Boolean)())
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

    Private Sub Tick(sender As Object, e As EventArgs)
        If answers.Count = 0 Then Exit Sub
        Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not handled.Contains(f))
        If top Is Nothing Then Exit Sub
        If top.GetType().Name = "MessageBoxForm" Then
            Dim text = top.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Messages.Add(CStr(text.GetValue(top)))
        End If
        timer.Stop()
        Try
            If answers.Peek()(top) Then
                answers.Dequeue()
                handled.Add(top)
            End If
        Finally
            timer.Start()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub

    ''' <summary>Types an address into Excel's input box and presses OK.</summary>
    Public Shared Function Address(text As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.GetType().Name <> "InputBoxForm" Then Return False
                   f.Controls("Answer").Text = text
                   DirectCast(f.Controls("OK"), Button).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Presses a message box's button (OK, Yes, No, Cancel).</summary>
    Public Shared Function Press(buttonText As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.GetType().Name <> "MessageBoxForm" Then Return False
                   f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = buttonText).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Acts on a form of type T once it is shown.</summary>
    Public Shared Function OnForm(Of T As Form)(act As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not TypeOf f Is T Then Return False
                   act(DirectCast(f, T))
                   Return True
               End Function
    End Function

    ''' <summary>A control of a form, found by its designer name.</summary>
    Public Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function
End Class
